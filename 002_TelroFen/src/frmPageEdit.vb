Option Compare Text
Imports Xceed.Chart.Core

''' <summary>
''' Edits the lines of curPage. All lines of a page are series of one chart, made by ChartCreate
''' with the first line and removed with the last. Each line keeps its binding in its Name as
''' "display name,node name,value type index"; tmpTopTree writes it for the selected line.
''' </summary>
Public Class frmPageEdit
    Public curPage As frmPage

    ''' <summary>
    ''' The page's line chart is the first chart whose first series is a LineSeries, as frmBarEdit
    ''' tells bar charts by a BarSeries. Nothing when the page has no lines.
    ''' </summary>
    Private Function LineChart() As Chart
        For Each ch As Chart In curPage.cChart.Charts
            If ch.Series.Count > 0 AndAlso ch.Series(0).GetType Is GetType(LineSeries) Then Return ch
        Next
        Return Nothing
    End Function

    Private Sub frmPageEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim lChart As Chart = LineChart()
        If lChart Is Nothing Then Exit Sub
        For Each lineSer As LineSeries In lChart.Series
            Dim lvItem As New ListViewItem
            lvItem.Text = Split(lineSer.Name, ",")(0)
            lvItem.Tag = lineSer
            lstLines.Items.Add(lvItem)
        Next
    End Sub

    Private Sub btnLineAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineAdd.Click
        Dim lChart As Chart = LineChart()
        If lChart Is Nothing Then
            lChart = ChartWorks.ChartWorks.ChartCreate(curPage.Name)
            curPage.cChart.Charts.Add(lChart)
        End If
        Dim lineSer As LineSeries = ChartWorks.ChartWorks.LineCreate("NewLine")
        lChart.Series.Add(lineSer)
        Dim lvItem As New ListViewItem
        lvItem.Text = "NewLine"
        lvItem.Tag = lineSer
        lstLines.Items.Add(lvItem)
        lvItem.Selected = True
        ' The picker binds the selected line, the new one, to the chosen device and fills
        ' lblSource and cboxValType. It finds this form through the button in its Tag.
        tmpTopTree.Tag = btnLineAdd
        tmpTopTree.trvTop.Nodes.Add(CType(frmTopTree.trvTop.Nodes(0).Clone(), TreeNode))
        tmpTopTree.trvTop.ExpandAll()
        tmpTopTree.ShowDialog()
        tmpTopTree.Dispose()
        curPage.cChart.Refresh()
    End Sub

    Private Sub btnLineRem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineRem.Click
        Dim lChart As Chart = LineChart()
        lChart.Series.Remove(lstLines.SelectedItems(0).Tag)
        lstLines.SelectedItems(0).Remove()
        If lChart.Series.Count = 0 Then curPage.cChart.Charts.Remove(lChart)
        curPage.cChart.Refresh()
    End Sub

    Private Sub lstLines_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLines.SelectedIndexChanged
        btnLineRem.Enabled = lstLines.SelectedItems.Count > 0
        cboxValType.Items.Clear()
        lblSource.Text = ""
        If lstLines.SelectedItems.Count = 0 Then Exit Sub
        Dim lineSer As LineSeries = lstLines.SelectedItems(0).Tag
        ' The value type is read first: cBoxInit selects the first type, which renames the line.
        Dim valType As Integer = CInt(Split(lineSer.Name, ",")(2))
        lblSource.Text = Split(lineSer.Name, ",")(1)
        ' cBoxInit leaves the list empty when the node is no longer in the tree.
        MinMode.cBoxInit(lblSource.Text, cboxValType, "")
        If cboxValType.Items.Count > 0 Then cboxValType.SelectedIndex = valType
    End Sub

    Private Sub cboxValType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboxValType.SelectedIndexChanged
        If cboxValType.SelectedIndex < 0 Then Exit Sub
        If lstLines.SelectedItems.Count = 0 Then Exit Sub
        Dim lineSer As LineSeries = lstLines.SelectedItems(0).Tag
        Dim arrName() As String = Split(lineSer.Name, ",")
        lineSer.Name = arrName(0) & "," & arrName(1) & "," & cboxValType.SelectedIndex.ToString
    End Sub

End Class
