' Displays a properties dialog that stores nothing: both buttons only close it, and when
' DeviceController.Swich is set on load, OK is disabled.
Option Compare Text
Imports System.Windows.Forms
Public Class PropCoup

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub PropCoup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If DeviceController.Swich Then
            OK_Button.Enabled = False
        End If
    End Sub
End Class
