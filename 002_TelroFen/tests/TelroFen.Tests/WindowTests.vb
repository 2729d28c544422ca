''' <summary>
''' Tests that drive the program's main window, its child windows and its Help menu by clicking menu
''' items and buttons, all on the shared UI thread through UI.Run and UI.Eval. xUnit runs tests of
''' one named collection one after another, so these tests never touch the shared default form
''' instances at the same time. Each test puts back the windows and settings it changed, so the next
''' test starts from the same layout.
''' </summary>
<Collection("Program")>
Public Class WindowTests
    <Fact>
    Public Sub ViewMenuAndToolbarShowAndHideTheWindows()
        UI.Run(Sub()
                   Dim m = Forms.mdiMain
                   For Each w In {(m.mnuViewTop, m.tsbTree, CType(Forms.frmTopTree, Form)), (m.mnuResultTable, m.tsbResult, Forms.frmResult), (m.mnuViewErrors, m.tsbAlerts, Forms.frmAlerts)}
                       Dim shown = w.Item3.Visible
                       ' Clicking the menu item flips the window's visibility, and clicking the
                       ' toolbar button flips it back, so each window ends as it began.
                       w.Item1.PerformClick()
                       Assert.NotEqual(shown, w.Item3.Visible)
                       w.Item2.PerformClick()
                       Assert.Equal(shown, w.Item3.Visible)
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub ExitSavesTheLayoutAndTheNextStartRestoresIt()
        ' The visibility of frmResult is read first so that the Finally block can restore it for
        ' later tests.
        Dim s = TelroFen.My.MySettings.Default, shown = UI.Eval(Function() Forms.frmResult.Visible)
        UI.Run(Sub()
                   Forms.frmResult.Visible = True
                   Forms.frmResult.Location = New Point(30, 40)
                   Forms.frmResult.Size = New Size(400, 300)
                   Forms.frmResult.clmName.Width = 77
                   Forms.mdiMain.Size = New Size(900, 700)
                   Process.GetCurrentProcess().PriorityClass = ProcessPriorityClass.BelowNormal
                   Forms.mdiMain.mnuFileExit.PerformClick()
               End Sub)
        ' Exit must have closed the main window; its saved location is already in the settings
        ' before any restart.
        Assert.True(UI.Eval(Function() Application.OpenForms.OfType(Of mdiMain)().Count = 0))
        Assert.Equal(New Point(30, 40), s.frmResultLocation)
        ' Priority is reset here, so BelowNormal after the restart can only come from the saved
        ' settings.
        Process.GetCurrentProcess().PriorityClass = ProcessPriorityClass.Normal
        ' Restart creates new default form instances, so the checks below see what the start
        ' loaded, not the old forms.
        UI.Restart()
        UI.Run(Sub() Forms.mdiMain.Show())
        Try
            UI.Run(Sub()
                       Assert.True(Forms.frmResult.Visible)
                       Assert.Equal(New Point(30, 40), Forms.frmResult.Location)
                       Assert.Equal(New Size(400, 300), Forms.frmResult.Size)
                       Assert.Equal(77, Forms.frmResult.clmName.Width)
                       Assert.Equal(New Size(900, 700), Forms.mdiMain.Size)
                   End Sub)
            Assert.Equal(ProcessPriorityClass.BelowNormal, Process.GetCurrentProcess().PriorityClass)
        Finally
            Process.GetCurrentProcess().PriorityClass = ProcessPriorityClass.Normal
            UI.Run(Sub() Forms.frmResult.Visible = shown)
        End Try
    End Sub

    <Fact>
    Public Sub WithNoSavedLayoutTheStartKeepsTheWindowsAsTheyAre()
        Dim s = TelroFen.My.MySettings.Default, size = s.mdiMainSize, location = s.frmResultLocation
        UI.Run(Sub()
                   ' An empty main size marks that no layout was saved. The location is moved by
                   ' 5,5 so the assertion fails if LoadProgState applies it anyway.
                   s.mdiMainSize = Drawing.Size.Empty
                   s.frmResultLocation = Forms.frmResult.Location + New Size(5, 5)
                   LoadProgState()
                   Assert.NotEqual(s.frmResultLocation, Forms.frmResult.Location)
               End Sub)
        s.mdiMainSize = size
        s.frmResultLocation = location
    End Sub
End Class

<Collection("Program")>
Public Class HelpTests
    <Fact>
    Public Sub AboutShowsNameVersionAndDescription()
        UI.Run(Sub()
                   Forms.mdiMain.mnuHelpAbout.PerformClick()
                   Dim a = Forms.AboutBox
                   Assert.Equal("About TelroFen", a.Text)
                   Assert.Equal("TelroFen", a.LabelProductName.Text)
                   Assert.Equal("Version " & GetType(mdiMain).Assembly.GetName().Version.ToString, a.LabelVersion.Text)
                   Assert.StartsWith("Данный программный продукт предназначен", a.TextBoxDescription.Text)
                   a.OKButton.PerformClick()
                   Assert.False(a.Visible)
               End Sub)
    End Sub

    ''' <summary>Mono's Help hands the file to the viewer that MONO_HELP_VIEWER names; this one writes down what it got.</summary>
    <Fact>
    Public Sub ContentsOpensTheHelpFileFromTheProgramFolder()
        Dim viewer = IO.Path.GetTempFileName()
        ' The temporary file becomes a shell script that writes its first argument into a file
        ' with the same name plus ".out".
        IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > " & viewer & ".out" & vbLf)
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Try
            UI.Run(Sub() Forms.mdiMain.mnuHelpCont.PerformClick())
            ' The viewer runs in its own process, so the test polls for up to ten seconds, and
            ' WaitFor returns False on timeout.
            Assert.True(UI.WaitFor(Function() IO.File.Exists(viewer & ".out"), 10))
            ' Trim removes the newline that echo appends.
            Assert.Equal(Application.StartupPath & "/TelroFen.chm", IO.File.ReadAllText(viewer & ".out").Trim())
        Finally
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Nothing)
            IO.File.Delete(viewer)
            IO.File.Delete(viewer & ".out")
        End Try
    End Sub
End Class
