''' <summary>
''' One chart page: an MDI child of mdiMain listed in tscboxPages. Name is the page name, also used
''' as the .ccl file name. The editors of the page's lines, labels and bars open from the chart's
''' context menu.
''' </summary>
Public Class frmPage

    Private Sub frmPage_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The main window's chart toolbar works on the active page.
        mdiMain.ctcMain.ChartControl = cChart
    End Sub

    Private Sub frmPage_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A page the user closes is dropped from the project. Pages closing with the main window
        ' stay listed. The combo must not lose its selection, which mdiMain's handler activates:
        ' another page is selected first, and the last page goes with Clear, which raises nothing.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        With mdiMain.tscboxPages
            If .Items.Count = 1 Then .Items.Clear() : Exit Sub
            If .SelectedItem Is Me Then .SelectedIndex = If(.SelectedIndex = 0, 1, 0)
            .Items.Remove(Me)
        End With
    End Sub

    ''' <summary>
    ''' tscboxPages shows its items by ToString, so the page shows by name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function

    Private Sub cmbLines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLines.Click
        Dim frmEdit As New frmPageEdit
        frmEdit.curPage = Me
        frmEdit.ShowDialog()
        frmEdit.Dispose()
    End Sub

    Private Sub cmbLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLabels.Click
        ' frmLabelEdit reads its page from Tag.
        Dim frmEdit As New frmLabelEdit
        frmEdit.Tag = Me
        frmEdit.ShowDialog()
        frmEdit.Dispose()
    End Sub

    Private Sub cmbBars_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBars.Click
        Dim frmEdit As New frmBarEdit
        frmEdit.curPage = Me
        frmEdit.ShowDialog()
        frmEdit.Dispose()
    End Sub

End Class
