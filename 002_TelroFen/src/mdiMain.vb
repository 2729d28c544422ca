' Acts as the main MDI window and routes menu and toolbar clicks to module-level routines for
' project files, device search, network refresh, engine start and stop, FTP, and the visibility of
' child windows. A timer tick moves queued alerts from the shared AlertArray into the alert module
' under a lock. It then starts result processing when CanRead is set. Saving depends on the shared
' ProjectFilename: while it is empty, the Save As dialog is shown, and that dialog's FileOk
' handler stores the name and writes the file. Closing clears the Swich flag and stops the timer
' before program state is saved.
Option Compare Text
Option Explicit On
Option Strict On

Imports System.Threading

Public Class mdiMain

#Region "события"


    ''' <summary>
    ''' Re-activates each property form that is visible whenever the main window gains focus, so
    ''' floating property windows are brought forward instead of staying behind it. The order
    ''' matters: the last visible form in the list is activated last and ends up on top, so
    ''' PropSettings wins when several are open.
    ''' </summary>
    Private Sub mdiMain_Activated(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles Me.Activated
        If PropBranch.Visible = True Then PropBranch.Activate()
        If Prop2405.Visible = True Then Prop2405.Activate()
        If Prop2438.Visible = True Then Prop2438.Activate()
        If PropCoup.Visible = True Then PropCoup.Activate()
        If PropOthers.Visible = True Then PropOthers.Activate()
        If PropTMP.Visible = True Then PropTMP.Activate()
        If PropPsih.Visible = True Then PropPsih.Activate()
        If Prop2450.Visible = True Then Prop2450.Activate()
        If PropIntegral.Visible = True Then PropIntegral.Activate()
        If PropSettings.Visible = True Then PropSettings.Activate()
    End Sub

    Private Sub mdiMain_FormClosing(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                    Handles Me.FormClosing
        ' Closing is never cancelled here; when the engine is running, the flag is cleared and the
        ' timer disabled first, so no further tick can call ResultStart while SaveProgState runs.
        e.Cancel = False
        'полное выключение программы
        If Swich Then
            Swich = False
            tmrListingEngine.Enabled = False
        End If
        SaveProgState()
    End Sub

    Private Sub mdiMain_Load(ByVal sender As Object, _
                             ByVal e As System.EventArgs) Handles Me.Load
        ' All child-window setup is delegated to InitForms, so the child forms exist only after
        ' Load has run.
        InitForms()
    End Sub

    Private Sub mnuViewTop_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles mnuViewTop.Click
        TreeShowHide()
    End Sub

    Private Sub tsbSearch_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles tsbSearch.Click
        FindNew()
    End Sub

    Private Sub mnuViewErrors_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles mnuViewErrors.Click
        AlertsShowHide()
    End Sub

    Private Sub tstAlertLight_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles sstAlertLight.Click
        ' Clicking the alert indicator greys it out as an acknowledgement; this handler does
        ' nothing else with the alerts themselves.
        sstAlertLight.ForeColor = Color.Gray
    End Sub

    Private Sub tsbStart_Click(ByVal sender As Object,
                               ByVal e As System.EventArgs) Handles tsbStart.Click
        SwichOn()
    End Sub

    Private Sub tmrListingEngine_Tick(ByVal sender As Object,
                                      ByVal e As System.EventArgs) Handles tmrListingEngine.Tick
        ' Holding the lock on AlertArray makes the copy-then-clear a single step for any code that
        ' locks the same object, so an alert appended between the loop and Clear cannot be dropped
        ' unseen. For example, with two queued entries both go to AlertAdd with both flags False,
        ' and the list is left empty.
        Monitor.Enter(AlertArray)
        For i = 0 To AlertArray.Count - 1 Step 1
            AlertsMod.AlertAdd(AlertArray.Item(i).ToString, False, False)
        Next i
        AlertArray.Clear()
        Monitor.Exit(AlertArray)
        ' Result processing runs on the UI thread, only after the alerts are drained, and only
        ' while CanRead is True.
        If CanRead = True Then ResultStart()
    End Sub

    Private Sub tsbStop_Click(ByVal sender As Object,
                              ByVal e As System.EventArgs) Handles tsbStop.Click
        ' The status text is set before SwichOff, so it reads stopped even while the shutdown work
        ' is still running.
        sstEngineStatus.Text = "Остановлен"
        SwichOff()
    End Sub

    Private Sub mnuSettProg_Click(ByVal sender As System.Object,
                                  ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuFileSave_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles mnuFileSave.Click
        SaveProj()
    End Sub

    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        OpenProj()
    End Sub

    Private Sub tsbRefresh_Click(ByVal sender As Object,
                                 ByVal e As System.EventArgs) Handles tsbRefresh.Click
        ' A full refresh through TotalNew discards the current project and its node settings, so
        ' confirmation is asked only when the tree already has nodes; Button2 makes Cancel the
        ' default, so pressing Enter keeps the project. With an empty tree there is nothing to
        ' lose and TotalNew runs at once.
        If varFrmTopTree.trvTop.Nodes.Count > 0 Then
            Dim Enter As DialogResult
            Enter = MessageBox.Show("Сейчас будет выполнено полное обновление проэкта. Вся информация о текущем проэкте вместе с настройками узлов будет потерянна.(для поиска новых устройств воспользуйтесь функцией поиска новых устройств.)Продолжить?", _
                                    "Удалить?", _
                                    MessageBoxButtons.OKCancel, _
                                    MessageBoxIcon.Exclamation, _
                                    MessageBoxDefaultButton.Button2)
            If Enter = Windows.Forms.DialogResult.OK Then
                TotalNew()
            End If
        Else : TotalNew()
        End If


    End Sub

    Private Sub mnuNetRefresh_Click(ByVal sender As System.Object,
                                    ByVal e As System.EventArgs) Handles mnuNetRefresh.Click
        ' Follows the same confirmation rule as the toolbar refresh button: prompt only when the
        ' tree has nodes, with Cancel as the default.
        If varFrmTopTree.trvTop.Nodes.Count > 0 Then
            Dim Enter As DialogResult
            Enter = MessageBox.Show("Сейчас будет выполнено полное обновление проэкта. Вся информация о текущем проэкте вместе с настройками узлов будет потерянна.(для поиска новых устройств воспользуйтесь функцией поиска новых устройств.)Продолжить?", _
                                    "Удалить?", _
                                    MessageBoxButtons.OKCancel, _
                                    MessageBoxIcon.Exclamation, _
                                    MessageBoxDefaultButton.Button2)
            If Enter = Windows.Forms.DialogResult.OK Then
                TotalNew()
            End If
        Else : TotalNew()
        End If

    End Sub

    Private Sub mnuNetAddDev_Click(ByVal sender As System.Object,
                                   ByVal e As System.EventArgs) Handles mnuNetAddDev.Click
        FindNew()
    End Sub

    Private Sub OpenFileDialog_FileOk(ByVal sender As System.Object,
                                      ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog.FileOk
        ' The project is loaded only after the user confirms a file in the dialog; cancelling the
        ' dialog never reaches OpenFileF.
        OpenFileF(OpenFileDialog.FileName, True)
    End Sub

    Private Sub SaveFileDialog_FileOk(ByVal sender As System.Object,
                                      ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog.FileOk
        ' The chosen path is stored before writing, so later saves through SaveProj go straight to
        ' this file without asking again; the path is also shown as the window title.
        ProjectFilename = SaveFileDialog.FileName
        SaveProject(SaveFileDialog.FileName)
        Me.Text = SaveFileDialog.FileName
    End Sub

    Private Sub mnuCheckOnline_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles mnuCheckOnline.Click
        CheckAllExist()
    End Sub

    Private Sub mnuDeleteOffLine_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) Handles mnuDeleteOffLine.Click
        Dim Enter As DialogResult
        ' Removal of offline devices also removes their settings, so it is gated behind an
        ' OK/Cancel prompt whose default is Cancel.
        Enter = MessageBox.Show("Сейчас отключенные устройства(помеченные красным) будут удаленны со всеми своими настройками... продолжтиь?", _
                                 "Удалить?", _
                                 MessageBoxButtons.OKCancel, _
                                 MessageBoxIcon.Exclamation, _
                                 MessageBoxDefaultButton.Button2)
        If Enter = Windows.Forms.DialogResult.OK Then
            RemoveOffLine()
        End If
    End Sub

    Private Sub tsbNew_Click_1(ByVal sender As System.Object,
                               ByVal e As System.EventArgs) Handles tsbNew.Click
        DispProj()
    End Sub

    Private Sub mnuResultTable_Click(ByVal sender As System.Object,
                                     ByVal e As System.EventArgs) Handles mnuResultTable.Click
        ResultsShowHide()
    End Sub

    Private Sub mnuFileSaveAs_Click(ByVal sender As System.Object,
                                    ByVal e As System.EventArgs) Handles mnuFileSaveAs.Click
        SaveAs()
    End Sub

    Private Sub SaveAs()
        ' Only configures and shows the dialog; the actual write happens in SaveFileDialog_FileOk.
        ' If the user cancels, FileOk does not fire and ProjectFilename stays unchanged.
        SaveFileDialog.Filter = "Файлы проэкта(*.prj)|*.prj"
        SaveFileDialog.InitialDirectory = "c:/"
        SaveFileDialog.AddExtension = True
        SaveFileDialog.DefaultExt = "*.prj"
        SaveFileDialog.ShowDialog()
    End Sub

    Private Sub tsbOpen_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles tsbOpen.Click
        OpenProj()
    End Sub

    Private Sub SaveProj()
        ' An empty ProjectFilename means the project has never been saved. For example, the first
        ' save of a new project opens the dialog, and the next save writes silently to the same
        ' path.
        If ProjectFilename = "" Then
            SaveAs()
        Else
            SaveProject(ProjectFilename)
        End If
    End Sub

    Private Sub OpenProj()
        ' As with saving, loading happens in OpenFileDialog_FileOk, not here; this method only
        ' sets the filter and start folder and shows the dialog.
        OpenFileDialog.Filter = "Файлы проэкта(*.prj)|*.prj"
        OpenFileDialog.InitialDirectory = "c:/"
        OpenFileDialog.ShowDialog()
    End Sub

    Private Sub tsbSave_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles tsbSave.Click
        SaveProj()
    End Sub


    Private Sub mnuSett_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles mnuSett.Click
        PropSettings.Show()
    End Sub

    Private Sub tsbTree_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles tsbTree.Click
        TreeShowHide()
    End Sub

    Private Sub TreeShowHide()
        ' The window state is reset to Normal before hiding, so the tree does not reappear
        ' minimized or maximized. On show, every node is expanded so the whole device hierarchy is
        ' visible at once.
        If frmTopTree.Visible = True Then
            frmTopTree.WindowState = FormWindowState.Normal
            frmTopTree.Visible = False
        Else
            frmTopTree.Visible = True
            frmTopTree.trvTop.ExpandAll()
        End If
    End Sub


    Private Sub ResultsShowHide()
        ' Toggles the result window; no data is refreshed when it is shown.
        If frmResult.Visible = True Then
            frmResult.Visible = False
        Else : frmResult.Visible = True
        End If
    End Sub

    Private Sub tsbResult_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles tsbResult.Click
        ResultsShowHide()
    End Sub

    Private Sub AlertsShowHide()
        ' Toggles the alerts window; queued alerts are still drained by the timer while it is
        ' hidden.
        If frmAlerts.Visible = True Then
            frmAlerts.Visible = False
        Else : frmAlerts.Visible = True
        End If
    End Sub

    Private Sub tsbAlerts_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles tsbAlerts.Click
        AlertsShowHide()
    End Sub

    Private Sub tsbSettings_Click(ByVal sender As System.Object,
                                  ByVal e As System.EventArgs) Handles tsbSettings.Click
        PropSettings.Show()
    End Sub


    Private Sub mnuFileExit_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub

    Private Sub mnuFileNew_Click(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs) Handles mnuFileNew.Click
        DispProj()
    End Sub

    Private Sub mnuHelpCont_Click(ByVal sender As System.Object,
                                  ByVal e As System.EventArgs) Handles mnuHelpCont.Click
        ' The help file is looked up next to the executable, through Application.StartupPath.
        Help.ShowHelp(Me, Application.StartupPath & "\TelroFen.chm")
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object,
                                   ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        ' The box is shown first and its description is filled in afterwards, so the text is
        ' replaced on every open.
        AboutBox.Show()
        AboutBox.TextBoxDescription.Text = "Данный программный продукт предназначен для " & _
        "работы с устройствами сети MicroLan. " & _
        "Хочу выразить ОГРОМНУЮ благодарность научно-исследовательской группе Северного Механического Комбината " & _
        "за предоставленные технические средства. Спасибо вам, товарищи."

    End Sub

    Private Sub tsbGraphs_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles tsbGraphs.Click
        ' Each click creates a new LogGraphs instance, so several graph windows can be open at the
        ' same time.
        Dim graphlog As New LogGraphs
        graphlog.Show()
    End Sub


    Private Sub tsbFtpStart_Click(ByVal sender As System.Object,
                                  ByVal e As System.EventArgs) Handles tsbFtpStart.Click
        FTPstart()
    End Sub

    Private Sub tsbFtpStop_Click(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs) Handles tsbFtpStop.Click
        FTPstop()
    End Sub

    Private Sub tsbPageAdd_Click(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs) Handles tsbPageAdd.Click
        ' Focus moves to the name box so the user can type a page name right away.
        frmPageAddMenu.Show()
        frmPageAddMenu.txtPageName.Focus()
    End Sub

    Private Sub tscboxPages_SelectedIndexChanged(ByVal sender As System.Object,
                                                 ByVal e As System.EventArgs) Handles tscboxPages.SelectedIndexChanged
        ' The combo holds frmPage instances, and choosing one brings that page window to the
        ' front.
        CType(tscboxPages.SelectedItem, frmPage).Activate()
    End Sub

    Private Sub tsbChartEdit_Click(ByVal sender As System.Object,
                                   ByVal e As System.EventArgs) Handles tsbChartEdit.Click
        ' Toggles ctcMain between shown and hidden on each click.
        If ctcMain.Visible = False Then
            ctcMain.Visible = True
        Else : ctcMain.Visible = False
        End If
    End Sub

#End Region

End Class
