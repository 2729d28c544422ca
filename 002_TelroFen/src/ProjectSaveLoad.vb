' Saves and restores a project as one binary file: the device tree, the result-list items, the
' ProjSett and ProjSett11 settings, and the geometry of the page windows. Each page's chart state
' goes into a folder named after the file. Saving walks the tree depth-first into NodeArrayF.
' Loading reads that array back, copies it into NodeLA, then rebuilds the tree from the record
' named Root by matching each record's parent to node names. NodeInfo (no FuncProp) is read by
' LoadProject, while NodeInfoF is written by SaveProject and read by LoadProjectF, so the order of
' FilePut and FileGet calls is the file format. SaveProgState and LoadProgState separately keep
' window layout and process priority in My.Settings.
Option Compare Text
Option Strict Off
Option Explicit On
Module ProjectSaveLoad
    ''' <summary>
    ''' Records in the layout without FuncProp; filled only by FileGet in LoadProject.
    ''' </summary>
    Private NodeArray() As NodeInfo
    ''' <summary>
    ''' While saving, this array is kept one slot longer than the records written so far;
    ''' SaveProject trims that spare slot before writing.
    ''' </summary>
    Private NodeArrayF() As NodeInfoF

    ''' <summary>
    ''' One tree node flattened for binary I/O. Only the property field that matches devType is
    ''' filled, and the rest keep their defaults. Field order defines the record layout on disk, so
    ''' reordering or adding fields would stop existing files from reading back.
    ''' </summary>
    Private Structure NodeInfo
        Public arrROM() As Short
        Public strROM As String
        Public devType As Integer
        Public enabled As Boolean
        Public nodeName As String
        Public nodeText As String
        Public parent As String
        Public CoupProp As DevCoup
        Public BranchProp As DevBranch
        Public TmpProp As DevTMP
        Public ds2438Prop As Dev2438
        Public ds2405Prop As Dev2405
        Public PsihProp As DevPsiho
        Public ds2450Prop As Dev2450
        Public OthersProp As DevOthers
        Public IntProp As DevIntegral
    End Structure
    ''' <summary>
    ''' Same layout as NodeInfo plus FuncProp, which is filled only for devType 11.
    ''' </summary>
    Private Structure NodeInfoF
        Public arrROM() As Short
        Public strROM As String
        Public devType As Integer
        Public enabled As Boolean
        Public nodeName As String
        Public nodeText As String
        ''' <summary>
        ''' Name of the parent node, or "Sill" for the root. During loading it is overwritten with
        ''' "no" once the record has been placed in the tree.
        ''' </summary>
        Public parent As String
        Public CoupProp As DevCoup
        Public BranchProp As DevBranch
        Public TmpProp As DevTMP
        Public ds2438Prop As Dev2438
        Public ds2405Prop As Dev2405
        Public PsihProp As DevPsiho
        Public ds2450Prop As Dev2450
        Public OthersProp As DevOthers
        Public IntProp As DevIntegral
        Public FuncProp As DevFunction
    End Structure

    ''' <summary>
    ''' One entry of the result list: the item's Name and its Tag read as an integer.
    ''' </summary>
    Private Structure ListItemInfo
        Dim Name As String
        Dim valType As Integer
    End Structure
    Private ListArray() As ListItemInfo
    ''' <summary>
    ''' Holds boxed NodeInfo or NodeInfoF records while a tree is being rebuilt. Because the
    ''' structures are boxed, a change must be copied out, edited and stored back.
    ''' </summary>
    Private NodeLA As New ArrayList

    ''' <summary>
    ''' Pre-order walk: a node is added before its children, and children are taken in their tree
    ''' order, so a parent always precedes its children in NodeArrayF. The return value is never
    ''' set.
    ''' </summary>
    Private Function NodeListing(ByVal xNode As TreeNode) As Integer
        InfoAdd(xNode)
        Dim i As Integer
        For i = 0 To xNode.Nodes.Count - 1
            NodeListing(xNode.Nodes(i))
        Next
    End Function

    ''' <summary>
    ''' Copies the TMDevice held in the node's Tag, plus the node's Name and Text, into a NodeInfoF
    ''' and appends it. Every node's Tag must be a TMDevice.
    ''' </summary>
    Private Function InfoAdd(ByVal xNode As TreeNode) As Integer
        Dim tmpDev As TMDevice = CType(xNode.Tag, TMDevice), tmpNode As NodeInfoF
        tmpNode.arrROM = tmpDev.arrROM
        tmpNode.strROM = tmpDev.strROM
        tmpNode.devType = tmpDev.devType
        tmpNode.enabled = tmpDev.enabled
        tmpNode.nodeName = xNode.Name
        tmpNode.nodeText = xNode.Text
        ' Only a node named Root gets the "Sill" marker. Any other node is read through Parent, so
        ' a top-level node with another name would have Parent Nothing.
        If xNode.Name = "Root" Then
            tmpNode.parent = "Sill"
        Else
            tmpNode.parent = xNode.Parent.Name
        End If

        Dim devR As TMDevice = CType(xNode.Tag, TMDevice)
        ' devType picks the one property field to fill. Types 1 and 3 both use BranchProp, and a
        ' type outside 1 to 11 stores no properties.
        Select Case tmpNode.devType
            Case 1
                tmpNode.BranchProp = CType(devR.DevPropertyes, DevBranch)
            Case 2
                tmpNode.CoupProp = CType(devR.DevPropertyes, DevCoup)
            Case 3
                tmpNode.BranchProp = CType(devR.DevPropertyes, DevBranch)
            Case 4
                tmpNode.TmpProp = CType(devR.DevPropertyes, DevTMP)
            Case 5
                tmpNode.ds2438Prop = CType(devR.DevPropertyes, Dev2438)
            Case 6
                tmpNode.ds2405Prop = CType(devR.DevPropertyes, Dev2405)
            Case 7
                tmpNode.PsihProp = CType(devR.DevPropertyes, DevPsiho)
            Case 8
                tmpNode.ds2450Prop = CType(devR.DevPropertyes, Dev2450)
            Case 9
                tmpNode.OthersProp = CType(devR.DevPropertyes, DevOthers)
            Case 10
                tmpNode.IntProp = CType(devR.DevPropertyes, DevIntegral)
            Case 11
                tmpNode.FuncProp = CType(devR.DevPropertyes, DevFunction)
        End Select

        ' Append step: the record goes into the current last slot, then the array grows by one.
        ' Starting from ReDim(0) (length 1), the first node lands at index 0 and the length
        ' becomes 2. After n nodes there are n+1 slots, the last one empty.
        NodeArrayF(NodeArrayF.GetLength(0) - 1) = tmpNode
        ReDim Preserve NodeArrayF(NodeArrayF.GetLength(0))
    End Function

    ''' <summary>
    ''' Rebuilds ListArray from the result list in display order. With an empty list, ReDim(-1)
    ''' gives a zero-length array.
    ''' </summary>
    Private Sub LstItemsAdd()
        ReDim ListArray(frmResult.lstResultTable.Items.Count - 1)
        Dim i As Integer, tmpLstItm As ListItemInfo
        For i = 0 To frmResult.lstResultTable.Items.Count - 1
            tmpLstItm.Name = frmResult.lstResultTable.Items(i).Name
            ' A Tag that is Nothing converts to 0.
            tmpLstItm.valType = Convert.ToInt32(frmResult.lstResultTable.Items(i).Tag)
            ListArray(i) = tmpLstItm
        Next
    End Sub

    ''' <summary>
    ''' Name, position, size and window state of one page form.
    ''' </summary>
    Private Structure stPages
        Dim name As String
        Dim posX As Integer
        Dim posY As Integer
        Dim sizH As Integer
        Dim sizW As Integer
        Dim state As Integer
    End Structure

    ''' <summary>
    ''' Returns Nothing when there are no pages. Otherwise it returns one record per combo-box item
    ''' in item order, and every item must be a frmPage.
    ''' </summary>
    Private Function CollectPages() As stPages()
        If mdiMain.tscboxPages.Items.Count = 0 Then Return Nothing
        Dim tmPgAr(mdiMain.tscboxPages.Items.Count - 1) As stPages
        Dim i As Integer
        For i = 0 To tmPgAr.GetUpperBound(0)
            tmPgAr(i).name = CType(mdiMain.tscboxPages.Items(i), frmPage).Name
            tmPgAr(i).posX = CType(mdiMain.tscboxPages.Items(i), frmPage).Location.X
            tmPgAr(i).posY = CType(mdiMain.tscboxPages.Items(i), frmPage).Location.Y
            tmPgAr(i).sizH = CType(mdiMain.tscboxPages.Items(i), frmPage).Size.Height
            tmPgAr(i).sizW = CType(mdiMain.tscboxPages.Items(i), frmPage).Size.Width
            tmPgAr(i).state = CType(mdiMain.tscboxPages.Items(i), frmPage).WindowState
        Next
        Return tmPgAr
    End Function

    ''' <summary>
    ''' Writes the node records, list items, both settings objects and the page records, in that
    ''' order. It then saves each page's chart into the folder beside the file.
    ''' </summary>
    Public Sub SaveProject(ByVal fileName As String)
        ' Resets the array to the single spare slot that InfoAdd's append step relies on.
        ReDim NodeArrayF(0)

        If frmTopTree.trvTop.Nodes.Count = 0 Then
            MessageBox.Show("Нельзя сохранить пустой проект", "Ошибочка", _
            MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' Only the first top-level node and its descendants are saved.
        NodeListing(frmTopTree.trvTop.Nodes.Item(0))
        LstItemsAdd()
        ' Drops the spare slot: after 3 nodes the length is 4, and ReDim Preserve to upper bound 2
        ' keeps the 3 records.
        ReDim Preserve NodeArrayF(NodeArrayF.GetLength(0) - 2)
        Dim tmPages() As stPages = CollectPages()

        ' Closes anything still open on file number 1 before reusing it.
        FileClose(1)
        FileOpen(1, fileName, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
        Try
            ' ArrayIsDynamic True stores the array bounds with the data, which lets FileGet size
            ' the array on reading.
            FilePut(1, NodeArrayF, , True)
            FilePut(1, ListArray, , True)
            FilePut(1, ProjSett)
            FilePut(1, ProjSett11)

            ' Page records come last, which is why both loaders read them in their own Try and
            ' fall back to an empty record.
            FilePut(1, tmPages, , True)
        Finally
            FileClose(1)
        End Try

        ' The chart folder sits beside the project file and is named after the file without its
        ' extension; a file plant.prj gives a subfolder plant.
        Try
            Dim aFileInfo As New System.IO.FileInfo(fileName)
            Dim symbFileN As String = Left(aFileInfo.Name, aFileInfo.Name.Length - aFileInfo.Extension.Length)
            Dim chartFolder As New System.IO.DirectoryInfo(aFileInfo.DirectoryName & "/" & symbFileN)
            If Not chartFolder.Exists Then
                chartFolder.Create()
            Else
                Dim aFileInf As System.IO.FileInfo
                For Each aFileInf In chartFolder.GetFiles()
                    aFileInf.Delete()
                Next
            End If
            Dim tmpObj As Object, tmpPg As frmPage
            For Each tmpObj In mdiMain.tscboxPages.Items
                tmpPg = CType(tmpObj, frmPage)
                Dim aChartCtrl As Xceed.Chart.ChartControl = tmpPg.cChart
                ' Each chart is stored as the page name plus ".ccl", the same name the loaders
                ' look for.
                aChartCtrl.State.SaveToFile(chartFolder.FullName & "/" & tmpPg.Name & ".ccl")
            Next
        Catch ex As Exception
            MessageBox.Show("Не удалось сохранить содержимое страниц (" & ex.ToString & ")", "Ошибочка", _
            MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the layout without FuncProp. It returns -1 if reading the file or opening the chart
    ''' folder fails, and 1 otherwise. CeckFlag controls the network check after the tree is
    ''' rebuilt.
    ''' </summary>
    Public Function LoadProject(ByVal fileName As String, Optional ByVal CeckFlag As Boolean = True) As Integer
        DispProj()
        ProjectFilename = fileName
        ReDim NodeArray(0)
        ReDim ListArray(0)
        Dim i As Integer, RootIdx As Integer
        Dim tmPages(0) As stPages

        NodeLA.Clear()
        Try
            FileClose(2)
            FileOpen(2, fileName, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
            ' Reads must follow SaveProject's write order. ArrayIsDynamic True makes FileGet
            ' resize the arrays from the stored bounds.
            FileGet(2, NodeArray, , True)
            FileGet(2, ListArray, , True)
            FileGet(2, ProjSett)
            FileGet(2, ProjSett11)
            ' Page records get their own Try so files without them still load. The fallback single
            ' record has a Nothing name, which makes the page step below skip.
            Try
                FileGet(2, tmPages, , True)
            Catch ex As Exception
                ReDim tmPages(0)
            End Try
            FileClose(2)
        Catch ex As Exception
            FileClose(2)
            MessageBox.Show("Ошибочка вышла, вероятно файл поврежден или не принадлежит данному приложению. Файл открыть не удалось", "Ошибка", _
            MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return -1
        End Try

        ' Pages are created only when the first record carries a name. A page whose chart file
        ' fails to load is reported and skipped, and the rest continue.
        If tmPages.GetLength(0) > 0 AndAlso tmPages(0).name IsNot Nothing Then
            PagesCreate(tmPages)
            Try
                Dim aFileInfo As New System.IO.FileInfo(fileName)
                Dim symbFileN As String = Left(aFileInfo.Name, aFileInfo.Name.Length - aFileInfo.Extension.Length)
                Dim chartFolder As New System.IO.DirectoryInfo(aFileInfo.DirectoryName & "/" & symbFileN)
                Dim tmpObj As Object, tmpPg As frmPage, aChartCtrl As Xceed.Chart.ChartControl
                For Each tmpObj In mdiMain.tscboxPages.Items
                    tmpPg = CType(tmpObj, frmPage)
                    aChartCtrl = tmpPg.cChart
                    Try
                        aChartCtrl.State.LoadFromFile(chartFolder.FullName & "/" & tmpPg.Name & ".ccl")
                    Catch ex As Exception
                        AlertAdd("Не удалось загрузить содержимое страницы: " & tmpPg.Name, False, False)
                    End Try
                Next
            Catch ex As Exception
                AlertAdd("Не удалось загрузить содержимое страниц", False, False)
                ' Returning here leaves the settings and pages already loaded but builds no tree.
                Return -1
            End Try
        End If

        ' Every record is copied into NodeLA. RootIdx stays 0 when no record is named Root, and if
        ' several are, the last one wins.
        For i = 0 To NodeArray.GetUpperBound(0)
            NodeLA.Add(NodeArray(i))
            If NodeArray(i).nodeName = "Root" Then
                RootIdx = i
            End If
        Next
        frmTopTree.trvTop.Nodes.Clear()
        ' Only the root is added here; TreeFill attaches all other records beneath it.
        frmTopTree.trvTop.Nodes.Add(NodeCreate(NodeArray(RootIdx)))

        TreeFill(frmTopTree.trvTop.Nodes.Item(0))
        If CeckFlag Then
            Dim res As Short
            ' When checking is requested, a TMEX session is opened around
            ' NetworkService.CheckExist so the rebuilt tree is checked against the network, then
            ' closed and ended. NodeCreate marks every device online before this.
            Shan = TMEXLIB.TMExtendedStartSession(PN, PT, vbNullString)
            res = TMEXLIB.TMSetup(Shan)
            NetworkService.CheckExist(frmTopTree.trvTop.Nodes.Item(0))
            res = TMEXLIB.TMClose(Shan)
            res = TMEXLIB.TMEndSession(Shan)
        End If
        frmTopTree.trvTop.ExpandAll()
        ListFill()
        Return 1
    End Function

    ''' <summary>
    ''' Same steps as LoadProject, but it reads NodeInfoF records, which include FuncProp, and
    ''' clears the tree before reading. It returns -1 on a read failure and shows the error only
    ''' when CheckFlag is True, so a caller can attempt it without a message.
    ''' </summary>
    Public Function LoadProjectF(ByVal fileName As String, Optional ByVal CheckFlag As Boolean = True) As Integer
        DispProj()
        frmTopTree.trvTop.Nodes.Clear()

        ProjectFilename = fileName
        ReDim NodeArrayF(0)
        ReDim ListArray(0)
        Dim i As Integer, RootIdx As Integer
        Dim tmPages(0) As stPages

        NodeLA.Clear()
        Try
            FileClose(2)
            FileOpen(2, fileName, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
            FileGet(2, NodeArrayF, , True)
            FileGet(2, ListArray, , True)
            FileGet(2, ProjSett)
            FileGet(2, ProjSett11)
            Try
                FileGet(2, tmPages, , True)
            Catch ex As Exception
                ReDim tmPages(0)
            End Try
            FileClose(2)
        Catch ex As Exception
            FileClose(2)
            ' The message appears only when CheckFlag is True; -1 is returned either way.
            If CheckFlag Then MessageBox.Show("Ошибка, не удалось открыть файл, возможно он сохранен в предыдущей версии. Сейчас будет сделанна попытка открыть файл как файл версии 1.1", "Ошибка", _
            MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return -1
        End Try

        If tmPages.GetLength(0) > 0 AndAlso tmPages(0).name IsNot Nothing Then
            PagesCreate(tmPages)
            Try
                Dim aFileInfo As New System.IO.FileInfo(fileName)
                Dim symbFileN As String = Left(aFileInfo.Name, aFileInfo.Name.Length - aFileInfo.Extension.Length)
                Dim chartFolder As New System.IO.DirectoryInfo(aFileInfo.DirectoryName & "/" & symbFileN)
                Dim tmpObj As Object, tmpPg As frmPage, aChartCtrl As Xceed.Chart.ChartControl
                For Each tmpObj In mdiMain.tscboxPages.Items
                    tmpPg = CType(tmpObj, frmPage)
                    aChartCtrl = tmpPg.cChart
                    Try
                        aChartCtrl.State.LoadFromFile(chartFolder.FullName & "/" & tmpPg.Name & ".ccl")
                    Catch ex As Exception
                        AlertAdd("Не удалось загрузить содержимое страницы: " & tmpPg.Name, False, False)
                    End Try
                Next
            Catch ex As Exception
                AlertAdd("Не удалось загрузить содержимое страниц", False, False)
                Return -1
            End Try
        End If


        ' Same root search as in LoadProject: RootIdx defaults to 0, and the last record named
        ' Root wins.
        For i = 0 To NodeArrayF.GetUpperBound(0)
            NodeLA.Add(NodeArrayF(i))
            If NodeArrayF(i).nodeName = "Root" Then
                RootIdx = i
            End If
        Next
        frmTopTree.trvTop.Nodes.Add(NodeCreateF(NodeArrayF(RootIdx)))

        TreeFillF(frmTopTree.trvTop.Nodes.Item(0))
        If CheckFlag Then
            Dim res As Short
            Shan = TMEXLIB.TMExtendedStartSession(PN, PT, vbNullString)
            res = TMEXLIB.TMSetup(Shan)
            NetworkService.CheckExist(frmTopTree.trvTop.Nodes.Item(0))
            res = TMEXLIB.TMClose(Shan)
            res = TMEXLIB.TMEndSession(Shan)
        End If

        frmTopTree.trvTop.ExpandAll()
        ListFill()
        Return 1
    End Function

    ''' <summary>
    ''' Creates each page through frmPageAddMenu.PageAdd in saved order, then applies its stored
    ''' position and size, with window state set last.
    ''' </summary>
    Private Sub PagesCreate(ByVal pagesArr() As stPages)
        Dim i As Integer, tmPg As frmPage
        For i = 0 To pagesArr.GetUpperBound(0)
            tmPg = frmPageAddMenu.PageAdd(pagesArr(i).name)
            tmPg.Left = pagesArr(i).posX
            tmPg.Top = pagesArr(i).posY
            tmPg.Height = pagesArr(i).sizH
            tmPg.Width = pagesArr(i).sizW
            tmPg.WindowState = pagesArr(i).state
        Next
    End Sub

    ''' <summary>
    ''' Re-adds result items in saved order, passing each stored type and name to lstResultItemAdd.
    ''' </summary>
    Private Sub ListFill()
        Dim i As Integer, tmpItem As ListItemInfo
        For i = 0 To ListArray.Length - 1
            tmpItem = ListArray(i)
            lstResultItemAdd(tmpItem.valType, tmpItem.Name)
        Next
    End Sub

    ''' <summary>
    ''' Builds a TreeNode with a new TMDevice as its Tag and marks the device online. Types 1 to 10
    ''' get their property object; type 11 and unknown types keep DevPropertyes as Nothing.
    ''' </summary>
    Private Function NodeCreate(ByVal nodeInf As NodeInfo) As TreeNode
        Dim tmpNode As New TreeNode, tmpDevRef As New TMDevice

        tmpDevRef.arrROM = nodeInf.arrROM
        tmpDevRef.devType = nodeInf.devType
        tmpDevRef.enabled = nodeInf.enabled
        tmpDevRef.strROM = nodeInf.strROM
        tmpDevRef.online = True
        tmpNode.Text = nodeInf.nodeText
        tmpNode.Name = nodeInf.nodeName

        ' Cleared first so an unmatched devType carries no properties.
        tmpDevRef.DevPropertyes = Nothing
        Select Case tmpDevRef.devType
            Case 1
                tmpDevRef.DevPropertyes = nodeInf.BranchProp
            Case 2
                tmpDevRef.DevPropertyes = nodeInf.CoupProp
            Case 3
                tmpDevRef.DevPropertyes = nodeInf.BranchProp
            Case 4
                tmpDevRef.DevPropertyes = nodeInf.TmpProp
            Case 5
                tmpDevRef.DevPropertyes = nodeInf.ds2438Prop
            Case 6
                tmpDevRef.DevPropertyes = nodeInf.ds2405Prop
            Case 7
                tmpDevRef.DevPropertyes = nodeInf.PsihProp
            Case 8
                tmpDevRef.DevPropertyes = nodeInf.ds2450Prop
            Case 9
                tmpDevRef.DevPropertyes = nodeInf.OthersProp
            Case 10
                tmpDevRef.DevPropertyes = nodeInf.IntProp
        End Select

        tmpNode.Tag = tmpDevRef
        Return tmpNode
    End Function

    ''' <summary>
    ''' Same as NodeCreate but also handles devType 11 through FuncProp.
    ''' </summary>
    Private Function NodeCreateF(ByVal nodeInf As NodeInfoF) As TreeNode
        Dim tmpNode As New TreeNode, devR As New TMDevice

        devR.arrROM = nodeInf.arrROM
        devR.devType = nodeInf.devType
        devR.enabled = nodeInf.enabled
        devR.strROM = nodeInf.strROM
        devR.online = True
        tmpNode.Text = nodeInf.nodeText
        tmpNode.Name = nodeInf.nodeName

        devR.DevPropertyes = Nothing
        Select Case devR.devType
            Case 1
                devR.DevPropertyes = nodeInf.BranchProp
            Case 2
                devR.DevPropertyes = nodeInf.CoupProp
            Case 3
                devR.DevPropertyes = nodeInf.BranchProp
            Case 4
                devR.DevPropertyes = nodeInf.TmpProp
            Case 5
                devR.DevPropertyes = nodeInf.ds2438Prop
            Case 6
                devR.DevPropertyes = nodeInf.ds2405Prop
            Case 7
                devR.DevPropertyes = nodeInf.PsihProp
            Case 8
                devR.DevPropertyes = nodeInf.ds2450Prop
            Case 9
                devR.DevPropertyes = nodeInf.OthersProp
            Case 10
                devR.DevPropertyes = nodeInf.IntProp
            Case 11
                devR.DevPropertyes = nodeInf.FuncProp
        End Select

        tmpNode.Tag = devR
        Return tmpNode
    End Function

    ''' <summary>
    ''' For the given node, scans all of NodeLA and attaches, in array order, every record whose
    ''' parent equals the node's name. It then recurses into the new children, so each level costs a
    ''' full scan of NodeLA.
    ''' </summary>
    Private Function TreeFill(ByVal xNode As TreeNode) As Integer
        Dim i As Integer, tmpNodeInfo As New NodeInfo, tmNode As TreeNode
        For i = 0 To NodeLA.Count - 1
            If CType(NodeLA.Item(i), NodeInfo).parent = xNode.Name Then
                xNode.Nodes.Add(NodeCreate(CType(NodeLA.Item(i), NodeInfo)))
                tmpNodeInfo = NodeLA.Item(i)
                ' Marking the record "no" stops it from being attached again when another node
                ' with the same name is visited. With duplicate names, children go under whichever
                ' matching node is filled first.
                tmpNodeInfo.parent = "no"
                NodeLA(i) = tmpNodeInfo
            End If
        Next

        For Each tmNode In xNode.Nodes
            TreeFill(tmNode)
        Next
    End Function

    ''' <summary>
    ''' TreeFill for NodeInfoF records, using NodeCreateF so devType 11 keeps its FuncProp.
    ''' </summary>
    Private Function TreeFillF(ByVal xNode As TreeNode) As Integer
        Dim i As Integer, tmpNodeInfo As New NodeInfoF, tmNode As TreeNode
        For i = 0 To NodeLA.Count - 1
            If CType(NodeLA.Item(i), NodeInfoF).parent = xNode.Name Then
                xNode.Nodes.Add(NodeCreateF(CType(NodeLA.Item(i), NodeInfoF)))
                tmpNodeInfo = NodeLA.Item(i)
                tmpNodeInfo.parent = "no"
                NodeLA(i) = tmpNodeInfo
            End If
        Next

        For Each tmNode In xNode.Nodes
            TreeFillF(tmNode)
        Next
    End Function

    ''' <summary>
    ''' Copies window sizes, states, visibility, list column widths and the current process priority
    ''' class into My.Settings.
    ''' </summary>
    Public Sub SaveProgState()
        With My.Settings
            .mdiMainSize = mdiMain.Size
            .mdiMainState = mdiMain.WindowState

            .frmTopTreeLocation = frmTopTree.Location
            .frmTopTreeSize = frmTopTree.Size
            .frmTopTreeState = frmTopTree.WindowState
            .frmTopTreeVisible = frmTopTree.Visible

            .frmResultLocation = frmResult.Location
            .frmResultSize = frmResult.Size
            .frmResultState = frmResult.WindowState
            .frmResultVisible = frmResult.Visible

            .frmAlertsLocation = frmAlerts.Location
            .frmAlertsSize = frmAlerts.Size
            .frmAlertsState = frmAlerts.WindowState
            .frmAlertsVisible = frmAlerts.Visible

            .frmResultNameWidth = frmResult.clmName.Width
            .frmResultPathWidth = frmResult.clmPath.Width
            .frmResultROMWidth = frmResult.clmROM.Width
            .frmResultValueWidth = frmResult.clmValue.Width
            .frmResultValTypeWidth = frmResult.clmValType.Width
            .frmResultInfoWidth = frmResult.clmInfo.Width

            .frmAlertInfoWidth = frmAlerts.colAlert.Width
            .frmAlertTimeWidth = frmAlerts.colTime.Width

            ' Stored as the enum value; LoadProgState treats 0 as "not saved".
            .Priority = Process.GetCurrentProcess.PriorityClass
        End With
    End Sub

    ''' <summary>
    ''' Does nothing when the saved main-window size is empty, which is the case when no state has
    ''' been stored yet.
    ''' </summary>
    Public Sub LoadProgState()
        With My.Settings
            If .mdiMainSize.IsEmpty Then Exit Sub
            mdiMain.Size = .mdiMainSize
            mdiMain.WindowState = .mdiMainState

            frmTopTree.Location = .frmTopTreeLocation
            frmTopTree.Size = .frmTopTreeSize
            frmTopTree.WindowState = .frmTopTreeState
            frmTopTree.Visible = .frmTopTreeVisible

            ' For frmResult, the location is applied after size, state and visibility, unlike the
            ' other two forms.
            frmResult.Size = .frmResultSize
            frmResult.WindowState = .frmResultState
            frmResult.Visible = .frmResultVisible
            frmResult.Location = .frmResultLocation

            frmAlerts.Location = .frmAlertsLocation
            frmAlerts.Size = .frmAlertsSize
            frmAlerts.WindowState = .frmAlertsState
            frmAlerts.Visible = .frmAlertsVisible


            frmResult.clmName.Width = .frmResultNameWidth
            frmResult.clmPath.Width = .frmResultPathWidth
            frmResult.clmROM.Width = .frmResultROMWidth
            frmResult.clmValue.Width = .frmResultValueWidth
            frmResult.clmValType.Width = .frmResultValTypeWidth
            frmResult.clmInfo.Width = .frmResultInfoWidth

            frmAlerts.colAlert.Width = .frmAlertInfoWidth
            frmAlerts.colTime.Width = .frmAlertTimeWidth

            ' 0 is not a member of ProcessPriorityClass, so the priority is changed only when a
            ' real value was saved.
            If .Priority <> 0 Then
                Process.GetCurrentProcess.PriorityClass = .Priority
            End If
        End With

    End Sub
End Module
