' Rescans the device network while keeping what the user set up in the tree, and can remove
' offline nodes afterwards. FindNew records every node in reserv by Name, runs
' NetworkService.NetScan, and restores the saved text and device data onto nodes found again. It
' then re-attaches nodes that were not found under their former parent. FindNew and RemoveOffLine
' share reserv as a work list, and each clears it first.
Option Compare Text
#Region "NetSearch Local Type Definition"

Imports Xceed.Ftp
'================================
' NETWORK SEARCH LOCAL VARIABLES
' ===============================

#End Region

Module NetSearch
    ''' <summary>
    ''' "Sill" in nodeParent stands in place of the root's parent.
    ''' </summary>
    Private Structure XTreeNode
        Dim nodeTag As Object
        Dim nodeText As String
        Dim nodeParent As String
    End Structure

    Private reserv As Hashtable = New Hashtable
    Private flagOffLine As Boolean = False
    Private flagAbsent As Boolean = False

#Region "Comon Network Search"

    Public Sub TotalNew()
        NetworkService.NetScan()
    End Sub

    Public Sub FindNew()

        reserv.Clear()
        If frmTopTree.trvTop.Nodes.Count > 0 Then SaveReserv(frmTopTree.trvTop.Nodes(0))
        NetworkService.NetScan()
        CheckNodeHash(frmTopTree.trvTop.Nodes(0))
        AddNotFind()

    End Sub

    ''' <summary>
    ''' Records xNode and all its descendants in reserv. Hashtable.Add throws on a repeated key, so
    ''' node names must be unique in the tree.
    ''' </summary>
    Private Function SaveReserv(ByVal xNode As TreeNode) As Integer
        Dim xNew As XTreeNode
        xNew.nodeText = xNode.Text
        xNew.nodeTag = xNode.Tag
        If xNode.Name = "Root" Then
            xNew.nodeParent = "Sill"
        Else
            xNew.nodeParent = xNode.Parent.Name
        End If
        reserv.Add(xNode.Name, xNew)
        Dim child As TreeNode
        For Each child In xNode.Nodes
            SaveReserv(child)
        Next
    End Function

    ''' <summary>
    ''' A node already in reserv gets back its old text and TMDevice, is marked online, and leaves
    ''' reserv. A node not in reserv is new and turns green. Whatever stays in reserv afterwards was
    ''' not found by the scan.
    ''' </summary>
    Private Function CheckNodeHash(ByVal xNode As TreeNode) As Integer
        If reserv.ContainsKey(xNode.Name) Then
            Dim xOldTreeNode As XTreeNode = reserv.Item(xNode.Name)
            xNode.Text = xOldTreeNode.nodeText
            Dim xNodeTag As TMDevice = xOldTreeNode.nodeTag
            xNodeTag.online = True
            xNode.Tag = xNodeTag
            reserv.Remove(xNode.Name)
        Else
            xNode.BackColor = Drawing.Color.Green
        End If

        Dim child As TreeNode
        For Each child In xNode.Nodes
            CheckNodeHash(child)
        Next
    End Function

    ''' <summary>
    ''' Makes repeated passes until reserv is empty. A node whose former parent is still missing
    ''' waits for a later pass. Example: if B and its child C both vanish and C is met first, pass
    ''' one adds only B and pass two adds C under it.
    ''' </summary>
    Private Sub AddNotFind()
        Dim xDeleter As New ArrayList
        Dim xTo As Object
        Dim xFrom As TreeNode
        Dim xKey As String = ""
        Dim xDev As TMDevice

        Dim xFound As XTreeNode
        Dim xNext As TreeNode

        While reserv.Keys.Count > 0

            xDeleter.Clear()
            For Each xKey In reserv.Keys
                xFound = reserv(xKey)
                xFrom = nodeSearch(frmTopTree.trvTop.Nodes(0), xFound.nodeParent)
                If xFrom Is Nothing Then
                Else
                    xNext = New TreeNode
                    xNext.Name = xKey
                    xNext.Text = xFound.nodeText
                    xDev = xFound.nodeTag
                    ' Types 7, 10 and 11 stay online. Every other restored type is marked offline
                    ' and shown in red.
                    If xDev.devType = 7 Or xDev.devType = 10 Or xDev.devType = 11 Then
                        xDev.online = True
                    Else
                        xDev.online = False
                        xNext.BackColor = Drawing.Color.Red
                    End If

                    xNext.Tag = xDev

                    xFrom.Nodes.Add(xNext)
                    xFrom.ExpandAll()

                    xDeleter.Add(xKey)
                End If
            Next

            ' Keys are removed after the loop, since a Hashtable must not change while its Keys
            ' are enumerated.
            For Each xTo In xDeleter
                reserv.Remove(xTo)
            Next
        End While
    End Sub
#End Region

    Public Sub CheckAllExist()
        Dim res As Short
        Shan = TMEXLIB.TMExtendedStartSession(PN, PT, Nothing)
        res = TMEXLIB.TMSetup(Shan)

        NetworkService.CheckExist(frmTopTree.trvTop.Nodes(0))


        res = TMEXLIB.TMClose(Shan)
        res = TMEXLIB.TMEndSession(Shan)
    End Sub

    Public Sub RemoveOffLine()
        reserv.Clear()
        OffLineSearch(frmTopTree.trvTop.Nodes(0))
        RemoveNodes()
    End Sub

    Private Function OffLineSearch(ByVal xNode As TreeNode) As Integer
        Dim xDevice As TMDevice = xNode.Tag
        If xDevice.online = False Then
            reserv.Add(xNode.Name, 0)
        End If

        Dim child As TreeNode
        For Each child In xNode.Nodes
            OffLineSearch(child)
        Next
    End Function

    Private Function RemoveNodes() As Integer
        Dim cycle As Boolean = False
        While cycle = False
            If reserv.Count = 0 Then
                Exit While
            End If
            cycle = False
            Dim xKey As String
            For Each xKey In reserv.Keys
                Dim xNode As TreeNode = nodeSearch(frmTopTree.trvTop.Nodes(0), xKey)
                If xNode Is Nothing Then
                    'NOTHING
                Else
                    ' Remove also takes the node's subtree, so descendants listed in reserv are no
                    ' longer found.
                    xNode.Remove()
                    cycle = True
                End If

            Next
        End While
    End Function

    ''' <summary>
    ''' For a type 6 key, an offline bound device sets flagOffLine, and a missing one sets
    ''' flagAbsent and clears the binding; both cases log an alert. In those cases, and when the key
    ''' has no binding, the key's own children are not visited.
    ''' </summary>
    Private Function KeysListing(ByVal xNode As TreeNode) As Integer
        Dim xDevice As TMDevice = xNode.Tag
        If xDevice.devType = 6 Then
            Dim xDev As Dev2405 = xDevice.DevPropertyes

            If xDev.controlDevice = "" Then Return 1
            Dim xNodeDev As TreeNode = nodeSearch(frmTopTree.trvTop.Nodes(0), xDev.controlDevice)

            If xNodeDev Is Nothing = False Then
                Dim xDevx As TMDevice = xNodeDev.Tag

                If xDevx.online = False Then
                    flagOffLine = True
                    AlertsMod.AlertAdd("Ключ " & xNode.Name & " привязан к устройству отмеченному как OffLine. На состояние OffLine устройства реагировать не будет", False, False)
                    Return 1
                End If
            Else
                flagAbsent = True
                AlertsMod.AlertAdd("Ключ " & xNode.Name & " привязан к устройству отсутствующему в сети. Теперь у него отсутствует устройство привязки.", False, False)
                xDev.controlDevice = ""
                xDevice.DevPropertyes = xDev
                xNode.Tag = xDevice
                Return 1
            End If
        End If

        Dim child As TreeNode
        For Each child In xNode.Nodes
            KeysListing(child)
        Next
    End Function

End Module
