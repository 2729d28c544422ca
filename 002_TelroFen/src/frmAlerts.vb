''' <summary>
''' Alert log. AlertsMod.AlertAdd puts the newest alert on top: the time in the item text and the
''' message in its sub-item.
''' </summary>
Public Class frmAlerts

    Private Sub frmAlerts_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close only hides the form, so the log survives, and unchecks the menu item that
        ' shows it. Other close reasons go ahead.
        If e.CloseReason = CloseReason.UserClosing Then
            WindowState = FormWindowState.Normal
            Me.Visible = False
            e.Cancel = True
            mdiMain.mnuViewErrors.Checked = False
        End If
    End Sub

End Class
