' Loads the current settings into a settings dialog, lets the user edit them, and writes them back
' through ApplySettings when Apply or OK is pressed. The values come from ProjSett, ProjSett11 and
' My.Settings. Integer boxes are checked in their Validating handlers by txtValid, which records
' failing boxes in invalidBoxes and keeps the shared valid flag up to date. ApplySettings and OK
' do nothing while that flag is False, and tpgValid uses it to hold the user on the tab being
' left. File pickers share one OpenFileDialog, whose Tag carries the button that opened it. The
' priority combo changes the running process's priority as soon as its selection changes, not when
' settings are applied.
Option Compare Text
Option Strict On
Public Class PropSettings

    ''' <summary>
    ''' False while any field in invalidBoxes holds text that failed txtValid. OK and ApplySettings
    ''' do nothing while it is False.
    ''' </summary>
    Private valid As Boolean
    ''' <summary>
    ''' Text boxes whose last check failed. The Contains check adds a box only once, and a box is
    ''' removed when it next passes, so valid becomes True again only when the list is empty.
    ''' </summary>
    Private invalidBoxes As New ArrayList
    ''' <summary>
    ''' The box most recently passed to txtValid, whether it passed or failed. tpgValid gives it
    ''' focus when a tab page is left; it stays Nothing until the first check.
    ''' </summary>
    Dim tmpTBox As TextBox

    ''' <summary>
    ''' Fills every control from the stored settings and writes nothing back, so closing with Cancel
    ''' leaves the settings as they were, except for process priority.
    ''' </summary>
    Private Sub PropSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'функция загрузки диалога sпроисходит в непосредственной близости к самому диалогу. 
        'Весть merge с диалогом лежит здесь
        Dim i As Integer
        ' Starts True because the controls are filled from stored values and invalidBoxes starts
        ' empty.
        valid = True

        'убрать вкладку DAQ так как функция не реализована что бы не портить первоначальное впечатление
        tpgDAQ.Dispose()

        'Вкладка сеть
        txtNetInterval.Text = ProjSett.ReadInterval.ToString
        txtNetRetry.Text = ProjSett.Retry.ToString
        lblNetOutFile.Text = ProjSett.OutFileName
        txtNetAlertLogLen.Text = ProjSett.AlertLogLen.ToString

        'Вкладка Программа
        cbxPrgMinAtStart.Checked = My.Settings.stMinimiseAtStartup
        cbxPrgAutoload.Checked = My.Settings.stAutoloadProject
        cbxPrgStartAfterLoad.Checked = My.Settings.stRunAtStartUp
        lblPrgProjectFile.Text = My.Settings.stFileToLoad

        Dim pp As System.Diagnostics.ProcessPriorityClass
        pp = System.Diagnostics.Process.GetCurrentProcess.PriorityClass
        ' Index order 0 to 5 runs from RealTime down to Idle and must match
        ' cboxPriority_SelectedIndexChanged. Setting SelectedIndex here raises that handler, which
        ' sets the priority to the class just read. A class not listed leaves the index unchanged.
        If pp = ProcessPriorityClass.RealTime Then
            cboxPriority.SelectedIndex = 0
        ElseIf pp = ProcessPriorityClass.High Then
            cboxPriority.SelectedIndex = 1
        ElseIf pp = ProcessPriorityClass.AboveNormal Then
            cboxPriority.SelectedIndex = 2
        ElseIf pp = ProcessPriorityClass.Normal Then
            cboxPriority.SelectedIndex = 3
        ElseIf pp = ProcessPriorityClass.BelowNormal Then
            cboxPriority.SelectedIndex = 4
        ElseIf pp = ProcessPriorityClass.Idle Then
            cboxPriority.SelectedIndex = 5
        End If

        'Вкладка сигнализация
        cbxAlAnyError.Checked = ProjSett11.AlertAnyErr
        cbxAlCrash.Checked = ProjSett11.AlertOnCrach
        cbxAlControlCrash.Checked = ProjSett11.AlertOnControlCrach
        lblAlFile.Text = ProjSett11.AlertSoundFile

        'вкладка Журнал
        cbxLogActive.Checked = ProjSett11.LogActive
        lblLogFolder.Text = ProjSett11.LogFolder
        txtLogDaysInLog.Text = ProjSett11.LogDaysInLog.ToString
        ' An opened project gives Nothing for an empty name (FileGet), and Mono's MaskedTextBox
        ' throws on Nothing.
        txtLogFileName.Text = ProjSett11.LogFileName & ""
        cbxLogDelete.Checked = ProjSett11.LogDeleteOldFiles
        txtLogDeleteDays.Text = ProjSett11.LogOlder.ToString
        txtLogInterval.Text = ProjSett11.LogInterval.ToString

        'вкладка FTP
        cbxFtpActive.Checked = ProjSett11.FTPActive
        txtFtpAdress.Text = ProjSett11.FTPServerAddres
        txtFtpLogin.Text = ProjSett11.FTPLogin
        txtFtpPassword.Text = ProjSett11.FTPPassword
        cbxFtpPutResults.Checked = ProjSett11.FTPtoPutResults
        txtFtpResultsFolder.Text = ProjSett11.FTPResultFolder
        txtFtpResultsInterval.Text = ProjSett11.FTPResultInterval.ToString
        cbxFtpPutLog.Checked = ProjSett11.FTPtoSincLog
        txtFtpLogFolder.Text = ProjSett11.FTPLogFolder
        txtFtpLogInterval.Text = ProjSett11.FTPLogInterval.ToString

        'DAQ FTP
        cbxDAQActive.Checked = ProjSett11.DAQActive
        txtDAQAdress.Text = ProjSett11.DAQServerName
        txtDAQLogin.Text = ProjSett11.DAQLogin
        txtDAQPassword.Text = ProjSett11.DAQPassword
        txtDAQPersist.Text = ProjSett11.DAQPersist.ToString
        txtDAQInterval.Text = ProjSett11.DAQInterval.ToString
        lblDAQProjFileName.Text = ProjSett11.DAQProjFileName
        ' Each stored page name becomes a combo item in array order; ApplySettings rebuilds
        ' DAQPages from these items in the same order.
        For i = 0 To ProjSett11.DAQPages.GetUpperBound(0)
            cboxDAQPages.Items.Add(ProjSett11.DAQPages(i))
        Next i
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' ApplySettings checks valid again, so the dialog closes only when the settings were
        ' actually applied.
        If valid Then
            ApplySettings()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Copies every control back into ProjSett, ProjSett11 and My.Settings. The integer conversions
    ''' rely on each box holding text that txtValid accepted, or the text loaded from settings.
    ''' </summary>
    Private Sub ApplySettings()
        'Этап 1 перенос данных на формы
        'при переносе данных не с формы а на форму носить некритичные данные не перетирая их в случае когда их форма
        'не содержит (ситуация правда не должна возникать)
        'Вкладка сеть
        If Not valid Then Exit Sub
        ProjSett.OutFileName = lblNetOutFile.Text
        ' Convert.ToInt32 parses the plain integer text that txtValid writes back into the box.
        ProjSett.ReadInterval = Convert.ToInt32(txtNetInterval.Text)
        ProjSett.Retry = Convert.ToInt32(txtNetRetry.Text)
        ProjSett.AlertLogLen = Convert.ToInt32(txtNetAlertLogLen.Text)
        'подрезка лога
        While (frmAlerts.lsvAlerts.Items.Count > ProjSett.AlertLogLen)
            frmAlerts.lsvAlerts.Items(frmAlerts.lsvAlerts.Items.Count - 1).Remove()
        End While

        'Вкладка Программа в сохраняемый проект не попадает
        My.Settings.stMinimiseAtStartup = cbxPrgMinAtStart.Checked
        My.Settings.stAutoloadProject = cbxPrgAutoload.Checked
        My.Settings.stRunAtStartUp = cbxPrgStartAfterLoad.Checked
        My.Settings.stFileToLoad = lblPrgProjectFile.Text

        'Вкладка сигнализация
        ProjSett11.AlertAnyErr = cbxAlAnyError.Checked
        ProjSett11.AlertOnCrach = cbxAlCrash.Checked
        ProjSett11.AlertOnControlCrach = cbxAlControlCrash.Checked
        ProjSett11.AlertSoundFile = lblAlFile.Text

        'вкладка Журнал
        ProjSett11.LogActive = cbxLogActive.Checked
        ProjSett11.LogFolder = lblLogFolder.Text
        ProjSett11.LogDaysInLog = CType(txtLogDaysInLog.Text, Integer)
        ProjSett11.LogFileName = txtLogFileName.Text
        ProjSett11.LogDeleteOldFiles = cbxLogDelete.Checked
        ProjSett11.LogOlder = CType(txtLogDeleteDays.Text, Integer)
        ProjSett11.LogInterval = CType(txtLogInterval.Text, Integer)

        'вкладка FTP
        ProjSett11.FTPActive = cbxFtpActive.Checked
        ProjSett11.FTPServerAddres = txtFtpAdress.Text
        ProjSett11.FTPLogin = txtFtpLogin.Text
        ProjSett11.FTPPassword = txtFtpPassword.Text
        ProjSett11.FTPtoPutResults = cbxFtpPutResults.Checked
        ProjSett11.FTPResultFolder = txtFtpResultsFolder.Text
        ProjSett11.FTPResultInterval = CType(txtFtpResultsInterval.Text, Integer)
        ProjSett11.FTPtoSincLog = cbxFtpPutLog.Checked
        ProjSett11.FTPLogFolder = txtFtpLogFolder.Text
        ProjSett11.FTPLogInterval = CType(txtFtpLogInterval.Text, Integer)

        'вкладка DAQ FTP
        ProjSett11.DAQActive = cbxDAQActive.Checked
        ProjSett11.DAQServerName = txtDAQAdress.Text
        ProjSett11.DAQLogin = txtDAQLogin.Text
        ProjSett11.DAQPassword = txtDAQPassword.Text
        ProjSett11.DAQPersist = CType(txtDAQPersist.Text, Integer)
        ProjSett11.DAQInterval = CType(txtDAQInterval.Text, Integer)
        ProjSett11.DAQProjFileName = lblDAQProjFileName.Text
        ' An empty combo still leaves DAQPages with one element named "Page". The loop in Load
        ' over GetUpperBound(0) therefore has at least one item to add on the next open.
        If cboxDAQPages.Items.Count > 0 Then
            ReDim ProjSett11.DAQPages(cboxDAQPages.Items.Count - 1)
            Dim i As Integer
            For i = 0 To cboxDAQPages.Items.Count - 1
                ProjSett11.DAQPages(i) = cboxDAQPages.Items(i).ToString
            Next i
        Else
            ReDim ProjSett11.DAQPages(0)
            ProjSett11.DAQPages(0) = "Page"
        End If

    End Sub

    ''' <summary>
    ''' Applies without closing. While valid is False it does nothing and shows no message.
    ''' </summary>
    Private Sub Apply_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Apply_Button.Click

        ApplySettings()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Accepts text that IsNumeric accepts and whose absolute value is at most Integer.MaxValue. It
    ''' then rewrites the text as the integer CType gives, so "12.6" becomes "13". "-2147483648" is
    ''' rejected because its absolute value exceeds Integer.MaxValue. On failure it records the box,
    ''' shows a message and refocuses the box. The event is never cancelled, so focus can still
    ''' move; the valid flag, not the event, blocks applying.
    ''' </summary>
    Private Sub txtValid(ByVal txtSample As TextBox)
        'групповая проверка int полей
        tmpTBox = txtSample
        ' OrElse keeps CDbl from running on text that IsNumeric rejected.
        If Not (IsNumeric(txtSample.Text)) OrElse Math.Abs(CDbl(txtSample.Text)) > Integer.MaxValue Then
            valid = False
            If Not invalidBoxes.Contains(txtSample) Then invalidBoxes.Add(txtSample)
            MessageBox.Show("Введите целое число")
            txtSample.Focus()
        Else
            txtSample.Text = CType(txtSample.Text, Integer).ToString
            invalidBoxes.Remove(txtSample)
            ' One box still failing keeps the whole dialog blocked, even after this box passes.
            valid = (invalidBoxes.Count = 0)
        End If
    End Sub

    Private Sub txtInterval_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNetInterval.Validating
        txtValid(txtNetInterval)
    End Sub

    Private Sub txtRetry_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNetRetry.Validating
        txtValid(txtNetRetry)
    End Sub

    ''' <summary>
    ''' The chosen name reaches lblNetOutFile through OutFileDialog_FileOk, not through the result
    ''' of ShowDialog.
    ''' </summary>
    Private Sub btnOutFileSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNetOutFileSelect.Click
        OutFileDialog.Filter = "Текстовые файлы(*.txt)|*.txt"
        OutFileDialog.ShowDialog()

    End Sub

    Private Sub OutFileDialog_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OutFileDialog.FileOk
        lblNetOutFile.Text = OutFileDialog.FileName
    End Sub

    Private Sub txtNetAlertLogLen_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNetAlertLogLen.Validating
        txtValid(txtNetAlertLogLen)

    End Sub

    Private Sub btmPrgProjectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btmPrgProjectFile.Click
        'общий для форм элемент выбора файла проекта либо для автозагрузки либо для DAQ
        OpenFileDialog.Filter = "Файлы проекта(*.prj)|*.prj"
        ' The Tag holds the button that opened the dialog, so OpenFileDialog_FileOk knows which
        ' label receives the path.
        OpenFileDialog.Tag = sender
        OpenFileDialog.ShowDialog()
    End Sub

    Private Sub OpenFileDialog_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog.FileOk
        ' Matches on the button's Name. A button with any other name opens the dialog but updates
        ' no label.
        Select Case CType(OpenFileDialog.Tag, Button).Name
            Case "btmPrgProjectFile"
                lblPrgProjectFile.Text = OpenFileDialog.FileName
            Case "btnSoundFile"
                lblAlFile.Text = OpenFileDialog.FileName
            Case "btnDAQProjSel"
                lblDAQProjFileName.Text = OpenFileDialog.FileName
        End Select

    End Sub

    ''' <summary>
    ''' Runs both on a user change and when Load sets SelectedIndex. The priority changes at once,
    ''' whether the dialog is later applied or cancelled.
    ''' </summary>
    Private Sub cboxPriority_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboxPriority.SelectedIndexChanged

        Select Case cboxPriority.SelectedIndex
            Case 0
                System.Diagnostics.Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.RealTime
            Case 1
                System.Diagnostics.Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.High
            Case 2
                System.Diagnostics.Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.AboveNormal
            Case 3
                System.Diagnostics.Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.Normal
            Case 4
                System.Diagnostics.Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.BelowNormal
            Case 5
                System.Diagnostics.Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.Idle
        End Select

    End Sub

    ''' <summary>
    ''' Each tab page's Validating handler passes the page being left to tpgValid.
    ''' </summary>
    Private Sub tpgAlerts_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tpgAlerts.Validating
        tpgValid(sender)
    End Sub

    Private Sub tpgDAQ_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tpgDAQ.Validating
        tpgValid(sender)
    End Sub

    Private Sub tpgFTP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tpgFTP.Validating
        tpgValid(sender)
    End Sub

    Private Sub tpgProgramm_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tpgProgramm.Validating
        tpgValid(sender)
    End Sub

    Private Sub tpgProject_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tpgProject.Validating
        tpgValid(sender)
    End Sub

    Private Sub tpgLog_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tpgLog.Validating
        tpgValid(sender)
    End Sub

    ''' <summary>
    ''' Keeps the user on the tab being left while a checked number is invalid. Focus goes to tmpTBox
    ''' even when valid is True.
    ''' </summary>
    Private Function tpgValid(ByVal sender As Object) As Integer
        If Not valid Then
            tabSettings.SelectedTab = CType(sender, TabPage)
        End If
        ' Focus returns to the last checked box, which may belong to a different page than the one
        ' reselected.
        If Not (tmpTBox Is Nothing) Then
            tmpTBox.Focus()
        End If
    End Function

    ''' <summary>
    ''' These handlers pass sender, which is the same box named in the Handles clause, just as the
    ''' network handlers pass their box directly.
    ''' </summary>
    Private Sub txtLogDaysInLog_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLogDaysInLog.Validating
        txtValid(CType(sender, TextBox))

    End Sub

    Private Sub txtLogDeleteDays_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLogDeleteDays.Validating
        txtValid(CType(sender, TextBox))

    End Sub

    Private Sub txtFtpResultsInterval_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFtpResultsInterval.Validating
        txtValid(CType(sender, TextBox))

    End Sub

    Private Sub txtFtpLogInterval_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFtpLogInterval.Validating
        txtValid(CType(sender, TextBox))

    End Sub

    Private Sub txtDAQInterval_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDAQInterval.Validating
        txtValid(CType(sender, TextBox))

    End Sub

    Private Sub txtDAQPersist_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDAQPersist.Validating
        txtValid(CType(sender, TextBox))

    End Sub

    Private Sub btnSoundFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoundFile.Click
        ' The filter is set on every click because the three buttons share one dialog, and the
        ' last caller's filter would otherwise remain.
        OpenFileDialog.Filter = "Звуковые файлы (*.wav)|*.wav"
        OpenFileDialog.Tag = sender
        OpenFileDialog.ShowDialog()

    End Sub

    Private Sub btnDAQProjSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDAQProjSel.Click
        OpenFileDialog.Filter = "Файлы проекта DAQFactory(*.ctl)|*.ctl"
        OpenFileDialog.Tag = sender
        OpenFileDialog.ShowDialog()

    End Sub

    Private Sub btnLogFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogFolder.Click
        ' Only an OK result updates the label; cancelling keeps the previous folder.
        If FolderSelect.ShowDialog() = Windows.Forms.DialogResult.OK Then lblLogFolder.Text = FolderSelect.SelectedPath
    End Sub

    Private Sub FolderSelect_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles FolderSelect.Disposed

    End Sub

    ''' <summary>
    ''' Checked like the other integer boxes, so a bad log interval also blocks ApplySettings until
    ''' it is corrected.
    ''' </summary>
    Private Sub txtLogInterval_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLogInterval.Validating
        txtValid(CType(sender, TextBox))
    End Sub
End Class
