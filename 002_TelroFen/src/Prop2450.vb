' Edits the settings of the device attached to the selected node of the top tree: four channels, A
' to D, each with a constant, a coefficient and a scale, plus an enabled flag. On load, the form
' copies the device's values into the boxes and shows each channel's result and the online state.
' Each constant and coefficient box passes through txtValid when it loses focus, and txtValid
' keeps the shared valid flag and the invalidBoxes list up to date. OK reads the node again and
' writes every value back, but only while valid is True.
Option Compare Text
Public Class Prop2450
    Private valid As Boolean
    ' The boxes whose text failed txtValid and has not passed it since.
    Private invalidBoxes As New ArrayList
    Private Sub Prop2450_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' While DeviceController.Swich is True, the form can only show values, because OK stays
        ' disabled.
        If DeviceController.Swich = True Then
            OK_Button.Enabled = False
        End If
        Dim AsP As MinMode.TMDevice = My.Forms.frmTopTree.trvTop.SelectedNode.Tag
        Dim mDev As MinMode.Dev2450 = AsP.DevPropertyes
        Text = "АСП " & AsP.strROM
        txtChAConst.Text = mDev.constanta(0).ToString
        txtChBConst.Text = mDev.constanta(1).ToString
        txtChCConst.Text = mDev.constanta(2).ToString
        txtChDConst.Text = mDev.constanta(3).ToString

        txtChAKoeff.Text = mDev.koeficient(0).ToString
        txtChBKoeff.Text = mDev.koeficient(1).ToString
        txtChCKoeff.Text = mDev.koeficient(2).ToString
        txtChDKoeff.Text = mDev.koeficient(3).ToString

        lblChAValue.Text = mDev.result(0).ToString
        lblChBValue.Text = mDev.result(1).ToString
        lblChCValue.Text = mDev.result(2).ToString
        lblChDValue.Text = mDev.result(3).ToString

        nudScaleA.Value = mDev.scale(0)
        nudScaleB.Value = mDev.scale(1)
        nudScaleC.Value = mDev.scale(2)
        nudScaleD.Value = mDev.scale(3)

        chkEnabled.Checked = AsP.enabled
        If AsP.online Then
            lblOnline.Text = "OnLine"
            lblOnline.ForeColor = Color.Black
        Else
            lblOnline.Text = "OffLine"
            lblOnline.ForeColor = Color.Red
        End If
        ' The boxes now hold the device's own numbers, so every box starts out valid; valid is
        ' False until this line runs.
        valid = True
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) _
                           Handles Cancel_Button.Click
        Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' valid is one flag for all eight boxes, False while any of them holds text that failed its
        ' check; when it is False, OK does nothing.
        If valid = False Then Exit Sub

        Dim AsP As MinMode.TMDevice = My.Forms.frmTopTree.trvTop.SelectedNode.Tag
        Dim mDev As MinMode.Dev2450 = AsP.DevPropertyes

        ' Text that fails IsNumeric never reaches this point, so these conversions read only
        ' numbers. The text of a box that was never focused still comes from the device.
        mDev.constanta(0) = Convert.ToDouble(txtChAConst.Text)
        mDev.constanta(1) = Convert.ToDouble(txtChBConst.Text)
        mDev.constanta(2) = Convert.ToDouble(txtChCConst.Text)
        mDev.constanta(3) = Convert.ToDouble(txtChDConst.Text)

        mDev.koeficient(0) = Convert.ToDouble(txtChAKoeff.Text)
        mDev.koeficient(1) = Convert.ToDouble(txtChBKoeff.Text)
        mDev.koeficient(2) = Convert.ToDouble(txtChCKoeff.Text)
        mDev.koeficient(3) = Convert.ToDouble(txtChDKoeff.Text)

        mDev.scale(0) = nudScaleA.Value
        mDev.scale(1) = nudScaleB.Value
        mDev.scale(2) = nudScaleC.Value
        mDev.scale(3) = nudScaleD.Value
        AsP.enabled = chkEnabled.Checked

        ' The edited device is put back on the node's Tag, so the tree holds the new values after
        ' the form closes.
        AsP.DevPropertyes = mDev
        My.Forms.frmTopTree.trvTop.SelectedNode.Tag = AsP
        Me.Close()
    End Sub

    Private Sub txtValid(ByVal txtSample As TextBox)
        ' The dot becomes a comma before the check, so "1.5" is stored and checked as "1,5",
        ' matching the comma separator that the message asks for.
        txtSample.Text = txtSample.Text.Replace(".", ",")
        If IsNumeric(txtSample.Text) = False Then
            MessageBox.Show("Введите значение в числовом формате, разделитель - запятая")
            txtSample.Focus()
            valid = False
            ' The Contains check lists each failing box once, so a box that fails twice needs only
            ' one pass to leave the list.
            If Not invalidBoxes.Contains(txtSample) Then invalidBoxes.Add(txtSample)
        Else
            ' ArrayList.Remove does nothing for a box that is not listed. valid comes from the
            ' list, so if two boxes failed and one is fixed, the count is 1 and valid stays False.
            invalidBoxes.Remove(txtSample)
            valid = (invalidBoxes.Count = 0)
        End If
    End Sub

    ''' <summary>
    ''' Every Validating handler leaves e.Cancel unset, so focus may still leave a bad box; txtValid
    ''' moves focus back to it instead.
    ''' </summary>
    Private Sub txtChAConst_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtChAConst.Validating
        txtValid(sender)
    End Sub

    Private Sub txtChAKoeff_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtChAKoeff.Validating
        txtValid(sender)
    End Sub

    Private Sub txtChBConst_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtChBConst.Validating
        txtValid(sender)
    End Sub

    Private Sub txtChBKoeff_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtChBKoeff.Validating
        txtValid(sender)
    End Sub

    Private Sub txtChCConst_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtChCConst.Validating
        txtValid(sender)
    End Sub

    Private Sub txtChCKoeff_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtChCKoeff.Validating
        txtValid(sender)
    End Sub

    Private Sub txtChDConst_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtChDConst.Validating
        txtValid(sender)
    End Sub

    Private Sub txtChDKoeff_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtChDKoeff.Validating
        txtValid(sender)
    End Sub
End Class
