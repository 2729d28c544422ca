' Lists the labels of a chart and lets the user add, remove and move them and change their color,
' font and tooltip settings. Each change is written straight onto the ChartLabel object held in
' the list item's Tag. Every edit of a tooltip field makes the same round trip: split the tooltip
' on commas, replace one field, join the six fields again and assign the result back. Selecting a
' list item loads the editors from its label and enables them, and clearing the selection disables
' them. Option Compare Text makes string comparisons here case-insensitive, so a name of "NEWLAB"
' also counts as the default "newLab".
Option Compare Text
Imports Xceed.Chart.Standard
Imports TelroFen.MinMode

''' <summary>
''' Edits the labels of the chart on the frmPage held in Tag. Each label keeps its settings in its
''' tooltip as six comma-separated fields: 0 name, 1 data item name, 2 value type index, 3 caption,
''' 4 unit, 5 decimal places. A comma in the name, caption or unit is stored as ChrW(&H201A), which
''' looks the same, so that it does not split the field.
''' </summary>
Public Class frmLabelEdit

    ''' <summary>
    ''' Adds a label from LabelCreate to the chart, then adds a matching list item and selects it so
    ''' that SelectedIndexChanged loads and enables the editors for it.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        With CType(Me.Tag, frmPage).cChart
            Dim lab As ChartLabel = ChartWorks.ChartWorks.LabelCreate()
            .Labels.Add(lab)
            .Refresh()
            Dim i As New ListViewItem
            i.Text = "newLab"
            i.Tag = lab
            lstLabels.Items.Add(i)
            ' The two subitems must exist before their text is set: column 1 shows the unit from
            ' field 4 and column 2 shows the data item name from field 1.
            i.SubItems.Add("")
            i.SubItems.Add("")
            i.SubItems(1).Text = Split(lab.Interactivity.Tooltip, ",")(4)
            i.SubItems(2).Text = Split(lab.Interactivity.Tooltip, ",")(1)
            i.Selected = True
            lstLabels.Select()
        End With
    End Sub

    ''' <summary>
    ''' Turns the editors for a single label on or off; btnAdd is not in the set, so a label can be
    ''' added with nothing selected.
    ''' </summary>
    Private Sub controlsState(ByVal state As Boolean)
        tbarHorisont.Enabled = state
        tbarVertical.Enabled = state
        btnRem.Enabled = state
        cboxValType.Enabled = state
        btnColor.Enabled = state
        nudAfterPoint.Enabled = state
        btnFont.Enabled = state
        txtTextAfter.Enabled = state
        txtTextBefore.Enabled = state
    End Sub

    Private Sub btnRem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRem.Click
        With CType(Me.Tag, frmPage).cChart
            ' The chart label is found through the list item's Tag, so removing it needs no
            ' search, and the list item is removed after it.
            .Labels.Remove(CType(lstLabels.SelectedItems(0).Tag, ChartLabel))
            lstLabels.SelectedItems(0).Remove()
            .Refresh()
        End With
    End Sub

    Private Sub lstLabels_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lstLabels.AfterLabelEdit
        ' e.Label is Nothing when the edit is cancelled, so the tooltip is left unchanged.
        If e.Label Is Nothing Then Exit Sub
        With CType(lstLabels.SelectedItems(0).Tag, ChartLabel)
            ' Every rebuild reads indexes 0 to 5, so the tooltip needs at least six comma fields
            ' or this throws; any extra fields are dropped when it is joined again.
            Dim arrToolTip() As String = Split(.Interactivity.Tooltip, ",")
            arrToolTip(0) = Replace(e.Label, ",", ChrW(&H201A))
            Dim toolTip As String = arrToolTip(0) & "," & arrToolTip(1) & "," & arrToolTip(2) & "," & arrToolTip(3) & "," & _
            arrToolTip(4) & "," & arrToolTip(5)
            .Interactivity.Tooltip = toolTip
        End With
    End Sub

    ''' <summary>
    ''' Lets the user pick a data item from a copy of the first node of frmTopTree's tree and binds
    ''' the selected label to it.
    ''' </summary>
    Private Sub lstLabels_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstLabels.MouseDoubleClick
        tmpTopTree.Tag = btnAdd
        tmpTopTree.trvTop.Nodes.Add(CType(frmTopTree.trvTop.Nodes(0).Clone(), TreeNode))
        tmpTopTree.trvTop.ExpandAll()
        If tmpTopTree.ShowDialog = DialogResult.OK Then
            Dim pickedNode As TreeNode = tmpTopTree.selectedNode
            With CType(lstLabels.SelectedItems(0).Tag, ChartLabel)
                Dim arrToolTip() As String = Split(.Interactivity.Tooltip, ",")
                ' A label that still has the default name takes the picked node's text; a name set
                ' by the user is kept.
                If arrToolTip(0) = "newLab" Then arrToolTip(0) = Replace(pickedNode.Text, ",", ChrW(&H201A))
                arrToolTip(1) = pickedNode.Name
                ' A new data item resets the value type index to 0, since the old index belonged
                ' to the previous item's list.
                arrToolTip(2) = "0"
                Dim toolTip As String = arrToolTip(0) & "," & arrToolTip(1) & "," & arrToolTip(2) & "," & arrToolTip(3) & "," & _
                                   arrToolTip(4) & "," & arrToolTip(5)
                .Interactivity.Tooltip = toolTip
                lstLabels.SelectedItems(0).Text = arrToolTip(0)
                lstLabels.SelectedItems(0).ToolTipText = pickedNode.FullPath
                lstLabels.SelectedItems(0).SubItems(2).Text = pickedNode.Name
            End With
            tmpTopTree.Dispose()
        End If
    End Sub

    Private Sub lstLabels_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLabels.SelectedIndexChanged
        ' With no selection the editors are disabled and nothing is loaded.
        If lstLabels.SelectedItems.Count = 0 Then
            controlsState(False)
            Exit Sub
        End If
        controlsState(True)
        ' The editors stay enabled, but the label's values are not loaded when varFrmTopTree's
        ' tree has no nodes.
        If varFrmTopTree.trvTop.Nodes.Count = 0 Then Exit Sub
        With CType(lstLabels.SelectedItems(0).Tag, ChartLabel)
            ' The track bars work in tenths of a margin: a vertical margin of 25 gives 1000 - 250
            ' = 750, and tbarVertical_Scroll turns 750 back into 100 - 75 = 25.
            tbarHorisont.Value = CInt(.HorizontalMargin * 10)
            tbarVertical.Value = CInt(1000 - .VerticalMargin * 10)
            Dim dataNode As TreeNode = nodeSearch(frmTopTree.trvTop.Nodes(0), Split(.Interactivity.Tooltip, ",")(1))
            If Not dataNode Is Nothing Then
                ' The value type list is filled only when the data item in field 1 is found in the
                ' tree; otherwise the box is cleared, because an old index would point into a list
                ' that does not apply.
                cBoxInit(Split(.Interactivity.Tooltip, ",")(1), cboxValType, "")
                cboxValType.SelectedIndex = CInt(Split(.Interactivity.Tooltip, ",")(2))
            Else
                cboxValType.Items.Clear()
                cboxValType.Text = ""
            End If
            ' Setting this value raises nudAfterPoint_ValueChanged, which writes the same count
            ' back into field 5.
            nudAfterPoint.Value = CInt(Split(.Interactivity.Tooltip, ",")(5))
            txtTextBefore.Text = Split(.Interactivity.Tooltip, ",")(3)
            txtTextAfter.Text = Split(.Interactivity.Tooltip, ",")(4)
            btnColor.BackColor = .TextProps.FillEffect.Color
            ChartWorks.ChartWorks.ColorCorrect(btnColor)
        End With
    End Sub


    Private Sub tbarHorisont_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbarHorisont.Scroll
        With CType(Me.Tag, frmPage).cChart
            Dim lab As ChartLabel = CType(lstLabels.SelectedItems(0).Tag, ChartLabel)
            ' A track bar value of 125 gives a horizontal margin of 12.5.
            lab.HorizontalMargin = CSng(tbarHorisont.Value / 10)
            .Refresh()
        End With
    End Sub

    Private Sub tbarVertical_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbarVertical.Scroll
        With CType(Me.Tag, frmPage).cChart
            Dim lab As ChartLabel = CType(lstLabels.SelectedItems(0).Tag, ChartLabel)
            lab.VerticalMargin = CSng(100 - tbarVertical.Value / 10)
            .Refresh()
        End With
    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        Dim lab As ChartLabel = CType(lstLabels.SelectedItems(0).Tag, ChartLabel)
        Dim frmColor As New ColorDialog
        ' The dialog opens on the label's current text color; the label, the button and the chart
        ' change only on OK.
        frmColor.Color = lab.TextProps.FillEffect.Color
        If (frmColor.ShowDialog = DialogResult.OK) Then
            lab.TextProps.FillEffect.Color = frmColor.Color
            CType(sender, Button).BackColor = frmColor.Color
            ChartWorks.ChartWorks.ColorCorrect(CType(sender, Button))
            CType(Me.Tag, frmPage).cChart.Refresh()
        End If
        frmColor.Dispose()
    End Sub

    Private Sub frmLabelEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Builds one list item per chart label in chart order, with the same columns that
        ' btnAdd_Click fills.
        With CType(Me.Tag, frmPage).cChart
            Dim li As ChartLabel
            For Each li In .Labels
                Dim LstVI As New ListViewItem
                LstVI.Text = Split(li.Interactivity.Tooltip, ",")(0)
                LstVI.Tag = li
                LstVI.SubItems.Add("")
                LstVI.SubItems.Add("")
                LstVI.SubItems(1).Text = Split(li.Interactivity.Tooltip, ",")(4)
                LstVI.SubItems(2).Text = Split(li.Interactivity.Tooltip, ",")(1)
                lstLabels.Items.Add(LstVI)
            Next
        End With
        ' Nothing is selected when the form loads, so the editors start disabled.
        controlsState(False)
    End Sub


    Private Sub btnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFont.Click
        Dim lab As ChartLabel = CType(lstLabels.SelectedItems(0).Tag, ChartLabel)
        Dim frmFont As New FontDialog()
        With frmFont
            ' The dialog starts from the label's current font, which is replaced only on OK.
            .Font = lab.TextProps.Font
            If (.ShowDialog = DialogResult.OK) Then
                lab.TextProps.Font = .Font
                CType(Me.Tag, frmPage).cChart.Refresh()
            End If
        End With
        frmFont.Dispose()
    End Sub

    Private Sub nudAfterPoint_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudAfterPoint.ValueChanged
        Dim arrToolTip() As String = Split(CType(lstLabels.SelectedItems(0).Tag, ChartLabel).Interactivity.Tooltip, ",")
        ' The decimal places are stored as text in field 5 and read back with CInt when the label
        ' is selected again.
        arrToolTip(5) = nudAfterPoint.Value.ToString
        Dim toolTip As String = arrToolTip(0) & "," & arrToolTip(1) & "," & arrToolTip(2) & "," & arrToolTip(3) & "," & _
                                   arrToolTip(4) & "," & arrToolTip(5)
        CType(lstLabels.SelectedItems(0).Tag, ChartLabel).Interactivity.Tooltip = toolTip
    End Sub

    Private Sub txtTextAfter_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTextAfter.Validated
        Dim arrToolTip() As String = Split(CType(lstLabels.SelectedItems(0).Tag, ChartLabel).Interactivity.Tooltip, ",")
        ' The list column shows the text as typed, while field 4 holds it with its commas
        ' replaced.
        arrToolTip(4) = Replace(txtTextAfter.Text, ",", ChrW(&H201A))
        Dim toolTip As String = arrToolTip(0) & "," & arrToolTip(1) & "," & arrToolTip(2) & "," & arrToolTip(3) & "," & _
                                   arrToolTip(4) & "," & arrToolTip(5)
        CType(lstLabels.SelectedItems(0).Tag, ChartLabel).Interactivity.Tooltip = toolTip
        lstLabels.SelectedItems(0).SubItems(1).Text = txtTextAfter.Text
    End Sub

    Private Sub txtTextBefore_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTextBefore.Validated
        ' Any exception here, such as reading SelectedItems(0) with no selection, is discarded and
        ' the tooltip keeps its old value.
        Try
            Dim arrToolTip() As String = Split(CType(lstLabels.SelectedItems(0).Tag, ChartLabel).Interactivity.Tooltip, ",")
            arrToolTip(3) = Replace(txtTextBefore.Text, ",", ChrW(&H201A))
            Dim toolTip As String = arrToolTip(0) & "," & arrToolTip(1) & "," & arrToolTip(2) & "," & arrToolTip(3) & "," & _
                                       arrToolTip(4) & "," & arrToolTip(5)
            CType(lstLabels.SelectedItems(0).Tag, ChartLabel).Interactivity.Tooltip = toolTip
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cboxValType_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboxValType.Leave
        ' The index is stored only when an item of the list was chosen; text typed into the box
        ' leaves SelectedIndex at -1 and field 2 unchanged.
        If cboxValType.SelectedIndex < 0 Then Exit Sub
        If lstLabels.SelectedItems.Count = 0 Then Exit Sub
        Dim arrToolTip() As String = Split(CType(lstLabels.SelectedItems(0).Tag, ChartLabel).Interactivity.Tooltip, ",")
        arrToolTip(2) = cboxValType.SelectedIndex.ToString
        Dim toolTip As String = arrToolTip(0) & "," & arrToolTip(1) & "," & arrToolTip(2) & "," & arrToolTip(3) & "," & _
                                   arrToolTip(4) & "," & arrToolTip(5)
        CType(lstLabels.SelectedItems(0).Tag, ChartLabel).Interactivity.Tooltip = toolTip
    End Sub
End Class
