''' <summary>
''' Dialog whose OK and Cancel buttons both only close the form, applying nothing; loading may
''' disable OK.
''' </summary>
Public Class PropOthers

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub PropOthers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Read once at load, so later changes to DeviceController.Swich leave OK as set here.
        If DeviceController.Swich = True Then OK_Button.Enabled = False
    End Sub
End Class
