Imports System.IO
Imports System.Reflection
Imports Xceed.Chart.Core

''' <summary>
''' What the project and page tests share: project files in their own folders, saving and opening
''' through the File menu, the device picker, and the project as it was before a test.
''' </summary>
Public Class Projects
    ''' <summary>A project file named net.prj in a new folder.</summary>
    Protected Shared Function PrjFile() As String
        ' Polling.TempDir gives a new folder on each call, so each project file gets its own net
        ' folder.
        Return Path.Combine(Polling.TempDir(), "net.prj")
    End Function

    ''' <summary>On the UI thread: File → Save as, with file chosen in its dialog.</summary>
    Protected Shared Sub SaveAs(ByVal file As String)
        ' FileName and AcceptNext are set before the click, since the click is what opens the
        ' dialog.
        Forms.mdiMain.SaveFileDialog.FileName = file
        AcceptNext()
        Forms.mdiMain.mnuFileSaveAs.PerformClick()
    End Sub

    ''' <summary>On the UI thread: File → Open, with file chosen in its dialog.</summary>
    Protected Shared Sub Open(ByVal file As String)
        ' Same order as SaveAs: the dialog is prepared before the menu item opens it.
        Forms.mdiMain.OpenFileDialog.FileName = file
        AcceptNext()
        Forms.mdiMain.mnuFileOpen.PerformClick()
    End Sub

    ''' <summary>On the UI thread: chooses the named device in the next device picker.</summary>
    Protected Shared Sub PickDevice(ByVal node As String)
        OnShow(Of tmpTopTree)(Sub(f) Choose(f, node))
    End Sub

    ''' <summary>Runs body, then opens again the project that was there before.</summary>
    Protected Shared Sub Keep(ByVal body As Action)
        ' The current project is saved to a fresh file, and its caption and ProjectFilename are
        ' remembered.
        Dim before As String = PrjFile(), caption As String = "", name As String = ""
        UI.Run(Sub()
                   caption = Forms.mdiMain.Text
                   name = ProjectFilename
                   SaveProject(before)
               End Sub)
        Try
            body()
        Finally
            ' Finally reopens the saved project even when body fails. ProjectFilename and the
            ' caption are set back after OpenFileF, which ran on the temp file.
            UI.Run(Sub()
                       OpenFileF(before, False)
                       ProjectFilename = name
                       Forms.mdiMain.Text = caption
                   End Sub)
        End Try
    End Sub

    Protected Shared Function Pages() As frmPage()
        ' Pages are the items of the pages combo, in its order.
        Return Forms.mdiMain.tscboxPages.Items.Cast(Of frmPage)().ToArray()
    End Function

    ''' <summary>The tree, the results rows and the pages with their charts, as text.</summary>
    Protected Shared Function Snap() As String
        Dim nodes As New List(Of TreeNode)
        ' Visits each node before its children, depth first.
        Dim walk As Action(Of TreeNode) = Sub(n)
                                              nodes.Add(n)
                                              For Each c As TreeNode In n.Nodes : walk(c) : Next
                                          End Sub
        For Each root As TreeNode In Forms.frmTopTree.trvTop.Nodes : walk(root) : Next
        ' One line per node (path and name), per results row (name, value index, value type) and
        ' per page (name, bounds, series with values, labels with tooltip and text), joined by
        ' line feeds. Equal snapshots mean all of these match.
        Return String.Join(vbLf, nodes.Select(Function(n) n.FullPath & "|" & n.Name).Concat(
            Forms.frmResult.lstResultTable.Items.Cast(Of ListViewItem).Select(Function(i) i.Name & i.Tag.ToString & i.SubItems("ValType").Text)).Concat(
            Pages().Select(Function(p) p.Name & p.Bounds.ToString & String.Join(";", p.cChart.Charts.SelectMany(Function(c) c.Series).Select(Function(s) s.Name & String.Join(" ", s.Values))) &
                                       String.Join(";", p.cChart.Labels.Select(Function(l) l.Interactivity.Tooltip & l.Text)))))
    End Function
End Class

