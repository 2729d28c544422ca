Imports System.IO
Imports TMEX.LIB

''' <summary>
''' What the polling tests share: a folder for the output files, and starting and stopping
''' through the toolbar.
''' </summary>
Public Class Polling
    ''' <summary>
    ''' One folder per test run, named by a fresh GUID so runs do not share files. Every TempDir
    ''' folder lives under it.
    ''' </summary>
    Private Shared ReadOnly Temp As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "telrofen-tests-" & Guid.NewGuid().ToString("N"))).FullName

    Shared Sub New()
        ' The whole tree is deleted recursively when the application domain unloads.
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() Directory.Delete(Temp, True)
    End Sub

    ''' <summary>A new folder for the files of a test; the run's folders go when it ends.</summary>
    Public Shared Function TempDir() As String
        ' Each call makes a new GUID-named subfolder, so tests never see each other's output.
        Return Directory.CreateDirectory(Path.Combine(Temp, Guid.NewGuid().ToString("N"))).FullName
    End Function

    ''' <summary>Polls every second, the results file in dir (joined with a backslash, as the program joins paths).</summary>
    Public Shared Sub Start(ByVal dir As String)
        UI.Run(Sub()
                   ' ReadInterval = 1 makes the program poll each second.
                   ProjSett.ReadInterval = 1
                   ProjSett.OutFileName = dir & "\results.txt"
                   Forms.mdiMain.tsbStart.PerformClick()
               End Sub)
    End Sub

    ''' <summary>Stops through the toolbar and gives the worker the time to end its pass.</summary>
    Public Shared Sub [Stop]()
        ' Nothing is done when Swich is not set, so a Stop in a Finally after an earlier Stop
        ' neither presses the button nor waits.
        If Not DeviceController.Swich Then Exit Sub
        UI.Run(Sub() Forms.mdiMain.tsbStop.PerformClick())
        Threading.Thread.Sleep(2000)
    End Sub

    Protected Shared Function Value(ByVal name As String, Optional ByVal index As Integer = 0) As Double
        ' Returns what ResultWorks.lstFill gives for the device name and value index, read through
        ' UI.Eval.
        Return UI.Eval(Function() ResultWorks.lstFill(name, index, ""))
    End Function

    ''' <summary>Reads the switch on the bus as KeyOperate does: 0 in the read slot is on.</summary>
    Protected Shared Function KeyOn(ByVal rom As String) As Boolean
        ' The ROM string is parsed as hexadecimal, and the first of BitConverter's bytes is passed
        ' to TMStrongAccess.
        Dim s As Byte() = BitConverter.GetBytes(Convert.ToUInt64(rom, 16))
        ' The return of TMStrongAccess is not checked; only the bit read below decides the result.
        TMEXLIB.TMStrongAccess(0, s(0))
        Return TMEXLIB.TMTouchBit(0, 1) = 0
    End Function

    Protected Shared Function Results(ByVal n As TreeNode) As Double()
        ' CObj makes the .result access late-bound, so the same call serves every properties type
        ' that has a result field: thermometers, keys and computed devices.
        Return CObj(CType(n.Tag, TMDevice).DevPropertyes).result
    End Function
End Class

