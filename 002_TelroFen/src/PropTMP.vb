' Edits the selected tree node's device: a correction value and an enabled flag. Validating the
' text box sets the valid flag, OK writes only when it is set, and Load blocks OK while the run
' flag is on.
Option Explicit On

Imports System.ComponentModel
Imports system.windows.forms

Public Class PropTMP
    Private valid As Boolean

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not valid Then
            Exit Sub
        End If
        Dim tm As TMDevice = frmTopTree.trvTop.SelectedNode.Tag
        Dim devProps As DevTMP = tm.DevPropertyes
        ' Only the first element of convert holds the correction; the edited properties and device
        ' are then assigned back to the node's Tag.
        devProps.convert(0) = Convert.ToDouble(Me.txtCorrection.Text)
        tm.enabled = Me.cbxEnabled.Checked
        tm.DevPropertyes = devProps
        frmTopTree.trvTop.SelectedNode.Tag = tm
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub txtCorrection_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCorrection.Validating
        ' Dots become commas for the comma-separated number format the message asks for, so "0.5"
        ' becomes "0,5".
        txtCorrection.Text = txtCorrection.Text.Replace(".", ",")
        If Not IsNumeric(txtCorrection.Text) Then
            MessageBox.Show("Введите поправку в числовом формате, разделитель - запятая")
            txtCorrection.Focus()
            valid = False
            Exit Sub
        End If
        valid = True
    End Sub

    Private Sub PropTMP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' While the reading loop runs, the dialog can only be cancelled.
        If DeviceController.Swich Then OK_Button.Enabled = False
        ' Starts valid so OK works even if the text box is never validated.
        valid = True
    End Sub
End Class
