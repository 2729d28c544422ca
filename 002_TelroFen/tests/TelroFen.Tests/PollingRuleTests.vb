Imports System.IO
Imports System.Threading

''' <summary>
''' The rules that polling rests on: when Start refuses, the keys' bounds and pulses, the computed
''' values and the data log's files.
''' </summary>
<Collection("Program")>
Public Class PollingRuleTests
    Inherits Polling

    <Fact>
    Public Sub StartIsRefusedOnAnEmptyTreeAndPastTheDemoLimit()
        ' Only the messages added after this count are compared at the end, so messages left by
        ' earlier tests do not matter.
        Dim before As Integer = UI.Messages.Count
        UI.Run(Sub()
                   Dim root As TreeNode = Forms.frmTopTree.trvTop.Nodes(0)
                   ' The children are copied to an array before Clear, so the same nodes can be
                   ' put back with AddRange once the press on the empty tree has been refused.
                   Dim kids As TreeNode() = root.Nodes.Cast(Of TreeNode).ToArray()
                   root.Nodes.Clear()
                   Forms.mdiMain.tsbStart.PerformClick()
                   root.Nodes.AddRange(kids)
                   ' The shipped network holds the 5 measuring devices and 2 keys allowed: one more is refused.
                   For Each extra As TreeNode In {Node(TRoot).Clone(), Node(KeyRoot).Clone()}
                       ' Each clone is added alone and removed before the next one, so each press
                       ' sees the tree one device past its limit: first a measuring device, then a
                       ' key.
                       root.Nodes.Add(extra)
                       Forms.mdiMain.tsbStart.PerformClick()
                       extra.Remove()
                   Next
                   ' If a press did set Swich, SwichOff is called so the tests that follow begin
                   ' from a stopped program.
                   If DeviceController.Swich Then DeviceController.SwichOff()
               End Sub)
        ' Each message is cut at its first colon, so only the text before it is compared: one
        ' refusal for the empty tree, then one for each clone.
        Assert.Equal({"Проект пуст", "Приобретите полную версию", "Приобретите полную версию"},
                     UI.Messages.Skip(before).Select(Function(m) m.Split(":"c)(0)))
    End Sub

    <Fact>
    Public Sub KeyGoesOnPastItsBoundAndOffOnlyPastTheHysteresis()
        UI.Run(Sub()
                   ' The key's Tag is saved so it can be restored at the end. t is the result
                   ' array of TRoot, the device each case binds the key to, so writing t(0) sets
                   ' the value the key compares.
                   Dim key As TreeNode = Node(KeyRoot), saved As Object = key.Tag, t As Double() = Results(Node(TRoot))
                   ' For each value, the function writes it into t(0), runs CountKeysState and
                   ' appends the key's state digit, giving one character per value.
                   Dim states = Function(source As Integer, over As Integer, bound As Double, values As Double()) As String
                                    Edit(Of Dev2405)(key, Sub(ByRef p As Dev2405)
                                                              p.controlSourse = source : p.controlDevice = TRoot : p.over = over
                                                              ' onDeltaOff = 2 is the hysteresis, and state is
                                                              ' reset to 0 so each sequence starts with the key
                                                              ' off.
                                                              p.onValue = bound : p.onDeltaOff = 2 : p.state = 0
                                                          End Sub)
                                    Dim s As String = ""
                                    For Each v As Double In values
                                        t(0) = v
                                        ds2405mod.CountKeysState()
                                        s &= CType(CType(key.Tag, TMDevice).DevPropertyes, Dev2405).state
                                    Next
                                    Return s
                                End Function
                   ' UP with bound 25: 26 is past the bound, so the key goes on. 24 is under the
                   ' bound but within 2, so it stays on. 22.9 is under 25 − 2 = 23, so it goes
                   ' off. 24 is not past 25, so it stays off.
                   Assert.Equal("1100", states(0, O_over.UP, 25, {26, 24, 22.9, 24}))
                   ' DOWN mirrors it with bound 10: 9 turns it on, 11 is within 10 + 2 = 12 and
                   ' keeps it on, 12.1 passes 12 and turns it off, and 11 leaves it off.
                   Assert.Equal("1100", states(0, O_over.DOWN, 10, {9, 11, 12.1, 11}))
                   ' With controlSourse 1, the same value 26 leaves the key off, so the
                   ' thermometer bound acts with source 0 but not with source 1.
                   Assert.Equal("0", states(1, O_over.UP, 25, {26}))
                   key.Tag = saved
               End Sub)
    End Sub

    <Fact>
    Public Sub PulsedKeyIsOnForThePulseThenOffForThePause()
        ' These are declared outside the lambdas so the key and the result string carry across
        ' separate UI.Run calls, with the sleeps in between.
        Dim key As TreeNode = Nothing, saved As Object = Nothing, seen As String = ""
        UI.Run(Sub()
                   key = Node(KeyRoot) : saved = key.Tag
                   Edit(Of Dev2405)(key, Sub(ByRef p As Dev2405)
                                             ' Mode 1 with state 1 pulses the key: 0.5 s on, then
                                             ' 0.5 s off.
                                             p.controlModeConst = 1 : p.state = 1 : p.impulsLenthS = 0.5 : p.impulsPauseS = 0.5
                                             ' lastImpuls at Date.MinValue puts the last pulse
                                             ' long in the past, so the first KeyOperate starts a
                                             ' pulse at once.
                                             p.lastImpuls = Date.MinValue
                                         End Sub)
               End Sub)
        ' Trace of "1100": after 0 ms the pulse starts (on). After 0 ms more it is still inside
        ' its 0.5 s (on). After 600 ms the pulse is over (off). After 0 ms more the 0.5 s pause is
        ' still running (off).
        For Each wait As Integer In {0, 0, 600, 0}
            Thread.Sleep(wait)
            UI.Run(Sub() ds2405mod.KeyOperate(key))
            ' KeyOn reads the switch from the bus, so the string records what the hardware shows
            ' rather than the state field.
            seen &= If(KeyOn(KeyRoot), "1", "0")
        Next
        UI.Run(Sub()
                   ' Setting state 0 and calling KeyOperate once more leaves the switch off on the
                   ' bus before the Tag is put back.
                   Edit(Of Dev2405)(key, Sub(ByRef p As Dev2405) p.state = 0)
                   ds2405mod.KeyOperate(key)
                   key.Tag = saved
               End Sub)
        Assert.Equal("1100", seen)
    End Sub

    <Fact>
    Public Sub KeyThatDoesNotToggleStillSwitchesItsBranchOff()
        ' The test runs on the network that Without(KeyAux) gives. The Finally block calls
        ' Use(Nothing) even if the assertion fails.
        Use(Without(KeyAux))
        Try
            UI.Run(Sub()
                       Dim key As TreeNode = Node(KeyAux), saved As Object = key.Tag
                       Edit(Of Dev2405)(key, Sub(ByRef p As Dev2405) p.state = 1)
                       ds2405mod.KeyOperate(key)
                       key.Tag = saved
                   End Sub)
            ' TAux's ROM string is parsed as hexadecimal and the first byte of BitConverter's
            ' bytes is passed, the same address form that KeyOn uses.
            Dim s As Byte() = BitConverter.GetBytes(Convert.ToUInt64(TAux, 16))
            ' The test takes a return of 0 for TAux's address to mean its branch is off after
            ' KeyOperate ran on the key that could not toggle.
            Assert.Equal(0S, TMEX.LIB.TMEXLIB.TMStrongAccess(0, s(0)))
        Finally
            Use(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub KeyOnAMissingNetworkRaisesTheSetupAlert()
        Try
            ' TMEX_NETWORK is set to a file name in the temp folder that nothing creates, so the
            ' network file cannot be found.
            Environment.SetEnvironmentVariable("TMEX_NETWORK", Path.Combine(Path.GetTempPath(), "нет-сети.txt"))
            UI.Run(Sub()
                       ' The list is cleared first so the assertion can demand exactly one alert.
                       Forms.frmAlerts.lsvAlerts.Items.Clear()
                       ds2405mod.KeyOperate(Node(KeyRoot))
                   End Sub)
            ' SubItems(1) is the alert's text column.
            Assert.Equal({"TMSetup=3 Программа не смогла найти сеть."}, UI.Eval(Function() Forms.frmAlerts.lsvAlerts.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text)))
        Finally
            Use(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub PsychrometerOnAHumiditySensorGivesWetBulbAndDewPoint()
        UI.Run(Sub()
                   ' AddNode adds a psychrometer node named PShih. m is Monitor's result array,
                   ' which the settings below make the psychrometer read.
                   Dim ps As TreeNode = AddNode(Forms.frmTopTree.cmbPsihAdd, "PShih"), m As Double() = Results(Node(Monitor))
                   Edit(Of DevPsiho)(ps, Sub(ByRef p As DevPsiho)
                                             ' TempHIH = 1 with HIHName = Monitor makes the
                                             ' psychrometer take its inputs from Monitor rather
                                             ' than from named thermometers.
                                             p.TempHIH = 1 : p.HIHName = Monitor
                                         End Sub)
                   ' m(0) is the temperature and m(4) the relative humidity: 20 °C at 20 %.
                   m(0) = 20 : m(4) = 20
                   PsihMod.CountPsih()
                   ' Index 6 of the psychrometer's results is the dew point, and index 1 is the
                   ' wet bulb.
                   Dim dryDew As Double = Results(ps)(6)
                   m(0) = -15 : m(4) = 50
                   PsihMod.CountPsih()
                   Dim frostWet As Double = Results(ps)(1)
                   m(0) = 20 : m(4) = 50
                   PsihMod.CountPsih()
                   ' The node is removed before the assertions, so a failing one does not leave it
                   ' in the tree. Its result array is still read through the removed node.
                   ps.Remove()
                   ' From the psychrometric chart: 20 °C at 50 % has its wet bulb near 13.8 °C, dew point near 9.3 °C.
                   Assert.InRange(Results(ps)(1), 13.5, 14.1)
                   Assert.InRange(Results(ps)(6), 9, 9.8)
                   ' At 20 % it lies below zero: the Magnus formula gives -3.7 °C.
                   Assert.InRange(dryDew, -4.2, -3.2)
                   ' At -15 °C, past the saturation curve's lowest point near -10 °C, the wet bulb stays near the dry temperature.
                   Assert.InRange(frostWet, -25, -15)
               End Sub)
    End Sub

    <Fact>
    Public Sub IntegratorForecastsAheadAlongTheTrend()
        ' These are declared outside the lambdas so the node, the thermometer array and the trend
        ' carry across the sleeps.
        Dim int As TreeNode = Nothing, t As Double() = Nothing, trend As Double
        UI.Run(Sub()
                   int = AddNode(Forms.frmTopTree.cmbIntegralAdd, "INTtrend") : t = Results(Node(TRoot))
                   Edit(Of DevIntegral)(int, Sub(ByRef p As DevIntegral)
                                                 ' countTime 10 is how far ahead the forecast looks,
                                                 ' and integrationTime 60 is the span of samples it
                                                 ' uses.
                                                 p.sourseDevice = TRoot : p.countTime = 10 : p.integrationTime = 60
                                             End Sub)
                   t(0) = 20
                   IntegralMod.CountIntegral()
               End Sub)
        Thread.Sleep(1000)
        UI.Run(Sub()
                   ' One second after 20 the reading is 21, a rise of 1 per second. Ten seconds
                   ' ahead, that gives 21 + 10 × 1 = 31, and the range below allows slack for
                   ' timing.
                   t(0) = 21
                   IntegralMod.CountIntegral()
                   trend = Results(int)(0)
                   ' Shrinking the span to 1 s before sleeping 1.1 s leaves the earlier samples
                   ' outside it.
                   Edit(Of DevIntegral)(int, Sub(ByRef p As DevIntegral) p.integrationTime = 1)
               End Sub)
        ' Sampled less often than the integration time, the newest sample alone shows no trend.
        Thread.Sleep(1100)
        UI.Run(Sub()
                   t(0) = 22
                   IntegralMod.CountIntegral()
                   int.Remove()
               End Sub)
        ' Rising a degree a second, 10 s ahead.
        Assert.InRange(trend, 29, 31.1)
        Assert.Equal(22.0, Results(int)(0))
    End Sub

    <Fact>
    Public Sub LogStartsANewFileWhenOldOrTheColumnsChangeAndDeletesOldFiles()
        Dim dir As String = TempDir()
        Dim count As Func(Of Integer) = Function() Directory.GetFiles(dir, "*.log").Length
        UI.Run(Sub()
                   Forms.frmResult.tstbtFill.PerformClick()
                   ' With LogInterval 0, each call below writes a row. One day goes in a file, and
                   ' with LogDeleteOldFiles set, files older than LogOlder = 10 days are deleted.
                   ProjSett11.LogActive = True : ProjSett11.LogFolder = dir : ProjSett11.LogFileName = "t" : ProjSett11.LogInterval = 0
                   ProjSett11.LogDaysInLog = 1 : ProjSett11.LogDeleteOldFiles = True : ProjSett11.LogOlder = 10
                   LogWorks.LogWorksStart()
               End Sub)
        ' Mono takes the last write time for the creation time; a new name comes each second.
        Dim first As String = Directory.GetFiles(dir)(0)
        ' Backdated 0.9 days, the file is still within its one day, so the next call appends to
        ' it.
        File.SetLastWriteTime(first, Now.AddDays(-0.9))
        UI.Run(Sub() LogWorks.LogWorksStart())
        Assert.Equal(3, File.ReadAllLines(first).Length)
        ' Setting it to its creation time minus 0.2 days makes the file about 1.1 days old, past
        ' LogDaysInLog, so the next call opens a second file.
        File.SetLastWriteTime(first, File.GetCreationTime(first).AddDays(-0.2))
        Thread.Sleep(1000)
        UI.Run(Sub() LogWorks.LogWorksStart())
        Assert.Equal(2, count())
        Thread.Sleep(1000)
        UI.Run(Sub()
                   ' Removing a row changes the columns, which starts a third file even though the
                   ' second is new.
                   Forms.frmResult.lstResultTable.Items(0).Remove()
                   LogWorks.LogWorksStart()
               End Sub)
        Assert.Equal(3, count())
        ' 11 days is past LogOlder = 10, so the next call deletes the first file.
        File.SetLastWriteTime(first, Now.AddDays(-11))
        UI.Run(Sub()
                   LogWorks.LogWorksStart()
                   ProjSett11.LogInterval = 60
                   ' With LogInterval 60, this call writes no row: the longest file stays at a
                   ' header and two rows.
                   LogWorks.LogWorksStart()
                   ' Logging is switched off so it does not carry into later tests.
                   ProjSett11.LogActive = False
               End Sub)
        Assert.False(File.Exists(first))
        Assert.Equal(2, count())
        Assert.Equal(3, Directory.GetFiles(dir).Max(Function(f) File.ReadAllLines(f).Length))
    End Sub
End Class
