' Edits the settings of the device attached to the selected tree node. A validation handler checks
' the conversion-time box and records the result in a shared flag. The OK handler reads that flag
' before it writes the values back into the node's DevBranch properties. While auto conversion is
' checked, changing the resolution fills in a preset time.
Option Compare Text
Imports System.Windows.Forms

Public Class PropBranch
    ''' <summary>
    ''' Set by the Validating handler and read by OK. Load starts it as True so OK works if the box
    ''' is never edited.
    ''' </summary>
    Private valid As Boolean
    Private Sub txtTConvert_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTConvert.Validating
        txtTConvert.Text = txtTConvert.Text.Replace(".", ",")
        If Not IsNumeric(txtTConvert.Text) Then
            MessageBox.Show("Введите время на конвертацию в миллисекундах (целое число от 0 до 6000)")
            txtTConvert.Focus()
            valid = False
            Exit Sub
        ElseIf CDbl(txtTConvert.Text) > 6000 Or CDbl(txtTConvert.Text) < 0 Then
            MessageBox.Show("Введите время на конвертацию в миллисекундах (целое число от 0 до 6000)")
            txtTConvert.Focus()
            valid = False
            Exit Sub
        Else
            ' CInt rounds any fractional input to a whole number, and the text is rewritten with
            ' that value.
            txtTConvert.Text = CInt(txtTConvert.Text).ToString
            valid = True
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' OK does nothing while the last validation failed.
        If valid = False Then Exit Sub
        Dim node As MinMode.TMDevice
        Dim branchProp As MinMode.DevBranch
        node = CType(frmTopTree.trvTop.SelectedNode.Tag, MinMode.TMDevice)
        branchProp = CType(node.DevPropertyes, MinMode.DevBranch)
        branchProp.autoTConv = chkAutoTConvert.Checked
        branchProp.tConv = Convert.ToInt32(txtTConvert.Text)
        branchProp.tmpResolution = CInt(nudResolution.Value)
        node.DevPropertyes = branchProp
        node.enabled = chkEnabled.Checked
        ' The edited device is assigned back to the node's Tag.
        frmTopTree.trvTop.SelectedNode.Tag = node
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub nudResolution_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudResolution.ValueChanged
        If chkAutoTConvert.Checked = True Then
            ' Only resolutions 9 to 12 have presets; other values leave the text unchanged.
            Select Case nudResolution.Value
                Case 12
                    txtTConvert.Text = "750"
                Case 11
                    txtTConvert.Text = "375"
                Case 10
                    txtTConvert.Text = "188"
                Case 9
                    txtTConvert.Text = "94"
            End Select
        End If
    End Sub

    Private Sub PropBranch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When DeviceController.Swich is set, the dialog can't save changes.
        If DeviceController.Swich Then
            OK_Button.Enabled = False
        End If
        valid = True
    End Sub
End Class
