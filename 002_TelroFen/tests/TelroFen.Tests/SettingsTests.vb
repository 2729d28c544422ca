Imports System.IO

''' <summary>
''' Drives the program's settings dialog from its toolbar button and its menu item, and checks that
''' the global ProjSett, ProjSett11 and My.Settings values change only when the dialog accepts its
''' input. All UI work goes through UI.Run or UI.Eval on the UI thread, and assertions on the
''' globals run after those calls return. The Program collection shares one running program with
''' other test classes, so each test saves what it changes and restores it in Finally. Before each
''' button that opens a file or folder picker, Dialogs.AcceptNext is called so that the picker
''' returns the path set on it.
''' </summary>
<Collection("Program")>
Public Class SettingsTests
    <Fact>
    Public Sub SettingsWindowShowsTheSettingsAndOkWritesThemBack()
        ' Values are read before the dialog opens so Finally can put them back; autoload is read
        ' here so the test can set its opposite.
        Dim sett = ProjSett, sett11 = ProjSett11, autoload = TelroFen.My.MySettings.Default.stAutoloadProject
        Dim dir = Polling.TempDir(), wav = dir & "/a.wav"
        ' Creates the file that the sound picker will hand back, so the chosen path exists.
        File.WriteAllText(wav, "")
        Try
            UI.Run(Sub()
                       ProjSett.Retry = 7
                       Forms.mdiMain.tsbSettings.PerformClick()
                       Dim p = Forms.PropSettings
                       Assert.Equal("7", p.txtNetRetry.Text)
                       p.txtNetRetry.Text = "4"
                       p.OutFileDialog.FileName = dir & "/out.txt"
                       ' AcceptNext is called before the click that shows the file dialog, because
                       ' that dialog is shown during PerformClick.
                       Dialogs.AcceptNext()
                       p.btnNetOutFileSelect.PerformClick()
                       p.tabSettings.SelectedTab = p.tpgAlerts
                       p.OpenFileDialog.FileName = wav
                       Dialogs.AcceptNext()
                       p.btnSoundFile.PerformClick()
                       p.tabSettings.SelectedTab = p.tpgLog
                       p.FolderSelect.SelectedPath = dir
                       Dialogs.AcceptNext()
                       p.btnLogFolder.PerformClick()
                       p.tabSettings.SelectedTab = p.tpgProgramm
                       p.cbxPrgAutoload.Checked = Not autoload
                       ' The assertion after the dialog closes expects index 4 of the priority
                       ' list to set the process to BelowNormal.
                       p.cboxPriority.SelectedIndex = 4
                       p.tabSettings.SelectedTab = p.tpgFTP
                       p.txtFtpAdress.Text = "127.0.0.1"
                       p.OK_Button.PerformClick()
                       Assert.False(p.Visible)
                   End Sub)
            Assert.Equal(4, ProjSett.Retry)
            Assert.Equal(dir & "/out.txt", ProjSett.OutFileName)
            Assert.Equal(wav, ProjSett11.AlertSoundFile)
            Assert.Equal(dir, ProjSett11.LogFolder)
            Assert.Equal("127.0.0.1", ProjSett11.FTPServerAddres)
            Assert.Equal(Not autoload, TelroFen.My.MySettings.Default.stAutoloadProject)
            Assert.Equal(ProcessPriorityClass.BelowNormal, Process.GetCurrentProcess().PriorityClass)
        Finally
            ' Priority belongs to the whole test process, so it is reset to Normal even when an
            ' assertion fails.
            Process.GetCurrentProcess().PriorityClass = ProcessPriorityClass.Normal
            TelroFen.My.MySettings.Default.stAutoloadProject = autoload
            ProjSett = sett
            ProjSett11 = sett11
        End Try
    End Sub

    <Fact>
    Public Sub ApplyTrimsTheAlertsToTheNewLengthKeepingTheNewest()
        Dim sett = ProjSett
        Try
            UI.Run(Sub()
                       AlertsMod.AlertAdd("старое")
                       AlertsMod.AlertAdd("новое")
                       Forms.mdiMain.mnuSett.PerformClick()
                       Forms.PropSettings.txtNetAlertLogLen.Text = "1"
                       ' Apply writes the settings but leaves the dialog open, as the Visible
                       ' check shows, unlike OK.
                       Forms.PropSettings.Apply_Button.PerformClick()
                       Assert.True(Forms.PropSettings.Visible)
                       Forms.PropSettings.Close()
                       ' A log length of 1 keeps only the last alert added; SubItems(1) holds the
                       ' alert text.
                       Assert.Equal({"новое"}, Forms.frmAlerts.lsvAlerts.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text))
                   End Sub)
        Finally
            ProjSett = sett
        End Try
    End Sub

    ''' <summary>A whole interval typed before a bad retry count is not written, nor once the fields after the bad one are checked as whole numbers.</summary>
    <Fact>
    Public Sub OkWritesNothingWhileANumberTypedIsNotWhole()
        ' boxes is the message count so far, so a later rise shows that the dialog refused input.
        Dim sett = ProjSett, boxes = UI.Messages.Count
        Dim p = UI.Eval(Function()
                            ProjSett.ReadInterval = 10
                            Forms.mdiMain.tsbSettings.PerformClick()
                            Return Forms.PropSettings
                        End Function)
        Dim at = UI.Eval(Function() {p.txtNetInterval, p.txtNetRetry, p.OK_Button}.Select(Function(c) c.PointToScreen(New Point(5, 5))).ToArray())
        ' Real mouse and key input moves the focus from field to field, so each field's validation
        ' runs as it would for a user; the interval is retyped as 3 and the retry count ends in x.
        Mouse("mousemove", at(0).X, at(0).Y, "click 1 key End BackSpace BackSpace 3 mousemove", at(1).X, at(1).Y,
              "click 1 key End BackSpace BackSpace x mousemove", at(2).X, at(2).Y, "click 1 sleep 0.5")
        Try
            Assert.True(UI.Eval(Function() p.Visible))
            ' ReadInterval still holds 10, so the whole interval typed before the bad retry count
            ' was not written.
            Assert.Equal(10, ProjSett.ReadInterval)
            Assert.True(UI.Messages.Count > boxes)
            UI.Run(Sub()
                       p.txtNetRetry.Text = "x"
                       ' ValidateChildren checks every field at once, including the ones after the
                       ' bad field that the mouse path never left.
                       p.ValidateChildren()
                       p.OK_Button.PerformClick()
                   End Sub)
            Assert.True(UI.Eval(Function() p.Visible))
            Assert.Equal(10, ProjSett.ReadInterval)
        Finally
            ' The dialog is closed in Finally, so it is not left open for later tests in the
            ' shared program.
            UI.Run(Sub() p.Close())
            ProjSett = sett
        End Try
    End Sub
End Class
