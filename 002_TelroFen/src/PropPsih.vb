' Dialog for editing the properties of the device attached to the selected node of frmTopTree's
' tree. Each of the three choose buttons opens tmpTopTree on a copy of the main tree and records
' itself in tmpTopTree.Tag. On OK, the names read back from the buttons' Tags and the radio-button
' mode are written into the device's properties. The node and its result-table rows are then
' renamed with a "PS" prefix. Text comparison makes the empty-name checks case-insensitive.
Option Compare Text

Public Class PropPsih

    ''' <summary>
    ''' Keeps the picker window in front whenever this dialog regains focus while the picker is
    ''' open.
    ''' </summary>
    Private Sub PropPsih_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If tmpTopTree.Visible Then
            tmpTopTree.Activate()
        End If
    End Sub


    ''' <summary>
    ''' The picker gets a fresh clone of root node 0 (with its children), so the main tree's nodes
    ''' are not shared. This throws if the main tree is empty.
    ''' </summary>
    Private Sub btnTsChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTsChoose.Click
        tmpTopTree.Tag = btnTsChoose
        tmpTopTree.Show()
        tmpTopTree.trvTop.Nodes.Clear()
        tmpTopTree.trvTop.Nodes.Add(CType(frmTopTree.trvTop.Nodes(0).Clone(), TreeNode))
        tmpTopTree.trvTop.ExpandAll()
    End Sub

    ''' <summary>
    ''' Same pattern as the TS button; only the Tag target differs.
    ''' </summary>
    Private Sub btnTmChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTmChoose.Click
        tmpTopTree.Tag = btnTmChoose
        tmpTopTree.Show()
        tmpTopTree.trvTop.Nodes.Clear()
        tmpTopTree.trvTop.Nodes.Add(CType(frmTopTree.trvTop.Nodes(0).Clone(), TreeNode))
        tmpTopTree.trvTop.ExpandAll()
    End Sub

    Private Sub btn2438Choose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2438Choose.Click
        tmpTopTree.Tag = btn2438Choose
        tmpTopTree.Show()
        tmpTopTree.trvTop.Nodes.Clear()
        tmpTopTree.trvTop.Nodes.Add(CType(frmTopTree.trvTop.Nodes(0).Clone(), TreeNode))
        tmpTopTree.trvTop.ExpandAll()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Assumes a node is selected and that its Tag holds a TMDevice whose properties are a
        ' DevPsiho; otherwise the casts fail.
        Dim oNode As TreeNode = frmTopTree.trvTop.SelectedNode
        Dim oDev As MinMode.TMDevice = CType(oNode.Tag, MinMode.TMDevice)
        Dim oPsih As MinMode.DevPsiho = CType(oDev.DevPropertyes, MinMode.DevPsiho)
        Dim DevName As String
        Dim DevHIH As String
        oDev.enabled = chkEnabled.Checked

        ' If neither radio button is checked, TempHIH keeps its previous value.
        If rbnTempPair.Checked Then oPsih.TempHIH = 0
        If rbnHIH.Checked Then oPsih.TempHIH = 1
        ' An unset Tag converts to Nothing, which compares equal to "" below and so counts as not
        ' chosen.
        oPsih.TSName = CStr(btnTsChoose.Tag)
        oPsih.TMName = CStr(btnTmChoose.Tag)
        oPsih.HIHName = CStr(btn2438Choose.Tag)

        ' With TS "A" and TM "B", mode 0 gives "PSAB"; mode 1 with HIH "X" gives "PSX". A missing
        ' name leaves the node unrenamed.
        Select Case oPsih.TempHIH
            Case 0
                If Not (oPsih.TSName = "") And Not (oPsih.TMName = "") Then
                    DevName = oNode.Name
                    oNode.Name = "PS" & oPsih.TSName & oPsih.TMName

                    ' The old node name is the result-table key, so it is kept before renaming and
                    ' used to rekey every entry of the node; Find searches top-level items only.
                    For Each itm As ListViewItem In frmResult.lstResultTable.Items.Find(DevName, False)
                        itm.Name = oNode.Name
                    Next
                End If
            Case 1
                If Not (oPsih.HIHName = "") Then
                    DevHIH = oNode.Name
                    oNode.Name = "PS" & oPsih.HIHName
                    For Each itm As ListViewItem In frmResult.lstResultTable.Items.Find(DevHIH, False)
                        itm.Name = oNode.Name
                    Next
                End If
        End Select

        ' The title is refreshed even when the name did not change.
        frmTopTree.Text = "Дерево " & oNode.Name
        oDev.DevPropertyes = oPsih
        oNode.Tag = oDev
        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without writing anything back, including the enabled flag.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    
End Class
