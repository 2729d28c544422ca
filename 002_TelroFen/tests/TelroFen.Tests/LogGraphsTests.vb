Imports System.IO

''' <summary>
''' Sharing the "Program" collection with FtpTests and NetworkTests makes xUnit run these classes
''' one after another, which they need because they all drive the same program's forms and
''' ProjSett11.
''' </summary>
<Collection("Program")>
Public Class LogGraphsTests
    ''' <summary>
    ''' Column headers as the log's first line holds them; the channel list shows only the part in
    ''' brackets (see the first test), while the graph's title shows the whole header.
    ''' </summary>
    Private Const Boiler As String = "5C000004BB3025280(Котёл_C)", Street As String = "9E0000177119CB260(Улица_V)"

    ''' <summary>
    ''' Opens the log graphs window from the toolbar and, in it, two log files as the data log writes
    ''' them: ten lines a minute (or minutes) apart, the second file ten lines after the first; the
    ''' boiler reads 20.5 + line, the street the line. The second file holds the boiler only when both
    ''' is set; second, if given, makes the second file's lines from them.
    ''' </summary>
    Private Shared Function OpenGraphs(ByVal both As Boolean, Optional ByVal minutes As Integer = 1, Optional ByVal second As Func(Of List(Of String), IEnumerable(Of String)) = Nothing) As LogGraphs
        ' folder keeps the project's log folder so that the Finally can put it back.
        Dim dir = Polling.TempDir(), folder = ProjSett11.LogFolder
        For f = 0 To 1
            ' Reads as boilerToo = (f = 0 Or both): the first file always holds the boiler.
            Dim boilerToo = f = 0 Or both
            Dim lines As New List(Of String) From {"log" & If(boilerToo, ";" & Boiler, "") & ";" & Street}
            For i = 0 To 9
                ' Each line is the time as an OLE Automation date, then the values. Example: f =
                ' 1, i = 3, minutes = 1 gives 00:13 on 1 Jan 2024, boiler 23.5, street 3.
                lines.Add(New Date(2024, 1, 1).AddMinutes((f * 10 + i) * minutes).ToOADate.ToString & If(boilerToo, ";" & (20.5 + i).ToString, "") & ";" & i.ToString)
            Next
            ' second gets the whole list, header included, so l.Take(1) leaves the second file
            ' with its header alone.
            File.WriteAllLines(dir & "/j" & f & ".log", If(f = 1 And second IsNot Nothing, second(lines), lines))
        Next
        ' The window is opened while LogFolder points at dir, and the file names below carry no
        ' folder.
        ProjSett11.LogFolder = dir
        Try
            Return UI.Eval(Function()
                               Forms.mdiMain.tsbGraphs.PerformClick()
                               Dim g = Application.OpenForms.OfType(Of LogGraphs)().Last()
                               ' Both names, quoted and space-separated, as a multi-file choice is
                               ' typed into the dialog.
                               g.OpenFileDialog.FileName = """j0.log"" ""j1.log"""
                               ' Set before the click, as AcceptNext requires: its timer presses
                               ' OK once the dialog shows.
                               Dialogs.AcceptNext()
                               g.tsbOpen.PerformClick()
                               Return g
                           End Function)
        Finally
            ' Runs once Eval returns, after the files were read.
            ProjSett11.LogFolder = folder
        End Try
    End Function

    <Fact>
    Public Sub GraphsDrawTheChannelsDraggedFromTwoLogFiles()
        Dim g = OpenGraphs(True)
        Try
            Assert.Equal(2, UI.Eval(Function() g.lsvFiles.Items.Count))
            Assert.Equal({"Котёл_C", "Улица_V"}, UI.Eval(Function() g.lsvAllDev.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()))
            Dim from = UI.Eval(Function() g.lsvAllDev.PointToScreen(g.lsvAllDev.Items(0).Bounds.Location + New Size(5, 5)))
            Dim into = UI.Eval(Function() g.lsvSelectedDev.PointToScreen(New Point(30, 30)))
            ' The mouse is real (xdotool), not raised events. The short move right starts the drag
            ' before the pointer crosses to the target list, and the pauses let each move be
            ' handled.
            Mouse("mousemove", from.X, from.Y, "mousedown 1 sleep 0.2 mousemove", from.X + 20, from.Y, "sleep 0.2 mousemove", into.X, into.Y,
                  "sleep 0.3 mousemove", into.X + 5, into.Y + 5, "sleep 0.3 mouseup 1")
            ' The drop arrives through the message loop, so it is polled for.
            Assert.True(UI.WaitFor(Function() g.lsvSelectedDev.Items.Count = 1, 5))
            Assert.Equal("Котёл_C", UI.Eval(Function() g.lsvSelectedDev.Items(0).Text))

            ' Choosing red is armed before the double click opens the colour dialog.
            UI.Run(Sub() Dialogs.AcceptNext(Sub() g.ColorDialog.Color = Color.Red))
            Dim chan = UI.Eval(Function() g.lsvSelectedDev.PointToScreen(g.lsvSelectedDev.Items(0).Bounds.Location + New Size(5, 5)))
            Mouse("mousemove", chan.X, chan.Y, "click --repeat 2 1")
            Assert.True(UI.WaitFor(Function() g.lsvSelectedDev.Items(0).ForeColor = Color.Red, 5))

            UI.Run(Sub() g.tsbGraphs.PerformClick())
            Dim red = UI.Eval(Function()
                                  ' Two series: one boiler line for each file, since both files
                                  ' hold the boiler here.
                                  Assert.Equal(2, g.TChart.Series.Count)
                                  Dim b As New Bitmap(g.TChart.Width, g.TChart.Height)
                                  g.TChart.DrawToBitmap(b, New Rectangle(Point.Empty, b.Size))
                                  For x = b.Width \ 3 To b.Width - 1
                                      For y = 0 To b.Height - 1
                                          ' The first red pixel, scanning columns from a third of
                                          ' the width rightwards; Point.Empty if none.
                                          If b.GetPixel(x, y).ToArgb = Color.Red.ToArgb Then Return g.TChart.PointToScreen(New Point(x, y))
                                      Next
                                  Next
                                  Return Point.Empty
                              End Function)
            ' Moving from one pixel below onto the point makes the chart see the pointer arrive on
            ' the line.
            Mouse("mousemove", red.X, red.Y + 1, "sleep 0.2 mousemove", red.X, red.Y)
            Assert.True(UI.WaitFor(Function() g.tlblTitle.Text = Boiler, 5))
            Dim minute = UI.Eval(Function() Date.Parse(g.tlblTime.Text).Minute)
            ' With one minute per line, file j1's line i sits at minute 10 + i, so minute Mod 10
            ' is i for either file: minute 13 gives 23.5.
            Assert.Equal((20.5 + minute Mod 10).ToString, UI.Eval(Function() g.tlblValue.Text))

            UI.Run(Sub() g.tsbClear.PerformClick())
            ' Clear must empty all three lists.
            Assert.Equal(0, UI.Eval(Function() g.lsvFiles.Items.Count + g.lsvAllDev.Items.Count + g.lsvSelectedDev.Items.Count))
        Finally
            UI.Run(Sub() g.Close())
        End Try
    End Sub

    ''' <summary>
    ''' Dragging over the graph to the right and down zooms to the rectangle, to the left and up
    ''' undoes the zoom; the time labels follow the range shown.
    ''' </summary>
    <Fact>
    Public Sub DraggingOverTheGraphZoomsItAndTheTimeLabelsFollow()
        ' Thirty minutes apart, the twenty lines span 9.5 hours, which shows as HH:mm.
        Dim g = OpenGraphs(True, 30)
        Try
            Dim p = UI.Eval(Function()
                                g.lsvSelectedDev.Items.Add(CType(g.lsvAllDev.Items(0).Clone(), ListViewItem))
                                g.tsbGraphs.PerformClick()
                                Return g.TChart.PointToScreen(New Point(g.TChart.Width \ 2, 20))
                            End Function)
            Assert.Equal("HH:mm", UI.Eval(Function() g.TChart.Axes.Bottom.Labels.DateTimeFormat))
            ' A drag 2 px right and 60 px down zooms into a narrow time slice, labelled to the
            ' second.
            Mouse("mousemove", p.X, p.Y, "mousedown 1 sleep 0.2 mousemove", p.X + 2, p.Y + 60, "sleep 0.2 mouseup 1")
            Assert.True(UI.WaitFor(Function() g.TChart.Axes.Bottom.Labels.DateTimeFormat = "mm:(ss)", 5))
            ' The mouse is still at the drag's end, so this drags back up and left to p.
            Mouse("mousedown 1 sleep 0.2 mousemove", p.X, p.Y, "sleep 0.2 mouseup 1")
            Assert.True(UI.WaitFor(Function() g.TChart.Axes.Bottom.Labels.DateTimeFormat = "HH:mm", 5))
        Finally
            UI.Run(Sub() g.Close())
        End Try
    End Sub

    ''' <summary>Chooses the boiler as the drop does and builds the graph.</summary>
    Private Shared Function Build(ByVal g As LogGraphs, ByVal reduceTo As String) As Steema.TeeChart.SeriesCollection
        ' The window is closed inside the same call; the series it built are still returned.
        Return UI.Eval(Function()
                           g.lsvSelectedDev.Items.Add(CType(g.lsvAllDev.Items(0).Clone(), ListViewItem))
                           ' Thinning is on only when a count is given.
                           g.cbxReduse.Checked = reduceTo <> ""
                           g.txtReduse.Text = reduceTo
                           g.tsbGraphs.PerformClick()
                           g.Close()
                           Return g.TChart.Series
                       End Function)
    End Function

    <Fact>
    Public Sub ThinningKeepsEveryStepthPoint()
        ' Ten points, upper bound 9, four wanted: step CInt(9 / 4) = 2 keeps points 0, 2, 4, 6 and 8.
        Dim line = Build(OpenGraphs(True), "4")(0)
        ' Series 0 is the line from j0.log, whose boiler values are 20.5 + i.
        Assert.Equal({20.5, 22.5, 24.5, 26.5, 28.5}, Enumerable.Range(0, line.XValues.Count).Select(Function(i) line(i).Y))
    End Sub

    <Fact>
    Public Sub AFileWithoutTheChannelAddsNoLine()
        Dim lines = Build(OpenGraphs(False), "")
        Assert.Equal(1, lines.Count)
        ' Only j0.log holds the boiler, so its one line starts at midnight, 1 Jan 2024 (f = 0, i =
        ' 0).
        Assert.Equal(New Date(2024, 1, 1).ToOADate, lines(0).XValues(0))
    End Sub

    <Fact>
    Public Sub AFileWithTheHeaderAloneIsNotListed()
        Dim g = OpenGraphs(True, , Function(l) l.Take(1))
        Try
            Assert.Equal({"j0.log"}, UI.Eval(Function() g.lsvFiles.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()))
            ' The header-only file is left out without a message.
            Assert.False(UI.Eval(Function() Forms.SecMessage.Visible))
        Finally
            UI.Run(Sub() g.Close())
        End Try
    End Sub

    <Fact>
    Public Sub LinesEndingInASeparatorKeepTheirValues()
        ' Every line gets a trailing separator, the header too.
        Dim lines = Build(OpenGraphs(True, , Function(l) l.Select(Function(s) s & ";")), "")
        Assert.Equal(2, lines.Count)
        ' Series 1 comes from j1.log; its first boiler value, i = 0, is still 20.5.
        Assert.Equal(20.5, lines(1)(0).Y)
    End Sub
End Class
