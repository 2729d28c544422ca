' Lets the user manage the bar charts on a page. It lists each chart in curPage.cChart whose first
' series is exactly a BarSeries, adds and removes such charts, and edits their colours, Y axis
' range, axis visibility and linked tree node. Each list item keeps its Chart in Tag, and each bar
' series stores its state in its Name as three comma-separated fields: display name, node tag and
' value-type index. Selecting an item loads the controls from that chart, and every edit handler
' writes straight back to the chart and refreshes curPage.cChart. Option Compare Text makes string
' comparisons such as the "newBar" check case-insensitive.
Option Compare Text
Imports Xceed.Chart.Core

Public Class frmBarEdit
    ''' <summary>
    ''' Must be set before the form is shown, because Load reads its charts and every edit refreshes
    ''' its chart control.
    ''' </summary>
    Public curPage As frmPage

    Private Sub frmBarEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Res As Boolean = False
        
        For i As Integer = 0 To curPage.cChart.Charts.Count - 1 Step 1
            Res = False
            Dim chart As Chart = curPage.cChart.Charts(i)
            
            If chart.Series.Count > 0 Then
                ' Compares exact types, so a series whose type only derives from BarSeries is not
                ' listed.
                If chart.Series(0).GetType Is GetType(BarSeries) Then
                    Res = True
                End If
            End If
            If Res Then
                Dim bar As BarSeries = chart.Series(0)
                Dim aHeader As New ListViewItem
                aHeader.Tag = chart
                ' The series name must hold at least two comma-separated fields here, or indexing
                ' (1) throws. For "Flow,T7,2" the item shows "Flow", and its subitem shows "T7".
                aHeader.Text = Split(bar.Name, ",")(0)
                aHeader.SubItems.Add("")
                aHeader.SubItems(1).Text = Split(bar.Name, ",")(1)
                lstBar.Items.Add(aHeader)
            End If

        Next
        ' Nothing is selected yet, so the per-chart controls start disabled.
        ControlsState(False)
    End Sub

    ''' <summary>
    ''' btnAdd and the list are left out, so adding a chart and selecting one work in either state.
    ''' </summary>
    Private Sub ControlsState(ByVal state As Boolean)
        btnRem.Enabled = state
        cboxValType.Enabled = state
        btnBackCol.Enabled = state
        btnForecol.Enabled = state
        txtMax.Enabled = state
        txtMin.Enabled = state
        cbxScale.Enabled = state
    End Sub
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' The chart is listed from its own series name, so the item text matches whatever fields
        ' BarCreate puts there.
        Dim chart As Chart = ChartWorks.ChartWorks.BarCreate("newBar")
        Dim aHeader As New ListViewItem
        aHeader.Tag = chart
        aHeader.Text = Split(chart.Series(0).Name, ",")(0)
        aHeader.SubItems.Add("")
        aHeader.SubItems(1).Text = Split(chart.Series(0).Name, ",")(1)
        lstBar.Items.Add(aHeader)
        curPage.cChart.Charts.Add(chart)
        curPage.cChart.Refresh()
    End Sub

    Private Sub lstBar_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lstBar.AfterLabelEdit
        ' Label is Nothing when the user cancels the edit or leaves the text unchanged, and then
        ' the stored name is kept.
        If e.Label Is Nothing Then Exit Sub
        Dim bar As BarSeries = CType(lstBar.SelectedItems(0).Tag, Chart).Series(0)
        Dim Name As String = Replace(e.Label, ",", ChrW(&H201A))
        Dim tag As String = Split(bar.Name, ",")(1)
        Dim valType As String = Split(bar.Name, ",")(2)
        ' Only the first field is replaced. A comma in the typed name would shift the tag and
        ' value type fields, so it is stored as ChrW(&H201A), which looks the same.
        bar.Name = Name + "," + tag + "," + valType
    End Sub

    Private Sub lstBar_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstBar.MouseDoubleClick
        tmpTopTree.Tag = btnRem
        ' Shows a fresh copy of frmTopTree's root node, so expanding or selecting in the dialog
        ' leaves the main tree untouched.
        tmpTopTree.trvTop.Nodes.Add(frmTopTree.trvTop.Nodes(0).Clone)
        tmpTopTree.trvTop.ExpandAll()
        If tmpTopTree.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim Node As TreeNode = tmpTopTree.selectedNode
            Dim bar As BarSeries = CType(lstBar.SelectedItems(0).Tag, Chart).Series(0)
            Dim tag As String = Node.Name
            Dim Name As String = Split(bar.Name, ",")(0)
            ' A user-chosen name is kept, and only the placeholder is replaced by the node text.
            ' With Option Compare Text this also matches "NEWBAR".
            If Name = "newBar" Then
                Name = Replace(Node.Text, ",", ChrW(&H201A))
            End If
            ' Linking a new node resets the value type to index 0. For example, "newBar,x,2" with
            ' a node whose Text is "Level" and Name is "L3" becomes "Level,L3,0".
            bar.Name = Name + "," + tag + "," + "0"
            CType(lstBar.SelectedItems(0).Tag, Chart).Name = Node.Text
            lstBar.SelectedItems(0).Text = Name
            lstBar.SelectedItems(0).SubItems(1).Text = Node.Name
            tmpTopTree.Dispose()
        End If
    End Sub
    Private Sub lstBar_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBar.SelectedIndexChanged
        Dim bar As BarSeries
        Dim chart As Chart
        Dim hdr As ListViewItem
        If lstBar.SelectedItems.Count = 0 Then
            hdr = Nothing
            ControlsState(False)
            Exit Sub
        End If
        ' With an empty tree the handler leaves here before ControlsState(True), so the controls
        ' keep their previous state and values.
        If MinMode.varFrmTopTree.trvTop.Nodes.Count = 0 Then Exit Sub
        hdr = lstBar.SelectedItems(0)
        chart = hdr.Tag
        bar = chart.Series(0)
        ControlsState(True)

        btnForecol.BackColor = bar.BarFillEffect.Color
        btnBackCol.BackColor = chart.Wall(ChartWallType.Back).FillEffect.Color
        ' The cast throws if the Y axis scale is not an AxisScaleValue.
        txtMax.Text = CType(chart.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).Max.ToString
        txtMin.Text = CType(chart.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).Min.ToString
        cboxValType.Items.Clear()
        cboxValType.Text = ""
        ' The value-type list is filled only when the stored tag still names a node in the tree.
        ' Otherwise the combo stays empty.
        If MinMode.nodeSearch(frmTopTree.trvTop.Nodes(0), Split(bar.Name, ",")(1)) IsNot Nothing Then
            MinMode.cBoxInit(Split(bar.Name, ",")(1), cboxValType, "")
            ' The third name field is the combo index. A stored "-1" clears the selection instead
            ' of failing.
            cboxValType.SelectedIndex = CType(Split(bar.Name, ",")(2), Integer)
        End If
        ' Setting Checked raises cbxScale_CheckedChanged, which writes the same visibility back
        ' and refreshes the chart.
        cbxScale.Checked = chart.Axis(StandardAxis.PrimaryY).Visible
    End Sub

    Private Sub btnRem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRem.Click
        Dim chart As Chart = lstBar.SelectedItems(0).Tag
        ' Removing the item clears the selection, so SelectedIndexChanged disables the per-chart
        ' controls again.
        lstBar.SelectedItems(0).Remove()
        curPage.cChart.Charts.Remove(chart)
        curPage.cChart.Refresh()
    End Sub

    Private Sub cbxScale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxScale.CheckedChanged
        Dim chart As Chart = lstBar.SelectedItems(0).Tag
        chart.Axis(StandardAxis.PrimaryY).Visible = cbxScale.Checked
        curPage.cChart.Refresh()
    End Sub

    Private Sub btnBackCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackCol.Click
        Dim chart As Chart = lstBar.SelectedItems(0).Tag
        Dim colDlg As New ColorDialog
        colDlg.Color = chart.Wall(ChartWallType.Back).FillEffect.Color
        If colDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            chart.Wall(ChartWallType.Back).FillEffect.Color = colDlg.Color
            btnBackCol.BackColor = colDlg.Color
            curPage.cChart.Refresh()
        End If
        colDlg.Dispose()
    End Sub

    Private Sub btnForecol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForecol.Click
        Dim chart As Chart = lstBar.SelectedItems(0).Tag
        Dim bar As BarSeries = chart.Series(0)
        Dim colDlg As New ColorDialog
        colDlg.Color = bar.BarFillEffect.Color
        If colDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            bar.BarFillEffect.Color = colDlg.Color
            btnForecol.BackColor = colDlg.Color
            curPage.cChart.Refresh()
        End If
        colDlg.Dispose()
    End Sub

    Private Sub txtMax_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMax.Validating
        Dim txt As TextBox = sender
        ' A typed point becomes a comma before the numeric check, so "12.5" is tested as "12,5",
        ' matching the message that asks for a comma.
        txt.Text = txt.Text.Replace(".", ",")
        If Not IsNumeric(txt.Text) Then
            MessageBox.Show("Введите значение в числовом формате, разделитель - запятая")
            e.Cancel = True
            txt.Focus()
            Exit Sub
        End If
        Dim tVal As Double = CDbl(txt.Text)
        Dim chart As Chart = lstBar.SelectedItems(0).Tag
        Dim axisMin As Double = DirectCast(chart.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).Min
        ' The new maximum may equal the minimum but not go below it. With a minimum of 0, "-5" is
        ' rejected and the box keeps focus.
        If tVal < axisMin Then
            MessageBox.Show("Минимум не должен быть больше максимума")
            e.Cancel = True
            txt.Focus()
            Exit Sub
        End If
        DirectCast(chart.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).Max = tVal
        curPage.cChart.Refresh()
    End Sub

    Private Sub txtMin_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMin.Validating
        Dim txt As TextBox = sender
        txt.Text = txt.Text.Replace(".", ",")
        If Not IsNumeric(txt.Text) Then
            MessageBox.Show("Введите значение в числовом формате, разделитель - запятая")
            e.Cancel = True
            txt.Focus()
            Exit Sub
        End If
        Dim tVal As Double = CDbl(txt.Text)
        Dim chart As Chart = lstBar.SelectedItems(0).Tag
        Dim axisMax As Double = DirectCast(chart.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).Max
        ' This mirrors the maximum check. A minimum equal to the maximum is accepted, and one
        ' above it is rejected.
        If tVal > axisMax Then
            MessageBox.Show("Минимум не должен быть больше максимума")
            e.Cancel = True
            txt.Focus()
            Exit Sub
        End If
        DirectCast(chart.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).Min = tVal
        curPage.cChart.Refresh()
    End Sub

    ''' <summary>
    ''' A box whose validation is cancelled keeps the cursor, but the window still closes; the
    ''' rejected value is not applied.
    ''' </summary>
    Private Sub frmBarEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A failed Validating handler leaves the closing event pre-cancelled, and clearing the
        ' flag here lets the form close anyway.
        e.Cancel = False
    End Sub

    Private Sub cboxValType_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboxValType.Validating
        Dim bs As BarSeries = CType(lstBar.SelectedItems(0).Tag, Chart).Series(0)
        Dim NodeTag As String = Split(bs.Name, ",")(1)
        Dim GivenName As String = Split(bs.Name, ",")(0)
        ' When nothing is chosen, SelectedIndex is -1, so "-1" is stored and restored as no
        ' selection on the next load.
        Dim valType As String = cboxValType.SelectedIndex.ToString
        bs.Name = GivenName + "," + NodeTag + "," + valType
    End Sub

End Class
