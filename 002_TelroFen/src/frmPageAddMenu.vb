''' <summary>
''' New page dialog. PageAdd is also called on the default instance, without showing it, when a
''' project's pages are loaded.
''' </summary>
Public Class frmPageAddMenu

    ''' <summary>
    ''' Creates a page named name as an MDI child of mdiMain, lists it in tscboxPages and shows it.
    ''' </summary>
    Public Function PageAdd(ByVal name As String) As frmPage
        Dim newPage As New frmPage
        newPage.Name = name
        newPage.Text = name
        newPage.MdiParent = mdiMain
        mdiMain.tscboxPages.Items.Add(newPage)
        newPage.Show()
        Return newPage
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If txtPageName.Text = "" Then
            MessageBox.Show("Введите название страницы")
            txtPageName.Focus()
            Exit Sub
        End If
        ' Each page keeps its chart in <project>/<page>.ccl, so a name already listed is refused;
        ' file names compare without case.
        For Each page As frmPage In mdiMain.tscboxPages.Items
            If StrComp(page.Name, txtPageName.Text, CompareMethod.Text) = 0 Then
                MessageBox.Show("Страница с таким названием уже есть")
                txtPageName.Focus()
                Exit Sub
            End If
        Next
        PageAdd(txtPageName.Text)
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

End Class