<Collection("Program")>
Public Class ProjectTests
    Inherits Projects

    <Fact>
    Public Sub SaveAsNewAndOpenGiveBackTheProject()
        Dim file As String = PrjFile(), was As String = ""
        Keep(Sub()
                 UI.Run(Sub()
                            ' Filling the table, adding a page and setting Retry 3 before Save as
                            ' puts all three into the file.
                            Forms.frmResult.tstbtFill.PerformClick()
                            Forms.frmPageAddMenu.PageAdd("Цех")
                            ProjSett.Retry = 3
                            SaveAs(file)
                            was = Snap()
                        End Sub)
                 ' The saved bytes are kept to compare with a second save.
                 Dim saved As Byte() = IO.File.ReadAllBytes(file)
                 UI.Run(Sub()
                            Forms.mdiMain.mnuFileNew.PerformClick()
                            Assert.Equal("Новый проект", Forms.mdiMain.Text)
                            Assert.Equal(0, Forms.frmTopTree.trvTop.Nodes(0).Nodes.Count)
                            Assert.Equal(0, Forms.frmResult.lstResultTable.Items.Count)
                            Assert.Empty(Pages())
                            ' Retry is changed to 10, so reading 3 after Open shows the settings
                            ' came from the file.
                            ProjSett.Retry = 10
                            Open(file)
                            Assert.Equal(3, ProjSett.Retry)
                            ' The settings window opens on the opened project's settings.
                            Forms.mdiMain.tsbSettings.PerformClick()
                            Assert.True(Forms.PropSettings.Visible)
                            Forms.PropSettings.Close()
                            Assert.Equal(was, Snap())
                            ' Saving the opened project must write the same bytes as the first
                            ' save.
                            Forms.mdiMain.tsbSave.PerformClick()
                        End Sub)
                 Assert.Equal(saved, IO.File.ReadAllBytes(file))
             End Sub)
    End Sub

    <Fact>
    Public Sub PageEditorsBindALineALabelAndABarThatFollowPollingAndComeBackAfterOpen()
        Dim file As String = PrjFile(), page As frmPage = Nothing, was As String = ""
        Keep(Sub()
                 UI.Run(Sub()
                            ' The page is added through its dialog, as a user would add it.
                            Forms.mdiMain.tsbPageAdd.PerformClick()
                            Forms.frmPageAddMenu.txtPageName.Text = "Цех"
                            Forms.frmPageAddMenu.OK_Button.PerformClick()
                            page = Pages().Last()
                            ' The handler is registered before the click on cmbLines below, which
                            ' is what opens the page editor.
                            OnShow(Of frmPageEdit)(Sub(f)
                                                       ' PickDevice is set before btnLineAdd, which opens
                                                       ' the device picker.
                                                       PickDevice(Monitor)
                                                       f.btnLineAdd.PerformClick()
                                                       ' Value type 2 of Monitor is its 5.02 reading, which
                                                       ' is checked after polling.
                                                       f.cboxValType.SelectedIndex = 2
                                                       ' Selected again, the line keeps its value type.
                                                       f.lstLines.Items(0).Selected = False
                                                       f.lstLines.Items(0).Selected = True
                                                       f.OK_Button.PerformClick()
                                                   End Sub)
                            page.cmbLines.PerformClick()
                            OnShow(Of frmLabelEdit)(Sub(f)
                                                        f.btnAdd.PerformClick()
                                                        PickDevice(TAux)
                                                        ' Double-clicking the new label opens the picker set
                                                        ' just before it, binding the label to TAux.
                                                        DoubleClick(f.lstLabels)
                                                        f.OK_Button.PerformClick()
                                                    End Sub)
                            page.cmbLabels.PerformClick()
                            OnShow(Of frmBarEdit)(Sub(f)
                                                      f.btnAdd.PerformClick()
                                                      f.lstBar.Items(0).Selected = True
                                                      PickDevice(TRoot)
                                                      ' The bar is bound the same way, to TRoot.
                                                      DoubleClick(f.lstBar)
                                                      f.OK_Button.PerformClick()
                                                  End Sub)
                            page.cmbBars.PerformClick()
                        End Sub)
                 ' Polling writes its results file next to the project file.
                 Polling.Start(Path.GetDirectoryName(file))
                 Try
                     ' The label must show TAux's −7.5, and the bar must show TRoot's 21.5.
                     Assert.True(UI.WaitFor(Function() page.cChart.Labels(0).Text.Replace(",", ".") = "newLab : -7.5 V" AndAlso
                                                       page.cChart.Charts(1).Series(0).Values.SequenceEqual({21.5}), 10))
                 Finally
                     Polling.Stop()
                 End Try
                 UI.Run(Sub()
                            Dim line As LineSeries = page.cChart.Charts(0).Series(0)
                            Assert.Equal("Монитор0," & Monitor & ",2", line.Name)
                            Assert.Equal(5.02, line.Values.Last())
                            ' The line's last point was added during polling, within the last five
                            ' seconds.
                            Assert.InRange(Date.FromOADate(line.XValues.Last()), Now.AddSeconds(-5), Now)
                            Using bmp As New Bitmap(page.cChart.Width, page.cChart.Height)
                                ' The chart is drawn into a bitmap, so the pixel check does not
                                ' depend on the window on screen.
                                page.cChart.DrawToBitmap(bmp, New Rectangle(Point.Empty, bmp.Size))
                                Assert.Equal(Color.CornflowerBlue.ToArgb(), bmp.GetPixel(bmp.Width - 20, bmp.Height - 30).ToArgb())
                            End Using
                            was = Snap()
                            SaveAs(file)
                            ' New, then Open of the saved file, must give back the same snapshot,
                            ' bindings included.
                            Forms.mdiMain.tsbNew.PerformClick()
                            Open(file)
                            Assert.Equal(was, Snap())
                        End Sub)
             End Sub)
    End Sub

    <Fact>
    Public Sub LabelFontWaitsForASelectedLabel()
        Dim enabled As Boolean = True
        Keep(Sub()
                 UI.Run(Sub()
                            ' The handler is registered before the click below opens the editor,
                            ' so the button is read with no label selected.
                            OnShow(Of frmLabelEdit)(Sub(f)
                                                        enabled = f.btnFont.Enabled
                                                        f.OK_Button.PerformClick()
                                                    End Sub)
                            Forms.frmPageAddMenu.PageAdd("Цех").cmbLabels.PerformClick()
                        End Sub)
             End Sub)
        Assert.False(enabled)
    End Sub

    ''' <summary>Commas typed into a label's name, caption and unit leave its other fields in place.</summary>
    <Fact>
    Public Sub LabelTextWithCommasKeepsTheLabelsDataItem()
        Dim shown As String = ""
        Keep(Sub()
                 UI.Run(Sub()
                            Dim page As frmPage = Forms.frmPageAddMenu.PageAdd("Цех")
                            OnShow(Of frmLabelEdit)(Sub(f)
                                                        f.btnAdd.PerformClick()
                                                        PickDevice(TAux)
                                                        DoubleClick(f.lstLabels)
                                                        ' The label is renamed with a comma in the name.
                                                        Raise(f.lstLabels, "OnAfterLabelEdit", New LabelEditEventArgs(0, "Улица, север"))
                                                        f.txtTextBefore.Text = "t, x"
                                                        ' Validated is raised so each text is taken in as if
                                                        ' focus had left the box.
                                                        Raise(f.txtTextBefore, "OnValidated", EventArgs.Empty)
                                                        f.txtTextAfter.Text = "°C, y"
                                                        Raise(f.txtTextAfter, "OnValidated", EventArgs.Empty)
                                                        f.OK_Button.PerformClick()
                                                    End Sub)
                            page.cmbLabels.PerformClick()
                            OnShow(Of frmLabelEdit)(Sub(f)
                                                        Dim item As ListViewItem = f.lstLabels.Items(0)
                                                        item.Selected = True
                                                        ' The label's data item is read back: SubItems(2),
                                                        ' the decimals and the value type.
                                                        shown = item.SubItems(2).Text & " " & f.nudAfterPoint.Value & " " & f.cboxValType.SelectedIndex
                                                        f.OK_Button.PerformClick()
                                                    End Sub)
                            page.cmbLabels.PerformClick()
                        End Sub)
             End Sub)
        ' The row still names TAux, with 1 decimal and value type 0, unchanged by the commas.
        Assert.Equal(TAux & " 1 0", shown)
    End Sub

    <Fact>
    Public Sub BarNameWithACommaKeepsTheBarsDataItem()
        Dim shown As String = ""
        Keep(Sub()
                 UI.Run(Sub()
                            Dim page As frmPage = Forms.frmPageAddMenu.PageAdd("Цех")
                            OnShow(Of frmBarEdit)(Sub(f)
                                                      f.btnAdd.PerformClick()
                                                      f.lstBar.Items(0).Selected = True
                                                      ' The bar is renamed with a comma before any device
                                                      ' is bound.
                                                      Raise(f.lstBar, "OnAfterLabelEdit", New LabelEditEventArgs(0, "Улица, север"))
                                                      f.OK_Button.PerformClick()
                                                  End Sub)
                            page.cmbBars.PerformClick()
                            OnShow(Of frmBarEdit)(Sub(f)
                                                      shown = f.lstBar.Items(0).SubItems(1).Text
                                                      f.OK_Button.PerformClick()
                                                  End Sub)
                            page.cmbBars.PerformClick()
                        End Sub)
             End Sub)
        ' "Empty" shows the comma in the name did not spill into the data item column.
        Assert.Equal("Empty", shown)
    End Sub

    <Fact>
    Public Sub OpenFallsBackToTheV11Layout()
        Dim file As String = PrjFile(), was As String = ""
        Keep(Sub()
                 UI.Run(Sub()
                            Forms.frmResult.tstbtFill.PerformClick()
                            was = Snap()
                            ' The v1.1 nodes are the program's NodeInfo records, filled from what SaveProject collects.
                            SaveProject(file)
                            ' Reflection reaches ProjectSaveLoad's private static fields and its
                            ' private nested NodeInfo type.
                            Dim m As Type = GetType(ProjectSaveLoad), f As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static
                            Dim nodesF As Array = m.GetField("NodeArrayF", f).GetValue(Nothing), info As Type = m.GetNestedType("NodeInfo", BindingFlags.NonPublic)
                            Dim nodes As Array = Array.CreateInstance(info, nodesF.Length)
                            For i As Integer = 0 To nodes.Length - 1
                                ' Activator.CreateInstance returns a boxed NodeInfo, and
                                ' FieldInfo.SetValue writes into that box, so the copied fields
                                ' stay when the box is stored in the array.
                                Dim n As ValueType = Activator.CreateInstance(info)
                                For Each fi As FieldInfo In info.GetFields()
                                    ' Each field is copied by name from the matching element of
                                    ' NodeArrayF.
                                    fi.SetValue(n, nodesF.GetValue(i).GetType().GetField(fi.Name).GetValue(nodesF.GetValue(i)))
                                Next
                                nodes.SetValue(n, i)
                            Next
                            Dim list As Array = m.GetField("ListArray", f).GetValue(Nothing)
                            ' The file is deleted first because Binary mode does not truncate an
                            ' existing file, so no bytes of the saved project can trail the new
                            ' records.
                            IO.File.Delete(file)
                            FileOpen(1, file, OpenMode.Binary)
                            ' ArrayIsDynamic True writes each array's bounds ahead of its
                            ' elements.
                            FilePut(1, nodes, , True)
                            FilePut(1, list, , True)
                            FilePut(1, ProjSett)
                            FilePut(1, ProjSett11)
                            FileClose(1)
                            Dim shown As Integer = UI.Messages.Count
                            Open(file)
                            ' Exactly one error, from the first layout, comes before the fallback
                            ' opens the file.
                            Assert.Equal({"Ошибка: OK"}, UI.Messages.Skip(shown))
                            Assert.Equal(was, Snap())
                        End Sub)
             End Sub)
    End Sub

    <Fact>
    Public Sub OpenWithTheCheckMarksDevicesMissingFromTheNetworkRed()
        Dim file As String = PrjFile()
        Keep(Sub()
                 ' Saved while the whole network is present.
                 UI.Run(Sub() SaveProject(file))
                 Use(Without(TMain))
                 Try
                     UI.Run(Sub()
                                ' Opening checks the network, which now lacks TMain.
                                Open(file)
                                Assert.Equal(Color.Red, Node(TMain).BackColor)
                                Assert.False(Dev(TMain).online)
                                ' Devices still on the network stay white.
                                Assert.Equal(Color.White, Node(TAux).BackColor)
                            End Sub)
                 Finally
                     Use(Nothing)
                 End Try
             End Sub)
    End Sub

    ''' <summary>Autostart polls the project that the start opens: its settings name the results file.</summary>
    <Fact>
    Public Sub AutoloadOpensTheChosenProjectAndAutostartPollsItAtStart()
        Dim file As String = PrjFile(), s As TelroFen.My.MySettings = TelroFen.My.MySettings.Default
        ' The results file sits in the project's own folder, so its appearance shows that the
        ' autostarted polling ran.
        Dim results As String = Path.Combine(Path.GetDirectoryName(file), "results.txt")
        Keep(Sub()
                 UI.Run(Sub()
                            Forms.frmPageAddMenu.PageAdd("Цех")
                            ProjSett.ReadInterval = 1
                            ProjSett.OutFileName = results
                            SaveProject(file)
                        End Sub)
                 s.stAutoloadProject = True
                 s.stFileToLoad = file
                 ' These settings turn on autoload of the chosen file and running at startup.
                 s.stRunAtStartUp = True
                 Try
                     ' Restart starts the program again so these settings take effect at start.
                     ProgramFixture.Restart()
                     Assert.True(UI.WaitFor(Function() IO.File.Exists(results), 10))
                     Polling.Stop()
                     UI.Run(Sub()
                                Assert.Equal(file, Forms.mdiMain.Text)
                                Assert.Equal("Цех", Pages().Single().Name)
                                ' Four nodes under the root, as saved.
                                Assert.Equal(4, Forms.frmTopTree.trvTop.Nodes(0).Nodes.Count)
                            End Sub)
                     ' Without a file the start only alerts.
                     s.stFileToLoad = ""
                     s.stRunAtStartUp = False
                     ProgramFixture.Restart()
                     Assert.EndsWith("не выбран файл проекта", LastAlert())
                 Finally
                     ' The settings are reset even on failure, so later restarts neither autoload
                     ' nor run at startup.
                     s.stAutoloadProject = False
                     s.stRunAtStartUp = False
                     Polling.Stop()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub PagesSwitchFromTheComboTheirToolbarShowsAndHidesAndTheyClose()
        Keep(Sub()
                 UI.Run(Sub()
                            Dim m As mdiMain = Forms.mdiMain
                            Dim a As frmPage = Forms.frmPageAddMenu.PageAdd("А"), b As frmPage = Forms.frmPageAddMenu.PageAdd("Б")
                            ' A second page of a name already listed, in any case, is refused.
                            Dim shown As Integer = UI.Messages.Count
                            m.tsbPageAdd.PerformClick()
                            Forms.frmPageAddMenu.txtPageName.Text = "а"
                            Forms.frmPageAddMenu.OK_Button.PerformClick()
                            Assert.Equal(shown + 1, UI.Messages.Count)
                            ' Cancel closes the dialog that the refusal left open.
                            Forms.frmPageAddMenu.Cancel_Button.PerformClick()
                            Assert.Equal({a, b}, Pages())
                            ' Selecting a, b, then a again shows that each selection makes that
                            ' page the active child and its chart the toolbar's target.
                            For Each p As frmPage In {a, b, a}
                                m.tscboxPages.SelectedItem = p
                                Assert.Same(p, m.ActiveMdiChild)
                                Assert.Same(p.cChart, m.ctcMain.ChartControl)
                            Next
                            ' The toolbar's visibility is read first rather than assumed, and two
                            ' presses must bring it back.
                            Dim toolbar As Boolean = m.ctcMain.Visible
                            m.tsbChartEdit.PerformClick()
                            Assert.NotEqual(toolbar, m.ctcMain.Visible)
                            m.tsbChartEdit.PerformClick()
                            Assert.Equal(toolbar, m.ctcMain.Visible)
                            ' The page selected in the combo closes first, then the last one.
                            a.Close()
                            Assert.Equal({b}, Pages())
                            b.Close()
                            Assert.Empty(Pages())
                        End Sub)
             End Sub)
    End Sub
End Class