''' <summary>
''' The xUnit collection makes these tests run one at a time alongside the other Program tests,
''' since they all drive the same forms and settings.
''' </summary>
<Collection("Program")>
Public Class PollingTests
    Inherits Polling

    <Fact>
    Public Sub StartShowsEachDevicesValueInTheResultsTable()
        ' Keys are a node name followed by a value index, the same form the lookup below builds
        ' from each row's Name and Tag. Monitor and Adc give four values each.
        Dim want As New Dictionary(Of String, Double) From {{TRoot & 0, 21.5}, {TMain & 0, 4.25}, {TAux & 0, -7.5},
            {Monitor & 0, 23.1}, {Monitor & 1, 2.15}, {Monitor & 2, 5.02}, {Monitor & 3, 12.5},
            {Adc & 0, 1.2}, {Adc & 1, 2.5}, {Adc & 2, 3.3}, {Adc & 3, 4.75}}
        ' Filling the table first gives it a row for each value before polling starts.
        UI.Run(Sub() Forms.frmResult.tstbtFill.PerformClick())
        Start(TempDir())
        Try
            Assert.True(UI.WaitFor(Function()
                                       Dim shown = Forms.frmResult.lstResultTable.Items.Cast(Of ListViewItem).ToDictionary(
                                           Function(i) i.Name & i.Tag.ToString, Function(i) Val(i.SubItems("Value").Text.Replace(",", ".")))
                                       ' Each wanted value must be within 0.1 of the value shown.
                                       Return want.All(Function(w) Math.Abs(shown(w.Key) - w.Value) < 0.1)
                                   End Function, 10))
        Finally
            ' Stop runs in Finally so a failed wait does not leave polling on for the next test.
            [Stop]()
        End Try
    End Sub

    <Fact>
    Public Sub PollingRewritesTheResultsFileEachCycle()
        Dim dir As String = TempDir(), out As String = Path.Combine(dir, "results.txt")
        UI.Run(Sub() Forms.frmResult.tstbtFill.PerformClick())
        Start(dir)
        Try
            ' The file must exist first. The second wait then needs a later write time, which
            ' shows that another cycle rewrote the file.
            Assert.True(UI.WaitFor(Function() File.Exists(out), 10))
            Dim first As Date = File.GetLastWriteTime(out)
            Assert.True(UI.WaitFor(Function() File.GetLastWriteTime(out) > first, 10))
            UI.Run(Sub()
                       Dim lines As String() = File.ReadAllLines(out)
                       ' The first line is an OLE Automation date written as a number, and it must
                       ' fall within the last three seconds.
                       Assert.InRange(Date.FromOADate(CDbl(lines(0))), Now.AddSeconds(-3), Now)
                       ' Each later line is value,key, and their second fields must list the
                       ' table's rows in the same order.
                       Assert.Equal(Forms.frmResult.lstResultTable.Items.Cast(Of ListViewItem).Select(Function(i) i.Name & i.Tag.ToString),
                                    lines.Skip(1).Select(Function(l) l.Split(","c)(1)))
                       ' TAux's line carries its shipped value, −7.5.
                       Assert.Contains("-7.5," & TAux & "0", lines)
                   End Sub)
        Finally
            [Stop]()
        End Try
    End Sub

    <Fact>
    Public Sub ResultsTableFillsDeletesReordersAndSelectsTheNode()
        UI.Run(Sub()
                   Dim f As frmResult = Forms.frmResult, lst As ListView = Forms.frmResult.lstResultTable
                   ' tsbResult toggles the results window: this press shows it, and the last press
                   ' hides it.
                   Forms.mdiMain.tsbResult.PerformClick()
                   Assert.True(f.Visible)
                   f.tstbtFill.PerformClick()
                   ' Fill gives 13 rows, and deleting the selected first one leaves 12.
                   Assert.Equal(13, lst.Items.Count)
                   lst.Items(0).Selected = True
                   f.tstbtDelete.PerformClick()
                   Assert.Equal(12, lst.Items.Count)
                   Dim row As ListViewItem = lst.Items(0)
                   row.Selected = True
                   ' A press before any row was hovered, held over other rows, moves nothing.
                   Raise(lst, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   Raise(lst, "OnItemMouseHover", New ListViewItemMouseHoverEventArgs(lst.Items(1)))
                   Raise(lst, "OnItemMouseHover", New ListViewItemMouseHoverEventArgs(lst.Items(2)))
                   Raise(lst, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   Assert.Equal(0, row.Index)
                   ' Dragging the first row over the third moves it there.
                   Raise(lst, "OnItemMouseHover", New ListViewItemMouseHoverEventArgs(row))
                   Raise(lst, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   Raise(lst, "OnItemMouseHover", New ListViewItemMouseHoverEventArgs(lst.Items(2)))
                   Raise(lst, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   Assert.Equal(2, row.Index)
                   ' Rows 0, 2 and the last, dragged down, stay: the last row has nowhere to go.
                   Dim last As ListViewItem = lst.Items(11)
                   lst.Items(0).Selected = True
                   last.Selected = True
                   Raise(lst, "OnItemMouseHover", New ListViewItemMouseHoverEventArgs(lst.Items(0)))
                   Raise(lst, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   Raise(lst, "OnItemMouseHover", New ListViewItemMouseHoverEventArgs(lst.Items(1)))
                   Raise(lst, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   Assert.Equal({2, 11}, {row.Index, last.Index})
                   ' The other two rows are deselected so only row is selected when the double
                   ' click picks its node.
                   lst.Items(0).Selected = False
                   last.Selected = False
                   Raise(lst, "OnDoubleClick", EventArgs.Empty)
                   ' Double-clicking selects the tree node whose Name matches the row's Name.
                   Assert.Equal(row.Name, Forms.frmTopTree.trvTop.SelectedNode.Name)
                   Forms.mdiMain.tsbResult.PerformClick()
                   Assert.False(f.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub KeyFollowsItsBoundValueAndStopSwitchesItOff()
        Dim saved As Object = Nothing
        UI.Run(Sub()
                   saved = Node(KeyRoot).Tag
                   Edit(Of Dev2405)(Node(KeyRoot), Sub(ByRef p As Dev2405)
                                                       p.controlSourse = 0 : p.controlDevice = TRoot : p.controlValue = 0
                                                       ' Source 0 compares TRoot's first value with an UP
                                                       ' bound of 20. TRoot's shipped reading is 21.5, so
                                                       ' polling should turn the key on.
                                                       p.over = O_over.UP : p.onValue = 20 : p.controlModeConst = 0
                                                   End Sub)
               End Sub)
        Start(TempDir())
        Try
            Assert.True(UI.WaitFor(Function() KeyOn(KeyRoot), 10))
            ' Stopped and started again at once, while its worker is still in the cycle: that worker
            ' ends and switches the key off before the next starts, and the next switches it on again.
            UI.Run(Sub()
                       Forms.mdiMain.tsbStop.PerformClick()
                       Forms.mdiMain.tsbStart.PerformClick()
                   End Sub)
            Assert.False(KeyOn(KeyRoot))
            Assert.True(UI.WaitFor(Function() KeyOn(KeyRoot), 10))
        Finally
            ' Stop comes before the Tag is restored, so the worker is no longer reading the key
            ' while it changes.
            [Stop]()
            UI.Run(Sub() Node(KeyRoot).Tag = saved)
        End Try
        ' Once stopped, the key is off on the bus and the Start button is enabled again.
        Assert.False(KeyOn(KeyRoot))
        Assert.True(UI.Eval(Function() Forms.mdiMain.tsbStart.Enabled))
    End Sub

    <Fact>
    Public Sub PsychrometerAndIntegratorComputeFromTheThermometersTheyName()
        Dim ps As TreeNode = Nothing, int As TreeNode = Nothing
        ' The shipped network text is edited so the readings shipped as 21.5 and 4.25 become 20
        ' and 13.8, the dry and wet temperatures of the chart example.
        Use(Shipped.Select(Function(l) l.Replace("t=21.5", "t=20").Replace("t=4.25", "t=13.8")))
        UI.Run(Sub()
                   ps = AddNode(Forms.frmTopTree.cmbPsihAdd, "PStest")
                   Edit(Of DevPsiho)(ps, Sub(ByRef p As DevPsiho)
                                             ' TSName names the dry thermometer and TMName the wet
                                             ' one.
                                             p.TSName = TRoot : p.TMName = TMain
                                         End Sub)
                   int = AddNode(Forms.frmTopTree.cmbIntegralAdd, "INTtest")
                   ' With TRoot as its only source and a steady reading, the integrator's result
                   ' settles at 20.
                   Edit(Of DevIntegral)(int, Sub(ByRef p As DevIntegral) p.sourseDevice = TRoot)
               End Sub)
        Start(TempDir())
        Try
            Assert.True(UI.WaitFor(Function() Results(ps)(0) = 20 AndAlso Results(int)(0) = 20, 10))
            ' From the psychrometric chart: dry 20 °C and wet 13.8 °C is about 50 %, dew point near 9.3 °C.
            Assert.InRange(Value("PStest", 2), 49, 51)
            Assert.InRange(Value("PStest", 6), 9, 9.8)
        Finally
            ' Polling stops before Use(Nothing) and before the nodes are removed, so no poll runs
            ' on a half-restored project.
            [Stop]()
            Use(Nothing)
            UI.Run(Sub()
                       ps.Remove()
                       int.Remove()
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub FunctionShowsTheMeanEachPollAndABrokenFormulaGivesMinus99()
        Dim fx(1) As TreeNode
        UI.Run(Sub()
                   fx(0) = AddNode(Forms.frmTopTree.cmbFunctionAdd, "FXmean")
                   fx(1) = AddNode(Forms.frmTopTree.cmbFunctionAdd, "FXbroken")
                   For i As Integer = 0 To 1
                       ' The second formula lacks its closing parenthesis.
                       Dim formula As String = {"(X[0]+X[1])/2", "(X[0]+X[1]/2"}(i)
                       Edit(Of DevFunction)(fx(i), Sub(ByRef p As DevFunction)
                                                       ' X[0] and X[1] are value 0 of TRoot and value 0 of
                                                       ' TAux.
                                                       p.sourceDevices = {TRoot, TAux} : p.sourceValues = {0, 0} : p.Fx = formula
                                                   End Sub)
                   Next
               End Sub)
        Start(TempDir())
        Try
            ' (21.5 + (−7.5)) / 2 = 14 / 2 = 7.
            Assert.True(UI.WaitFor(Function() Value("FXmean") = 7, 10))
            ' The formula that cannot be parsed yields −99.
            Assert.Equal(-99.0, Value("FXbroken"))
            ' Raising TRoot to 25.5 gives (25.5 − 7.5) / 2 = 9 on a later poll, so the mean
            ' follows each poll.
            Use(Shipped.Select(Function(l) l.Replace("t=21.5", "t=25.5")))
            Assert.True(UI.WaitFor(Function() Value("FXmean") = 9, 10))
        Finally
            [Stop]()
            Use(Nothing)
            UI.Run(Sub()
                       fx(0).Remove()
                       fx(1).Remove()
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub DeviceErrorsReachTheAlertsWindowAndTurnTheLightRed()
        Dim dir As String = TempDir(), wav As String = Path.Combine(dir, "alert.wav")
        Using w As New BinaryWriter(File.Create(wav))
            ' A minimal PCM WAV file: RIFF size 36 + 800, a 16-byte fmt chunk for format 1 with
            ' one channel, 8000 Hz, 8000 bytes a second and 1-byte blocks of 8 bits, then an
            ' 800-byte data chunk of silence.
            w.Write("RIFF".ToCharArray()) : w.Write(36 + 800) : w.Write("WAVEfmt ".ToCharArray()) : w.Write(16)
            w.Write(1S) : w.Write(1S) : w.Write(8000) : w.Write(8000) : w.Write(1S) : w.Write(8S)
            w.Write("data".ToCharArray()) : w.Write(800) : w.Write(New Byte(799) {})
        End Using
        UI.Run(Sub()
                   ProjSett11.AlertAnyErr = True
                   ProjSett11.AlertSoundFile = wav
                   ' AlertLogLen 5 is the list length the count below expects.
                   ProjSett.AlertLogLen = 5
                   ' The light starts gray so the change to red can be seen.
                   Forms.mdiMain.sstAlertLight.ForeColor = Color.Gray
                   ' tsbAlerts opens the alerts window, and the Finally block presses it again.
                   Forms.mdiMain.tsbAlerts.PerformClick()
               End Sub)
        ' TRoot is dropped from the network, so every read of it fails.
        Use(Without(TRoot))
        Start(dir)
        Try
            ' A failed read shows −99.
            Assert.True(UI.WaitFor(Function() Value(TRoot) = -99, 10))
            Assert.True(UI.WaitFor(Function() Forms.frmAlerts.lsvAlerts.Items.Cast(Of ListViewItem).Any(Function(i) i.SubItems(1).Text.Contains("Не удалось прочесть температуру с устройства Термометр " & TRoot)), 5))
            UI.Run(Sub()
                       Assert.True(Forms.frmAlerts.Visible)
                       Assert.Equal(5, Forms.frmAlerts.lsvAlerts.Items.Count)
                       Assert.Equal(Color.Red, Forms.mdiMain.sstAlertLight.ForeColor)
                       ' Clicking the light turns it back to gray.
                       Forms.mdiMain.sstAlertLight.PerformClick()
                       Assert.Equal(Color.Gray, Forms.mdiMain.sstAlertLight.ForeColor)
                   End Sub)
            ' Polling is stopped before the network check.
            [Stop]()
            ' Checking the network marks the device that left the file offline.
            UI.Run(Sub() Forms.mdiMain.mnuCheckOnline.PerformClick())
            Assert.False(UI.Eval(Function() CType(Node(TRoot).Tag, TMDevice).online))
        Finally
            ' If the first Stop already ran, this one returns at once.
            [Stop]()
            Use(Nothing)
            UI.Run(Sub()
                       ProjSett11.AlertAnyErr = False
                       ProjSett.AlertLogLen = 100
                       Forms.mdiMain.tsbAlerts.PerformClick()
                       ' With the full network back, the check marks TRoot online again for later
                       ' tests.
                       Forms.mdiMain.mnuCheckOnline.PerformClick()
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub PollingWritesTheDataLog()
        Dim dir As String = TempDir()
        UI.Run(Sub()
                   Forms.frmResult.tstbtFill.PerformClick()
                   ' LogInterval 1 adds a row each second.
                   ProjSett11.LogActive = True : ProjSett11.LogFolder = dir : ProjSett11.LogInterval = 1 : ProjSett11.LogFileName = "t"
               End Sub)
        Start(dir)
        Try
            ' The wait needs one file with at least three lines: the header and two rows.
            Assert.True(UI.WaitFor(Function() Directory.GetFiles(dir, "*.log").Length = 1 AndAlso File.ReadAllLines(Directory.GetFiles(dir, "*.log")(0)).Length >= 3, 15))
        Finally
            [Stop]()
            UI.Run(Sub() ProjSett11.LogActive = False)
        End Try
        Dim lines As String() = File.ReadAllLines(Directory.GetFiles(dir, "*.log")(0))
        Assert.StartsWith("log;" & Monitor & "0(Монитор0_t'C);", lines(0))
        Assert.Equal(14, lines(0).Split(";"c).Length)
        ' 21.5 is formatted with the current culture, so the row must write TRoot's value the same
        ' way.
        Assert.Contains(21.5.ToString(), lines(2).Split(";"c))
    End Sub
End Class
