' Builds a result list from a device tree and lets the user reorder rows by dragging and delete
' them. Fill clears the list and walks the tree depth-first from its first root node, adding rows
' for certain device types. Mouse down records the row last hovered as the pressed row, and hover
' events while the button is held move the selected block toward the hovered row. Mouse up ends
' the drag. A user close hides the form instead of disposing it.
#Region "Imports Directives"
#End Region

Public Class frmResult
    ''' <summary>
    ''' True only between a mouse down and the next mouse up on the list.
    ''' </summary>
    Private pressed As Boolean
    ''' <summary>
    ''' Row from the most recent hover event. The drag logic never hit-tests the cursor, so this is
    ''' its only notion of where the mouse is.
    ''' </summary>
    Private currentItem As ListViewItem
    ''' <summary>
    ''' Copy of currentItem taken at mouse down. It stays Nothing if no row was hovered before the
    ''' first press.
    ''' </summary>
    Private pressedItem As ListViewItem
    ''' <summary>
    ''' Selection count seen at the last hover, used to tell a fresh selection apart from a drag.
    ''' </summary>
    Private selItmCount As Integer

    ''' <summary>
    ''' Cancelling only user-initiated closes keeps this instance alive to be shown again, and
    ''' unchecking the menu item keeps it in step with the hidden form.
    ''' </summary>
    Private Sub frmResult_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            WindowState = FormWindowState.Normal
            Me.Visible = False
            e.Cancel = True
            mdiMain.mnuResultTable.Checked = False
        End If
    End Sub


    ''' <summary>
    ''' Keeps the list inset by fixed margins, so a 400 by 300 form gives a 368 by 233 list.
    ''' </summary>
    Private Sub frmResult_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        With Me
            lstResultTable.Width = .Width - 32
            lstResultTable.Height = .Height - 67
        End With
    End Sub


    Private Sub lstResultTable_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstResultTable.DoubleClick
        If frmTopTree.trvTop.Nodes.Count > 0 Then
            Dim xnode As TreeNode
            ' Looks up the tree node matching the first selected row's Name, starting from the
            ' first root node.
            xnode = nodeSearch(frmTopTree.trvTop.Nodes(0), lstResultTable.SelectedItems(0).Name)
            If Not xnode Is Nothing Then frmTopTree.trvTop.SelectedNode = xnode
        End If
    End Sub

    Private Sub lstResultTable_ItemMouseHover(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemMouseHoverEventArgs) Handles lstResultTable.ItemMouseHover
        currentItem = e.Item
        ' When the selection size has changed since the last hover, this hover only records the
        ' new count and moves nothing. The first hover after clicking a new selection therefore
        ' does not drag it.
        If selItmCount <> lstResultTable.SelectedItems.Count Then selItmCount = lstResultTable.SelectedItems.Count : Exit Sub
        ' With no row hovered before the press there is no pressed item, and nothing moves.
        If pressed AndAlso pressedItem IsNot Nothing Then
            If currentItem IsNot pressedItem Then
                itemsMove()
            End If
        End If

    End Sub

    Private Sub lstResultTable_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstResultTable.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                DeleteSelected()
        End Select
    End Sub

    Private Sub lstResultTable_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstResultTable.MouseDown
        pressed = True
        ' Takes the last hovered row rather than the row under the cursor.
        pressedItem = currentItem
    End Sub

    Private Sub lstResultTable_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstResultTable.MouseUp
        pressed = False
    End Sub


    ''' <summary>
    ''' Shifts the whole selection one row per pass until the pressed row's index equals the hovered
    ''' row's index. It stops early when the block touches the top or bottom of the list.
    ''' </summary>
    Private Function itemsMove() As Integer

        Dim i As Integer

        'current state ( #   - item in lstResultTable.SelectedItems )           lstResultTable.items.count = 7
        ' 0)     1)    2)    3)    4)    5)    6)       current option             new option             new option
        '[  ]   [  ]  >[ \]  [ \]  [ \]  [ \]  [  ]  item #0 to #1 position;   item #5 to #4 position;   .....           
        
        Dim indexDown As Integer
        Dim nextindex As Integer
        Dim tempItem() As ListViewItem = New ListViewItem(lstResultTable.SelectedItems.Count - 1) {}
        Dim selSt, selend As Integer

        nextindex = 0
        ' Target index the pressed row must reach.
        indexDown = currentItem.Index
        selSt = lstResultTable.SelectedItems(0).Index
        selend = lstResultTable.SelectedItems(lstResultTable.SelectedItems.Count - 1).Index + 1

        ' Moves the selected block one row per pass until the pressed item reaches the hovered
        ' row's index. selSt is the first selected index and selend is one past the last, with or
        ' without gaps: rows 2, 3 and 5 selected give selSt = 2 and selend = 6.
        While (Not pressedItem.Index = indexDown)

            Select Case pressedItem.Index
                Case Is > indexDown
                    If selSt = 0 Then
                        Exit Function
                    Else
                        '    0)   1)    2)    3)     4)          
                        'begin state:
                        '[  ]   [  ]  >[ \]  [  ]  [ \] <- moving item [ \]  
                        'end state
                        '[  ]   [  ]  >[ \]  [ \]  [ \]
                        For i = 0 To lstResultTable.SelectedItems.Count - 1
                            ' The array is refilled before each removal, so tempItem(i) is the row
                            ' SelectedItems(i) refers to before that row is removed and
                            ' reinserted.
                            lstResultTable.SelectedItems.CopyTo(tempItem, 0)
                            nextindex = lstResultTable.SelectedItems(i).Index
                            lstResultTable.SelectedItems(i).Remove()
                            ' Walking from the first selected row down moves each row into the
                            ' slot above it without overtaking the others. Rows 2 and 4 become 1
                            ' and 3, so gaps are kept.
                            lstResultTable.Items.Insert(nextindex - 1, tempItem(i))
                        Next
                    End If

                Case Is < indexDown

                    '    0)   1)    2)    3)     4)          
                    'begin state:
                    '[  ]   [  ]  >[ \]  [ \] <- moving item [  ]  [ \]
                    'end state
                    '[  ]   [  ]  >[ \]  [ \]  [ \]  [  ]

                    If selend = lstResultTable.Items.Count Then
                        Exit Function
                    Else

                        ' Going in reverse moves the lowest row first, so each row drops into a
                        ' slot its neighbour has not yet taken. Rows 2 and 3 become 3 and 4.
                        For i = lstResultTable.SelectedItems.Count - 1 To 0 Step -1
                            lstResultTable.SelectedItems.CopyTo(tempItem, 0)
                            nextindex = lstResultTable.SelectedItems(i).Index
                            lstResultTable.SelectedItems(i).Remove()
                            lstResultTable.Items.Insert(nextindex + 1, tempItem(i))
                        Next
                    End If
            End Select

            ' Bounds are recomputed after every pass because the edge checks above depend on the
            ' block's new position.
            selSt = lstResultTable.SelectedItems(0).Index
            selend = lstResultTable.SelectedItems(lstResultTable.SelectedItems.Count - 1).Index + 1

        End While
    End Function

    Private Sub tstbtFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstbtFill.Click
        ' With an empty tree the existing rows are left untouched.
        If Not frmTopTree.trvTop.Nodes.Count > 0 Then Exit Sub
        Do While lstResultTable.Items.Count > 0
            lstResultTable.Items(0).Remove()
        Loop

        NodeListingAdd(frmTopTree.trvTop.Nodes(0))

    End Sub

    ''' <summary>
    ''' Reads the device object from the node's Tag. For types 4, 5, 7, 8, 10 and 11 it casts the
    ''' device properties to the matching class and calls lstResultItemAdd once per descript element
    ''' with that index and the node's Name. An upper bound of 2 gives calls with 0, 1 and 2. Other
    ''' types add nothing, but their children are still visited. The recursion is pre-order, so a
    ''' parent's rows come before its children's.
    ''' </summary>
    Private Function NodeListingAdd(ByVal xNode As TreeNode) As Integer
        With xNode
            Dim node As TreeNode
            Dim nodeParent As TMDevice
            Dim TMPDevProper As DevTMP
            Dim MTV2438Propert As Dev2438
            Dim Devpsy As DevPsiho
            Dim DevADC As Dev2450
            Dim DevIntegral As DevIntegral
            Dim DevFunction As DevFunction

            nodeParent = .Tag

            Select Case nodeParent.devType

                Case 4
                    Dim i As Integer
                    Dim n As Integer
                    TMPDevProper = nodeParent.DevPropertyes
                    n = TMPDevProper.descript.GetUpperBound(0)
                    For i = 0 To n
                        lstResultItemAdd(i, .Name)
                    Next i

                Case 5
                    Dim i As Integer, n As Integer
                    MTV2438Propert = nodeParent.DevPropertyes
                    n = MTV2438Propert.descript.GetUpperBound(0)
                    For i = 0 To n
                        lstResultItemAdd(i, .Name)
                    Next i

                Case 7
                    Dim i As Integer, n As Integer
                    Devpsy = nodeParent.DevPropertyes
                    n = Devpsy.descript.GetUpperBound(0)
                    For i = 0 To n
                        lstResultItemAdd(i, .Name)
                    Next i

                Case 8
                    Dim i As Integer, n As Integer
                    DevADC = nodeParent.DevPropertyes
                    n = DevADC.descript.GetUpperBound(0)
                    For i = 0 To n
                        lstResultItemAdd(i, .Name)
                    Next i

                Case 10
                    Dim i As Integer, n As Integer
                    DevIntegral = nodeParent.DevPropertyes
                    n = DevIntegral.descript.GetUpperBound(0)
                    For i = 0 To n
                        lstResultItemAdd(i, .Name)
                    Next i

                Case 11
                    Dim i As Integer, n As Integer
                    DevFunction = nodeParent.DevPropertyes
                    n = DevFunction.descript.GetUpperBound(0)
                    For i = 0 To n
                        lstResultItemAdd(i, .Name)
                    Next i
            End Select

            For Each node In .Nodes
                NodeListingAdd(node)
            Next node
        End With
    End Function

    Private Sub DeleteSelected()
        ' Always removes index 0, because each removal shrinks the selected collection and shifts
        ' the remaining entries down.
        While lstResultTable.SelectedItems.Count > 0
            lstResultTable.SelectedItems.Item(0).Remove()
        End While
    End Sub


    Private Sub tstbtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstbtDelete.Click
        DeleteSelected()
    End Sub

End Class
