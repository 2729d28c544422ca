''' <summary>
''' Helpers of the program's tests: the shipped network or a changed copy of it, a rescan, the
''' tree's nodes by Name and the newest alert. Each works on the UI thread.
''' </summary>
Module Net
    ''' <summary>
    ''' Devices of the shipped network: the coupler, the temperature sensors on the root and on the
    ''' coupler's main and aux branches, the battery monitor, the ADC and the keys on the root and on
    ''' the aux branch.
    ''' </summary>
    Public Const Coupler As String = "040000DAFE691E1F", TRoot As String = "5C000004BB302528", TMain As String = "6D00000423D6DE28", TAux As String = "050000041F723F28"
    Public Const Monitor As String = "9E0000177119CB26", Adc As String = "59000049D6944420", KeyRoot As String = "880000345C9D3C05", KeyAux As String = "B400002031BE6005"
    Public ReadOnly Shipped As String() = IO.File.ReadAllLines(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(TMEX.LIB.TMEXLIB).Assembly.Location), "network.txt"))

    Private copy As String

    ''' <summary>Points the stand-in at a file holding these lines (Nothing: back to the shipped network).</summary>
    Public Sub Use(ByVal lines As IEnumerable(Of String))
        If copy IsNot Nothing Then IO.File.Delete(copy) : copy = Nothing
        If lines IsNot Nothing Then copy = IO.Path.GetTempFileName() : IO.File.WriteAllLines(copy, lines)
        Environment.SetEnvironmentVariable("TMEX_NETWORK", copy)
    End Sub

    ''' <summary>The shipped network without the device of this ROM.</summary>
    Public Function Without(ByVal rom As String) As IEnumerable(Of String)
        Return Shipped.Where(Function(l) Not l.StartsWith(rom))
    End Function

    ''' <summary>Full rescan from the toolbar, confirmed: the tree as the program starts with it.</summary>
    Public Sub Rescan()
        UI.Answer = DialogResult.OK
        UI.Run(Sub() UI.Forms.mdiMain.tsbRefresh.PerformClick())
    End Sub

    Public Function Node(ByVal name As String) As TreeNode
        Return UI.Eval(Function() UI.Forms.frmTopTree.trvTop.Nodes.Find(name, True).FirstOrDefault())
    End Function

    Public Function Dev(ByVal name As String) As MinMode.TMDevice
        Return UI.Eval(Function() CType(Node(name).Tag, MinMode.TMDevice))
    End Function

    ''' <summary>Selects the node in the shown tree window, as a click on it does.</summary>
    Public Sub Pick(ByVal name As String)
        UI.Run(Sub()
                   If Not UI.Forms.frmTopTree.Visible Then UI.Forms.mdiMain.tsbTree.PerformClick()
                   UI.Forms.frmTopTree.trvTop.SelectedNode = Node(name)
               End Sub)
    End Sub

    ''' <summary>Opens the node's properties from the tree's context menu.</summary>
    Public Sub Props(ByVal name As String)
        Pick(name)
        UI.Run(Sub() UI.Forms.frmTopTree.cmbProperties.PerformClick())
    End Sub

    ''' <summary>Chooses a node in the open device picker.</summary>
    Public Sub Choose(ByVal picker As tmpTopTree, ByVal name As String)
        picker.trvTop.SelectedNode = picker.trvTop.Nodes.Find(name, True)(0)
        picker.OK_Button.PerformClick()
    End Sub

    ''' <summary>Adds a computed node under Root through the tree's menu item and names it (nodes added within a second get one name).</summary>
    Public Function AddNode(ByVal item As ToolStripItem, ByVal name As String) As TreeNode
        Pick("Root")
        Return UI.Eval(Function()
                           item.PerformClick()
                           UI.Forms.frmTopTree.trvTop.Nodes(0).LastNode.Name = name
                           Return UI.Forms.frmTopTree.trvTop.Nodes(0).LastNode
                       End Function)
    End Function

    Public Delegate Sub Change(Of T)(ByRef p As T)

    ''' <summary>Changes the Dev* structure of a node and stores it back, as the property dialogs do.</summary>
    Public Sub Edit(Of T)(ByVal n As TreeNode, ByVal c As Change(Of T))
        Dim d As MinMode.TMDevice = n.Tag
        Dim p As T = d.DevPropertyes
        c(p)
        d.DevPropertyes = p
        n.Tag = d
    End Sub

    Public Function LastAlert() As String
        Return UI.Eval(Function() UI.Forms.frmAlerts.lsvAlerts.Items(0).SubItems(1).Text)
    End Function
End Module

''' <summary>The jobs of the Сеть menu and toolbar on the stand-in network.</summary>
<Collection("Program")>
Public Class NetworkTests

    <Fact>
    Public Sub FullRescanBuildsTheTreeAfterConfirmation()
        Rescan()
        UI.Run(Sub() Node(TRoot).Text = "Старое имя")
        Dim asked As Integer = UI.Messages.Count
        Rescan()
        Assert.Equal("Удалить?: OK Cancel", UI.Messages(asked))
        Dim types As New Dictionary(Of String, Integer) From {{"28", 4}, {"26", 5}, {"05", 6}, {"20", 8}, {"1F", 2}, {"01", 9}}
        For Each line As String In Shipped.Where(Function(l) l <> "" AndAlso Not l.StartsWith("#"))
            Dim f As String() = line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim parent As String = If(f(1) = "root", "Root", If(f(1).EndsWith("main"), "MIN", "AUX") & f(1).Substring(0, 16))
            Assert.Equal(parent, UI.Eval(Function() Node(f(0)).Parent.Name))
            Assert.Equal(types(f(0).Substring(14)), Dev(f(0)).devType)
        Next
        Assert.Equal(3, Dev("MIN" & Coupler).devType)
        Assert.StartsWith("Термометр ", UI.Eval(Function() Node(TRoot).Text))
    End Sub

    <Fact>
    Public Sub SearchKeepsOldSettingsMarksNewGreenAndMissingRed()
        Rescan()
        UI.Run(Sub()
                   Dim d As MinMode.TMDevice = Dev("6D00000423D6DE28")
                   d.enabled = False
                   Node("6D00000423D6DE28").Tag = d
                   Node("6D00000423D6DE28").Text = "Улица"
               End Sub)
        Try
            Use(Without(TRoot).Concat({"2A00000000000128 " & Coupler & "/aux t=1"}))
            UI.Run(Sub() UI.Forms.mdiMain.tsbSearch.PerformClick())
            Assert.Equal("Улица", UI.Eval(Function() Node("6D00000423D6DE28").Text))
            Assert.False(Dev("6D00000423D6DE28").enabled)
            Assert.Equal(Color.Green, UI.Eval(Function() Node("2A00000000000128").BackColor))
            Assert.Equal("AUX" & Coupler, UI.Eval(Function() Node("2A00000000000128").Parent.Name))
            Assert.Equal(Color.Red, UI.Eval(Function() Node(TRoot).BackColor))
            Assert.False(Dev(TRoot).online)
        Finally
            Use(Nothing)
            Rescan()
        End Try
    End Sub

    <Fact>
    Public Sub CheckOnlineMarksMissingDevicesRedAndFoundOnesBack()
        Rescan()
        Try
            Use(Without(TRoot))
            UI.Run(Sub() UI.Forms.mdiMain.mnuCheckOnline.PerformClick())
            Assert.False(Dev(TRoot).online)
            Assert.Equal(Color.Red, UI.Eval(Function() Node(TRoot).BackColor))
            Assert.True(Dev("9E0000177119CB26").online)
        Finally
            Use(Nothing)
        End Try
        UI.Run(Sub() UI.Forms.mdiMain.mnuCheckOnline.PerformClick())
        Assert.True(Dev(TRoot).online)
        Assert.Equal(Color.White, UI.Eval(Function() Node(TRoot).BackColor))
    End Sub

    <Fact>
    Public Sub RemoveOfflineDropsTheRedDevicesAfterConfirmation()
        Rescan()
        Try
            Use(Without(TRoot))
            UI.Run(Sub() UI.Forms.mdiMain.mnuCheckOnline.PerformClick())
            Dim asked As Integer = UI.Messages.Count
            UI.Run(Sub() UI.Forms.mdiMain.mnuDeleteOffLine.PerformClick())
            Assert.Equal("Удалить?: OK Cancel", UI.Messages(asked))
            Assert.Null(Node(TRoot))
            Assert.Equal(3, UI.Eval(Function() Node("Root").Nodes.Count))
        Finally
            Use(Nothing)
            Rescan()
        End Try
    End Sub

    <Fact>
    Public Sub ScanOfAMissingOrEmptyNetworkLeavesOnlyRootAndAlerts()
        Try
            Environment.SetEnvironmentVariable("TMEX_NETWORK", IO.Path.Combine(IO.Path.GetTempPath(), "нет-сети.txt"))
            Rescan()
            Assert.Equal("TMSetup=3 Программа не смогла найти сеть.", LastAlert())
            Assert.Equal(0, UI.Eval(Function() Node("Root").Nodes.Count))
            Use({"# пусто"})
            Rescan()
            Assert.Equal("Вторая ошибка поиска устройств", LastAlert())
            Assert.Equal(0, UI.Eval(Function() Node("Root").Nodes.Count))
        Finally
            Use(Nothing)
            Rescan()
        End Try
    End Sub

    <Fact>
    Public Sub ScanKeepsTheDevicesThatTheRetriedSearchFinds()
        ' The network answers only once the first search has failed.
        Dim appear As EventHandler = Sub() Use(Nothing)
        Try
            Use({"# пусто"})
            UI.Run(Sub()
                       UI.Forms.mdiMain.sstAlertLight.ForeColor = Color.Gray
                       AddHandler UI.Forms.mdiMain.sstAlertLight.ForeColorChanged, appear
                   End Sub)
            Rescan()
            Assert.Equal("Root", UI.Eval(Function() Node(TRoot)?.Parent.Name))
        Finally
            UI.Run(Sub() RemoveHandler UI.Forms.mdiMain.sstAlertLight.ForeColorChanged, appear)
            Use(Nothing)
            Rescan()
        End Try
    End Sub

    <Fact>
    Public Sub ScanAndCheckReachDevicesBehindTwoCouplers()
        Try
            Use(Shipped.Concat({"0A0000000000021F " & Coupler & "/main", "0B00000000000328 0A0000000000021F/aux t=5"}))
            Rescan()
            Assert.Equal("AUX0A0000000000021F", UI.Eval(Function() Node("0B00000000000328").Parent.Name))
            Assert.Equal("MIN" & Coupler, UI.Eval(Function() Node("0A0000000000021F").Parent.Name))
            UI.Run(Sub() UI.Forms.mdiMain.mnuCheckOnline.PerformClick())
            Assert.True(Dev("0B00000000000328").online)
        Finally
            Use(Nothing)
            Rescan()
        End Try
    End Sub

    ''' <summary>A rescanned tree with a psychrometer under Root, on the network without the coupler.</summary>
    Private Sub LoseTheCoupler()
        Rescan()
        AddNode(UI.Eval(Function() UI.Forms.frmTopTree.cmbPsihAdd), "PSI")
        Use(Without(Coupler))
    End Sub

    Private Function PsychrometerOnline() As Boolean
        Return Dev("PSI").online
    End Function

    ''' <summary>A missing coupler takes its branches and devices with it; computed nodes have no ROM and stay.</summary>
    <Fact>
    Public Sub CheckAndRemoveOfflineTakeAMissingCouplerWithItsSubtree()
        Try
            LoseTheCoupler()
            UI.Run(Sub() UI.Forms.mdiMain.mnuCheckOnline.PerformClick())
            Assert.Equal({False, False, True, True}, {Dev("AUX" & Coupler).online, Dev("9E0000177119CB26").online, Dev(TRoot).online, PsychrometerOnline()})
            UI.Run(Sub() UI.Forms.mdiMain.mnuDeleteOffLine.PerformClick())
            Assert.Equal({Nothing, Nothing}, {Node(Coupler), Node("9E0000177119CB26")})
            Assert.True(PsychrometerOnline())
        Finally
            Use(Nothing)
            Rescan()
        End Try
    End Sub

    <Fact>
    Public Sub SearchPutsBackAMissingCouplerWithItsSubtreeInRed()
        Try
            LoseTheCoupler()
            UI.Run(Sub() UI.Forms.mdiMain.mnuNetAddDev.PerformClick())
            Assert.Equal("MIN" & Coupler, UI.Eval(Function() Node("9E0000177119CB26").Parent.Name))
            Assert.Equal({Color.Red, Color.Red}, UI.Eval(Function() {Node("MIN" & Coupler).BackColor, Node("9E0000177119CB26").BackColor}))
            Assert.True(PsychrometerOnline())
        Finally
            Use(Nothing)
            Rescan()
        End Try
    End Sub

    <Fact>
    Public Sub CancelledConfirmationsKeepTheTreeAndAnEmptyTreeIsScannedUnasked()
        Rescan()
        Try
            Use(Without(TRoot))
            UI.Run(Sub() UI.Forms.mdiMain.mnuCheckOnline.PerformClick())
            UI.Answer = DialogResult.Cancel
            UI.Run(Sub()
                       UI.Forms.mdiMain.tsbRefresh.PerformClick()
                       UI.Forms.mdiMain.mnuNetRefresh.PerformClick()
                       UI.Forms.mdiMain.mnuDeleteOffLine.PerformClick()
                       UI.Forms.frmTopTree.trvTop.SelectedNode = Node("Root")
                       UI.Forms.frmTopTree.cmbRemove.PerformClick()
                   End Sub)
            Assert.False(Dev(TRoot).online)
            UI.Answer = DialogResult.OK
            UI.Run(Sub() UI.Forms.frmTopTree.cmbRemove.PerformClick())
            Assert.Equal(0, UI.Eval(Function() UI.Forms.frmTopTree.trvTop.Nodes.Count))
            Use(Nothing)
            Dim asked As Integer = UI.Messages.Count
            UI.Run(Sub() UI.Forms.mdiMain.tsbRefresh.PerformClick())
            Assert.Equal(asked, UI.Messages.Count)
            Assert.True(Dev(TRoot).online)
        Finally
            Use(Nothing)
            Rescan()
        End Try
    End Sub
End Class
