''' <summary>
''' A dialog that edits the device stored in the selected tree node: six measurement checkboxes, six
''' conversion coefficients, a multiplier and a constant. Every text box's Validating handler calls
''' txtValid, which turns dots into commas, rejects non-numeric text and records failing boxes, and
''' OK_Button_Click writes back only while valid is True. The checkbox handlers keep options
''' consistent: checking HIH or User turns on the channels it needs, and unchecking such a channel
''' clears them. Load resets valid and disables OK when DeviceController.Swich is set.
''' </summary>
Public Class Prop2438
    ''' <summary>
    ''' Shared by every text field: False while any field in invalidBoxes holds text that failed its
    ''' check, and OK saves nothing while it is False.
    ''' </summary>
    Dim valid As Boolean
    ''' <summary>
    ''' Holds each text box whose last check failed, at most once. For example, if txtT and txtVAD
    ''' both fail and txtT is then fixed, Count stays 1 and valid stays False.
    ''' </summary>
    Dim invalidBoxes As New ArrayList
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If valid = False Then Exit Sub
        ' Needs a selected node whose Tag is a TMDevice carrying Dev2438 properties.
        Dim tmp As MinMode.TMDevice = frmTopTree.trvTop.SelectedNode.Tag
        Dim prp As MinMode.Dev2438 = tmp.DevPropertyes
        prp.mHIH = cbxHIH.Checked
        prp.mTmp = cbxT.Checked
        prp.mVAD = cbxVAD.Checked
        prp.mVDD = cbxVDD.Checked
        prp.mVsens = cbxVsens.Checked
        prp.mUser = cbxUser.Checked
        prp.convert(0) = Convert.ToDouble(txtT.Text)                        '0 - коэф T
        prp.convert(1) = Convert.ToDouble(txtVAD.Text)                      '1 - коэф VAD
        prp.convert(2) = Convert.ToDouble(txtVDD.Text)                      '2 - коэф VDD
        prp.convert(3) = Convert.ToDouble(txtVsens.Text)                    '3 - коэф Vsens
        prp.convert(4) = Convert.ToDouble(txtHIH.Text)                      '4 - коэф HIH
        prp.convert(5) = Convert.ToDouble(txtUser.Text)                     '5 - коэф User
        prp.koefficient = Convert.ToDouble(txtKoefficient.Text)              'Коэфф в формуле пределах
        prp.constanta = Convert.ToDouble(txtConstanta.Text)                'Постоянное приращение, при настройке - смещение 
        ' Stores the edited properties back on the device, and then the device back on the node,
        ' so the tree keeps the new settings.
        tmp.DevPropertyes = prp
        tmp.enabled = chkEnabled.Checked
        frmTopTree.trvTop.SelectedNode.Tag = tmp
        Me.Close()
    End Sub
    Private Sub txtT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtT.Validating
        txtValid(txtT)
    End Sub
    Private Sub txtVAD_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtVAD.Validating
        txtValid(txtVAD)
    End Sub
    Private Sub txtValid(ByVal txtSample As TextBox)
        ' Rewrites "1.5" as "1,5" before the numeric check, matching the comma separator that the
        ' message asks for.
        txtSample.Text = txtSample.Text.Replace(".", ",")
        If Not IsNumeric(txtSample.Text) Then
            MessageBox.Show("Введите значение в числовом формате, разделитель - запятая")
            txtSample.Focus()
            valid = False
            If Not invalidBoxes.Contains(txtSample) Then invalidBoxes.Add(txtSample)
        Else
            ' Removing a box that is not in the list does nothing, so re-checking an already valid
            ' box is harmless.
            invalidBoxes.Remove(txtSample)
            valid = (invalidBoxes.Count = 0)
        End If
    End Sub
    Private Sub txtHIH_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHIH.Validating
        txtValid(txtHIH)
    End Sub
    Private Sub txtVDD_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtVDD.Validating
        txtValid(txtVDD)
    End Sub
    Private Sub txtVsens_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtVsens.Validating
        txtValid(txtVsens)
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
    Private Sub txtConstanta_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtConstanta.Validating
        txtValid(txtConstanta)
    End Sub
    Private Sub txtKoefficient_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtKoefficient.Validating
        txtValid(txtKoefficient)
    End Sub
    Private Sub txtUser_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtUser.Validating
        txtValid(txtUser)
    End Sub

    Private Sub Prop2438_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' While DeviceController.Swich is True, OK stays disabled, so the dialog can only be
        ' viewed and cancelled.
        If DeviceController.Swich Then OK_Button.Enabled = False
        ' Starts each opening as valid, because no field has been checked yet.
        valid = True
    End Sub

    Private Sub cbxUser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxUser.CheckedChanged
        If CType(sender, CheckBox).Checked Then
            cbxVAD.Checked = True
        End If
    End Sub
#Region "Логические связи между полями"
    ''' <summary>
    ''' Checking T, VAD and VDD raises their handlers too, but those handlers act only on
    ''' unchecking, so the cascade stops there.
    ''' </summary>
    Private Sub cbxHIH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxHIH.CheckedChanged
        If CType(sender, CheckBox).Checked Then
            cbxT.Checked = True
            cbxVAD.Checked = True
            cbxVDD.Checked = True
        End If
    End Sub
    Private Sub cbxT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxT.CheckedChanged
        ' HIH needs T, so losing T drops HIH.
        If Not CType(sender, CheckBox).Checked Then cbxHIH.Checked = False
    End Sub
    Private Sub cbxVAD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxVAD.CheckedChanged
        ' Both HIH and User rely on VAD, so unchecking it clears both.
        If Not CType(sender, CheckBox).Checked Then
            cbxHIH.Checked = False
            cbxUser.Checked = False
        End If
    End Sub
    Private Sub cbxVDD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxVDD.CheckedChanged
        ' HIH also needs VDD, so unchecking VDD clears HIH in the same way.
        If Not CType(sender, CheckBox).Checked Then cbxHIH.Checked = False
    End Sub
#End Region

End Class
