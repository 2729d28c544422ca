<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpButtons = New System.Windows.Forms.TableLayoutPanel
        Me.Apply_Button = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.tabSettings = New System.Windows.Forms.TabControl
        Me.tpgProject = New System.Windows.Forms.TabPage
        Me.txtNetAlertLogLen = New System.Windows.Forms.TextBox
        Me.lblDescript3 = New System.Windows.Forms.Label
        Me.btnNetOutFileSelect = New System.Windows.Forms.Button
        Me.lblNetOutFile = New System.Windows.Forms.Label
        Me.txtNetRetry = New System.Windows.Forms.TextBox
        Me.lblDescript2 = New System.Windows.Forms.Label
        Me.txtNetInterval = New System.Windows.Forms.TextBox
        Me.lblDescript1 = New System.Windows.Forms.Label
        Me.tpgProgramm = New System.Windows.Forms.TabPage
        Me.cboxPriority = New System.Windows.Forms.ComboBox
        Me.btmPrgProjectFile = New System.Windows.Forms.Button
        Me.lblPrgProjectFile = New System.Windows.Forms.Label
        Me.cbxPrgStartAfterLoad = New System.Windows.Forms.CheckBox
        Me.cbxPrgAutoload = New System.Windows.Forms.CheckBox
        Me.cbxPrgMinAtStart = New System.Windows.Forms.CheckBox
        Me.tpgAlerts = New System.Windows.Forms.TabPage
        Me.btnSoundFile = New System.Windows.Forms.Button
        Me.lblAlFile = New System.Windows.Forms.Label
        Me.cbxAlControlCrash = New System.Windows.Forms.CheckBox
        Me.cbxAlCrash = New System.Windows.Forms.CheckBox
        Me.cbxAlAnyError = New System.Windows.Forms.CheckBox
        Me.tpgLog = New System.Windows.Forms.TabPage
        Me.txtLogFileName = New System.Windows.Forms.MaskedTextBox
        Me.lblDescript6 = New System.Windows.Forms.Label
        Me.txtLogDeleteDays = New System.Windows.Forms.TextBox
        Me.cbxLogDelete = New System.Windows.Forms.CheckBox
        Me.lblDescript5 = New System.Windows.Forms.Label
        Me.txtLogDaysInLog = New System.Windows.Forms.TextBox
        Me.lblDescript4 = New System.Windows.Forms.Label
        Me.btnLogFolder = New System.Windows.Forms.Button
        Me.lblLogFolder = New System.Windows.Forms.Label
        Me.cbxLogActive = New System.Windows.Forms.CheckBox
        Me.tpgFTP = New System.Windows.Forms.TabPage
        Me.txtFtpLogInterval = New System.Windows.Forms.TextBox
        Me.lblDescript14 = New System.Windows.Forms.Label
        Me.txtFtpLogFolder = New System.Windows.Forms.TextBox
        Me.lblDescript13 = New System.Windows.Forms.Label
        Me.cbxFtpPutLog = New System.Windows.Forms.CheckBox
        Me.txtFtpResultsInterval = New System.Windows.Forms.TextBox
        Me.lblDescript12 = New System.Windows.Forms.Label
        Me.txtFtpResultsFolder = New System.Windows.Forms.TextBox
        Me.lblDescript11 = New System.Windows.Forms.Label
        Me.cbxFtpPutResults = New System.Windows.Forms.CheckBox
        Me.txtFtpPassword = New System.Windows.Forms.TextBox
        Me.lblDescript10 = New System.Windows.Forms.Label
        Me.txtFtpLogin = New System.Windows.Forms.TextBox
        Me.lblDescript9 = New System.Windows.Forms.Label
        Me.txtFtpAdress = New System.Windows.Forms.TextBox
        Me.lblDescript8 = New System.Windows.Forms.Label
        Me.cbxFtpActive = New System.Windows.Forms.CheckBox
        Me.tpgDAQ = New System.Windows.Forms.TabPage
        Me.btnDAQremove = New System.Windows.Forms.Button
        Me.txtDAQInterval = New System.Windows.Forms.TextBox
        Me.lblDescr19 = New System.Windows.Forms.Label
        Me.txtDAQPersist = New System.Windows.Forms.TextBox
        Me.lblDescr17 = New System.Windows.Forms.Label
        Me.lblDescr16 = New System.Windows.Forms.Label
        Me.lblDescr18 = New System.Windows.Forms.Label
        Me.lblDescr15 = New System.Windows.Forms.Label
        Me.btnDAQAdd = New System.Windows.Forms.Button
        Me.cboxDAQPages = New System.Windows.Forms.ComboBox
        Me.cbxDAQActive = New System.Windows.Forms.CheckBox
        Me.txtDAQPassword = New System.Windows.Forms.TextBox
        Me.txtDAQLogin = New System.Windows.Forms.TextBox
        Me.txtDAQAdress = New System.Windows.Forms.TextBox
        Me.lblDAQProjFileName = New System.Windows.Forms.Label
        Me.btnDAQProjSel = New System.Windows.Forms.Button
        Me.OutFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.FolderSelect = New System.Windows.Forms.FolderBrowserDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtLogInterval = New System.Windows.Forms.TextBox
        Me.tlpButtons.SuspendLayout()
        Me.tabSettings.SuspendLayout()
        Me.tpgProject.SuspendLayout()
        Me.tpgProgramm.SuspendLayout()
        Me.tpgAlerts.SuspendLayout()
        Me.tpgLog.SuspendLayout()
        Me.tpgFTP.SuspendLayout()
        Me.tpgDAQ.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpButtons
        '
        Me.tlpButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpButtons.ColumnCount = 3
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpButtons.Controls.Add(Me.Apply_Button, 0, 0)
        Me.tlpButtons.Controls.Add(Me.OK_Button, 0, 0)
        Me.tlpButtons.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.tlpButtons.Location = New System.Drawing.Point(106, 221)
        Me.tlpButtons.Name = "tlpButtons"
        Me.tlpButtons.RowCount = 1
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpButtons.Size = New System.Drawing.Size(207, 29)
        Me.tlpButtons.TabIndex = 2
        '
        'Apply_Button
        '
        Me.Apply_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Apply_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Apply_Button.Location = New System.Drawing.Point(72, 3)
        Me.Apply_Button.Name = "Apply_Button"
        Me.Apply_Button.Size = New System.Drawing.Size(62, 23)
        Me.Apply_Button.TabIndex = 1
        Me.Apply_Button.Text = "Apply"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(62, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(141, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(63, 23)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "Cancel"
        '
        'tabSettings
        '
        Me.tabSettings.Controls.Add(Me.tpgProject)
        Me.tabSettings.Controls.Add(Me.tpgProgramm)
        Me.tabSettings.Controls.Add(Me.tpgAlerts)
        Me.tabSettings.Controls.Add(Me.tpgLog)
        Me.tabSettings.Controls.Add(Me.tpgFTP)
        Me.tabSettings.Controls.Add(Me.tpgDAQ)
        Me.tabSettings.Location = New System.Drawing.Point(12, 12)
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.SelectedIndex = 0
        Me.tabSettings.Size = New System.Drawing.Size(298, 198)
        Me.tabSettings.TabIndex = 3
        '
        'tpgProject
        '
        Me.tpgProject.Controls.Add(Me.txtNetAlertLogLen)
        Me.tpgProject.Controls.Add(Me.lblDescript3)
        Me.tpgProject.Controls.Add(Me.btnNetOutFileSelect)
        Me.tpgProject.Controls.Add(Me.lblNetOutFile)
        Me.tpgProject.Controls.Add(Me.txtNetRetry)
        Me.tpgProject.Controls.Add(Me.lblDescript2)
        Me.tpgProject.Controls.Add(Me.txtNetInterval)
        Me.tpgProject.Controls.Add(Me.lblDescript1)
        Me.tpgProject.Location = New System.Drawing.Point(4, 22)
        Me.tpgProject.Name = "tpgProject"
        Me.tpgProject.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgProject.Size = New System.Drawing.Size(290, 172)
        Me.tpgProject.TabIndex = 0
        Me.tpgProject.Text = "Сеть"
        Me.tpgProject.UseVisualStyleBackColor = True
        '
        'txtNetAlertLogLen
        '
        Me.txtNetAlertLogLen.Location = New System.Drawing.Point(6, 131)
        Me.txtNetAlertLogLen.Name = "txtNetAlertLogLen"
        Me.txtNetAlertLogLen.Size = New System.Drawing.Size(57, 20)
        Me.txtNetAlertLogLen.TabIndex = 7
        '
        'lblDescript3
        '
        Me.lblDescript3.AutoSize = True
        Me.lblDescript3.Location = New System.Drawing.Point(69, 134)
        Me.lblDescript3.Name = "lblDescript3"
        Me.lblDescript3.Size = New System.Drawing.Size(207, 13)
        Me.lblDescript3.TabIndex = 6
        Me.lblDescript3.Text = "Количество записей в журнале ошибок"
        '
        'btnNetOutFileSelect
        '
        Me.btnNetOutFileSelect.Location = New System.Drawing.Point(6, 86)
        Me.btnNetOutFileSelect.Name = "btnNetOutFileSelect"
        Me.btnNetOutFileSelect.Size = New System.Drawing.Size(133, 27)
        Me.btnNetOutFileSelect.TabIndex = 5
        Me.btnNetOutFileSelect.Text = "Выбрать файл вывода"
        Me.btnNetOutFileSelect.UseVisualStyleBackColor = True
        '
        'lblNetOutFile
        '
        Me.lblNetOutFile.AutoSize = True
        Me.lblNetOutFile.Location = New System.Drawing.Point(3, 70)
        Me.lblNetOutFile.Name = "lblNetOutFile"
        Me.lblNetOutFile.Size = New System.Drawing.Size(77, 13)
        Me.lblNetOutFile.TabIndex = 4
        Me.lblNetOutFile.Text = "Файл вывода"
        '
        'txtNetRetry
        '
        Me.txtNetRetry.Location = New System.Drawing.Point(6, 33)
        Me.txtNetRetry.Name = "txtNetRetry"
        Me.txtNetRetry.Size = New System.Drawing.Size(57, 20)
        Me.txtNetRetry.TabIndex = 3
        '
        'lblDescript2
        '
        Me.lblDescript2.AutoSize = True
        Me.lblDescript2.Location = New System.Drawing.Point(69, 36)
        Me.lblDescript2.Name = "lblDescript2"
        Me.lblDescript2.Size = New System.Drawing.Size(179, 13)
        Me.lblDescript2.TabIndex = 2
        Me.lblDescript2.Text = "Число попыток обращения (Retry)"
        '
        'txtNetInterval
        '
        Me.txtNetInterval.Location = New System.Drawing.Point(6, 6)
        Me.txtNetInterval.Name = "txtNetInterval"
        Me.txtNetInterval.Size = New System.Drawing.Size(57, 20)
        Me.txtNetInterval.TabIndex = 1
        '
        'lblDescript1
        '
        Me.lblDescript1.AutoSize = True
        Me.lblDescript1.Location = New System.Drawing.Point(69, 9)
        Me.lblDescript1.Name = "lblDescript1"
        Me.lblDescript1.Size = New System.Drawing.Size(110, 13)
        Me.lblDescript1.TabIndex = 0
        Me.lblDescript1.Text = "Интервал опроса (c)"
        '
        'tpgProgramm
        '
        Me.tpgProgramm.Controls.Add(Me.cboxPriority)
        Me.tpgProgramm.Controls.Add(Me.btmPrgProjectFile)
        Me.tpgProgramm.Controls.Add(Me.lblPrgProjectFile)
        Me.tpgProgramm.Controls.Add(Me.cbxPrgStartAfterLoad)
        Me.tpgProgramm.Controls.Add(Me.cbxPrgAutoload)
        Me.tpgProgramm.Controls.Add(Me.cbxPrgMinAtStart)
        Me.tpgProgramm.Location = New System.Drawing.Point(4, 22)
        Me.tpgProgramm.Name = "tpgProgramm"
        Me.tpgProgramm.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgProgramm.Size = New System.Drawing.Size(290, 172)
        Me.tpgProgramm.TabIndex = 1
        Me.tpgProgramm.Text = "Программа"
        Me.tpgProgramm.UseVisualStyleBackColor = True
        '
        'cboxPriority
        '
        Me.cboxPriority.FormattingEnabled = True
        Me.cboxPriority.Items.AddRange(New Object() {"Реального временни", "Высокий", "Сыше среднего", "Средний", "Ниже среднего", "Низкий", ""})
        Me.cboxPriority.Location = New System.Drawing.Point(6, 125)
        Me.cboxPriority.Name = "cboxPriority"
        Me.cboxPriority.Size = New System.Drawing.Size(149, 21)
        Me.cboxPriority.TabIndex = 8
        '
        'btmPrgProjectFile
        '
        Me.btmPrgProjectFile.Location = New System.Drawing.Point(6, 92)
        Me.btmPrgProjectFile.Name = "btmPrgProjectFile"
        Me.btmPrgProjectFile.Size = New System.Drawing.Size(141, 27)
        Me.btmPrgProjectFile.TabIndex = 7
        Me.btmPrgProjectFile.Text = "Выбрать файл проекта"
        Me.btmPrgProjectFile.UseVisualStyleBackColor = True
        '
        'lblPrgProjectFile
        '
        Me.lblPrgProjectFile.AutoSize = True
        Me.lblPrgProjectFile.Location = New System.Drawing.Point(3, 76)
        Me.lblPrgProjectFile.Name = "lblPrgProjectFile"
        Me.lblPrgProjectFile.Size = New System.Drawing.Size(173, 13)
        Me.lblPrgProjectFile.TabIndex = 6
        Me.lblPrgProjectFile.Text = "Файл проекта для автозагрузки"
        '
        'cbxPrgStartAfterLoad
        '
        Me.cbxPrgStartAfterLoad.AutoSize = True
        Me.cbxPrgStartAfterLoad.Location = New System.Drawing.Point(6, 52)
        Me.cbxPrgStartAfterLoad.Name = "cbxPrgStartAfterLoad"
        Me.cbxPrgStartAfterLoad.Size = New System.Drawing.Size(149, 17)
        Me.cbxPrgStartAfterLoad.TabIndex = 2
        Me.cbxPrgStartAfterLoad.Text = "Стартовать при запуске"
        Me.cbxPrgStartAfterLoad.UseVisualStyleBackColor = True
        '
        'cbxPrgAutoload
        '
        Me.cbxPrgAutoload.AutoSize = True
        Me.cbxPrgAutoload.Location = New System.Drawing.Point(6, 29)
        Me.cbxPrgAutoload.Name = "cbxPrgAutoload"
        Me.cbxPrgAutoload.Size = New System.Drawing.Size(141, 17)
        Me.cbxPrgAutoload.TabIndex = 1
        Me.cbxPrgAutoload.Text = "Автозагружать проект"
        Me.cbxPrgAutoload.UseVisualStyleBackColor = True
        '
        'cbxPrgMinAtStart
        '
        Me.cbxPrgMinAtStart.AutoSize = True
        Me.cbxPrgMinAtStart.Location = New System.Drawing.Point(6, 6)
        Me.cbxPrgMinAtStart.Name = "cbxPrgMinAtStart"
        Me.cbxPrgMinAtStart.Size = New System.Drawing.Size(156, 17)
        Me.cbxPrgMinAtStart.TabIndex = 0
        Me.cbxPrgMinAtStart.Text = "Сворачивать при запуске"
        Me.cbxPrgMinAtStart.UseVisualStyleBackColor = True
        '
        'tpgAlerts
        '
        Me.tpgAlerts.Controls.Add(Me.btnSoundFile)
        Me.tpgAlerts.Controls.Add(Me.lblAlFile)
        Me.tpgAlerts.Controls.Add(Me.cbxAlControlCrash)
        Me.tpgAlerts.Controls.Add(Me.cbxAlCrash)
        Me.tpgAlerts.Controls.Add(Me.cbxAlAnyError)
        Me.tpgAlerts.Location = New System.Drawing.Point(4, 22)
        Me.tpgAlerts.Name = "tpgAlerts"
        Me.tpgAlerts.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgAlerts.Size = New System.Drawing.Size(290, 172)
        Me.tpgAlerts.TabIndex = 2
        Me.tpgAlerts.Text = "Сигнализация"
        Me.tpgAlerts.UseVisualStyleBackColor = True
        '
        'btnSoundFile
        '
        Me.btnSoundFile.Location = New System.Drawing.Point(6, 105)
        Me.btnSoundFile.Name = "btnSoundFile"
        Me.btnSoundFile.Size = New System.Drawing.Size(140, 27)
        Me.btnSoundFile.TabIndex = 9
        Me.btnSoundFile.Text = "Выбрать звуковой файл"
        Me.btnSoundFile.UseVisualStyleBackColor = True
        '
        'lblAlFile
        '
        Me.lblAlFile.AutoSize = True
        Me.lblAlFile.Location = New System.Drawing.Point(3, 80)
        Me.lblAlFile.Name = "lblAlFile"
        Me.lblAlFile.Size = New System.Drawing.Size(158, 13)
        Me.lblAlFile.TabIndex = 8
        Me.lblAlFile.Text = "Звуковой файл сигнализации"
        '
        'cbxAlControlCrash
        '
        Me.cbxAlControlCrash.AutoSize = True
        Me.cbxAlControlCrash.Location = New System.Drawing.Point(6, 52)
        Me.cbxAlControlCrash.Name = "cbxAlControlCrash"
        Me.cbxAlControlCrash.Size = New System.Drawing.Size(189, 17)
        Me.cbxAlControlCrash.TabIndex = 2
        Me.cbxAlControlCrash.Text = "При ошибках работы с ключами"
        Me.cbxAlControlCrash.UseVisualStyleBackColor = True
        '
        'cbxAlCrash
        '
        Me.cbxAlCrash.AutoSize = True
        Me.cbxAlCrash.Location = New System.Drawing.Point(6, 29)
        Me.cbxAlCrash.Name = "cbxAlCrash"
        Me.cbxAlCrash.Size = New System.Drawing.Size(78, 17)
        Me.cbxAlCrash.TabIndex = 1
        Me.cbxAlCrash.Text = "При крахе"
        Me.cbxAlCrash.UseVisualStyleBackColor = True
        '
        'cbxAlAnyError
        '
        Me.cbxAlAnyError.AutoSize = True
        Me.cbxAlAnyError.Location = New System.Drawing.Point(6, 6)
        Me.cbxAlAnyError.Name = "cbxAlAnyError"
        Me.cbxAlAnyError.Size = New System.Drawing.Size(122, 17)
        Me.cbxAlAnyError.TabIndex = 0
        Me.cbxAlAnyError.Text = "При любой ошибке"
        Me.cbxAlAnyError.UseVisualStyleBackColor = True
        '
        'tpgLog
        '
        Me.tpgLog.Controls.Add(Me.Label1)
        Me.tpgLog.Controls.Add(Me.txtLogInterval)
        Me.tpgLog.Controls.Add(Me.txtLogFileName)
        Me.tpgLog.Controls.Add(Me.lblDescript6)
        Me.tpgLog.Controls.Add(Me.txtLogDeleteDays)
        Me.tpgLog.Controls.Add(Me.cbxLogDelete)
        Me.tpgLog.Controls.Add(Me.lblDescript5)
        Me.tpgLog.Controls.Add(Me.txtLogDaysInLog)
        Me.tpgLog.Controls.Add(Me.lblDescript4)
        Me.tpgLog.Controls.Add(Me.btnLogFolder)
        Me.tpgLog.Controls.Add(Me.lblLogFolder)
        Me.tpgLog.Controls.Add(Me.cbxLogActive)
        Me.tpgLog.Location = New System.Drawing.Point(4, 22)
        Me.tpgLog.Name = "tpgLog"
        Me.tpgLog.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgLog.Size = New System.Drawing.Size(290, 172)
        Me.tpgLog.TabIndex = 3
        Me.tpgLog.Text = "Журнал"
        Me.tpgLog.UseVisualStyleBackColor = True
        '
        'txtLogFileName
        '
        Me.txtLogFileName.Location = New System.Drawing.Point(3, 109)
        Me.txtLogFileName.Mask = "AAAAAAAA"
        Me.txtLogFileName.Name = "txtLogFileName"
        Me.txtLogFileName.Size = New System.Drawing.Size(58, 20)
        Me.txtLogFileName.TabIndex = 16
        '
        'lblDescript6
        '
        Me.lblDescript6.AutoSize = True
        Me.lblDescript6.Location = New System.Drawing.Point(252, 138)
        Me.lblDescript6.Name = "lblDescript6"
        Me.lblDescript6.Size = New System.Drawing.Size(31, 13)
        Me.lblDescript6.TabIndex = 18
        Me.lblDescript6.Text = "дней"
        '
        'txtLogDeleteDays
        '
        Me.txtLogDeleteDays.Location = New System.Drawing.Point(202, 135)
        Me.txtLogDeleteDays.Name = "txtLogDeleteDays"
        Me.txtLogDeleteDays.Size = New System.Drawing.Size(44, 20)
        Me.txtLogDeleteDays.TabIndex = 19
        '
        'cbxLogDelete
        '
        Me.cbxLogDelete.AutoSize = True
        Me.cbxLogDelete.Location = New System.Drawing.Point(4, 137)
        Me.cbxLogDelete.Name = "cbxLogDelete"
        Me.cbxLogDelete.Size = New System.Drawing.Size(192, 17)
        Me.cbxLogDelete.TabIndex = 17
        Me.cbxLogDelete.Text = "Удалять файлы журнала старше"
        Me.cbxLogDelete.UseVisualStyleBackColor = True
        '
        'lblDescript5
        '
        Me.lblDescript5.AutoSize = True
        Me.lblDescript5.Location = New System.Drawing.Point(67, 114)
        Me.lblDescript5.Name = "lblDescript5"
        Me.lblDescript5.Size = New System.Drawing.Size(198, 13)
        Me.lblDescript5.TabIndex = 14
        Me.lblDescript5.Text = "Имя файла (+Дата+Время  создания)"
        '
        'txtLogDaysInLog
        '
        Me.txtLogDaysInLog.Location = New System.Drawing.Point(4, 83)
        Me.txtLogDaysInLog.Name = "txtLogDaysInLog"
        Me.txtLogDaysInLog.Size = New System.Drawing.Size(57, 20)
        Me.txtLogDaysInLog.TabIndex = 13
        '
        'lblDescript4
        '
        Me.lblDescript4.AutoSize = True
        Me.lblDescript4.Location = New System.Drawing.Point(67, 86)
        Me.lblDescript4.Name = "lblDescript4"
        Me.lblDescript4.Size = New System.Drawing.Size(152, 13)
        Me.lblDescript4.TabIndex = 12
        Me.lblDescript4.Text = "Количество суток в журнале"
        '
        'btnLogFolder
        '
        Me.btnLogFolder.Location = New System.Drawing.Point(6, 47)
        Me.btnLogFolder.Name = "btnLogFolder"
        Me.btnLogFolder.Size = New System.Drawing.Size(93, 27)
        Me.btnLogFolder.TabIndex = 11
        Me.btnLogFolder.Text = "Выбрать папку"
        Me.btnLogFolder.UseVisualStyleBackColor = True
        '
        'lblLogFolder
        '
        Me.lblLogFolder.AutoSize = True
        Me.lblLogFolder.Location = New System.Drawing.Point(3, 31)
        Me.lblLogFolder.Name = "lblLogFolder"
        Me.lblLogFolder.Size = New System.Drawing.Size(193, 13)
        Me.lblLogFolder.TabIndex = 10
        Me.lblLogFolder.Text = "Папка для складирования журналов"
        '
        'cbxLogActive
        '
        Me.cbxLogActive.AutoSize = True
        Me.cbxLogActive.Location = New System.Drawing.Point(6, 6)
        Me.cbxLogActive.Name = "cbxLogActive"
        Me.cbxLogActive.Size = New System.Drawing.Size(110, 17)
        Me.cbxLogActive.TabIndex = 0
        Me.cbxLogActive.Text = "Журнал ведется"
        Me.cbxLogActive.UseVisualStyleBackColor = True
        '
        'tpgFTP
        '
        Me.tpgFTP.Controls.Add(Me.txtFtpLogInterval)
        Me.tpgFTP.Controls.Add(Me.lblDescript14)
        Me.tpgFTP.Controls.Add(Me.txtFtpLogFolder)
        Me.tpgFTP.Controls.Add(Me.lblDescript13)
        Me.tpgFTP.Controls.Add(Me.cbxFtpPutLog)
        Me.tpgFTP.Controls.Add(Me.txtFtpResultsInterval)
        Me.tpgFTP.Controls.Add(Me.lblDescript12)
        Me.tpgFTP.Controls.Add(Me.txtFtpResultsFolder)
        Me.tpgFTP.Controls.Add(Me.lblDescript11)
        Me.tpgFTP.Controls.Add(Me.cbxFtpPutResults)
        Me.tpgFTP.Controls.Add(Me.txtFtpPassword)
        Me.tpgFTP.Controls.Add(Me.lblDescript10)
        Me.tpgFTP.Controls.Add(Me.txtFtpLogin)
        Me.tpgFTP.Controls.Add(Me.lblDescript9)
        Me.tpgFTP.Controls.Add(Me.txtFtpAdress)
        Me.tpgFTP.Controls.Add(Me.lblDescript8)
        Me.tpgFTP.Controls.Add(Me.cbxFtpActive)
        Me.tpgFTP.Location = New System.Drawing.Point(4, 22)
        Me.tpgFTP.Name = "tpgFTP"
        Me.tpgFTP.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgFTP.Size = New System.Drawing.Size(290, 172)
        Me.tpgFTP.TabIndex = 4
        Me.tpgFTP.Text = "FTP"
        Me.tpgFTP.UseVisualStyleBackColor = True
        '
        'txtFtpLogInterval
        '
        Me.txtFtpLogInterval.Location = New System.Drawing.Point(152, 147)
        Me.txtFtpLogInterval.Name = "txtFtpLogInterval"
        Me.txtFtpLogInterval.Size = New System.Drawing.Size(50, 20)
        Me.txtFtpLogInterval.TabIndex = 17
        '
        'lblDescript14
        '
        Me.lblDescript14.AutoSize = True
        Me.lblDescript14.Location = New System.Drawing.Point(208, 150)
        Me.lblDescript14.Name = "lblDescript14"
        Me.lblDescript14.Size = New System.Drawing.Size(71, 13)
        Me.lblDescript14.TabIndex = 16
        Me.lblDescript14.Text = "Интервал (с)"
        '
        'txtFtpLogFolder
        '
        Me.txtFtpLogFolder.Location = New System.Drawing.Point(152, 124)
        Me.txtFtpLogFolder.Name = "txtFtpLogFolder"
        Me.txtFtpLogFolder.Size = New System.Drawing.Size(50, 20)
        Me.txtFtpLogFolder.TabIndex = 15
        '
        'lblDescript13
        '
        Me.lblDescript13.AutoSize = True
        Me.lblDescript13.Location = New System.Drawing.Point(208, 127)
        Me.lblDescript13.Name = "lblDescript13"
        Me.lblDescript13.Size = New System.Drawing.Size(48, 13)
        Me.lblDescript13.TabIndex = 14
        Me.lblDescript13.Text = "В Папку"
        '
        'cbxFtpPutLog
        '
        Me.cbxFtpPutLog.AutoSize = True
        Me.cbxFtpPutLog.Location = New System.Drawing.Point(152, 101)
        Me.cbxFtpPutLog.Name = "cbxFtpPutLog"
        Me.cbxFtpPutLog.Size = New System.Drawing.Size(74, 17)
        Me.cbxFtpPutLog.TabIndex = 13
        Me.cbxFtpPutLog.Text = "Журналы"
        Me.cbxFtpPutLog.UseVisualStyleBackColor = True
        '
        'txtFtpResultsInterval
        '
        Me.txtFtpResultsInterval.Location = New System.Drawing.Point(6, 147)
        Me.txtFtpResultsInterval.Name = "txtFtpResultsInterval"
        Me.txtFtpResultsInterval.Size = New System.Drawing.Size(50, 20)
        Me.txtFtpResultsInterval.TabIndex = 12
        '
        'lblDescript12
        '
        Me.lblDescript12.AutoSize = True
        Me.lblDescript12.Location = New System.Drawing.Point(62, 150)
        Me.lblDescript12.Name = "lblDescript12"
        Me.lblDescript12.Size = New System.Drawing.Size(71, 13)
        Me.lblDescript12.TabIndex = 11
        Me.lblDescript12.Text = "Интервал (с)"
        '
        'txtFtpResultsFolder
        '
        Me.txtFtpResultsFolder.Location = New System.Drawing.Point(6, 124)
        Me.txtFtpResultsFolder.Name = "txtFtpResultsFolder"
        Me.txtFtpResultsFolder.Size = New System.Drawing.Size(50, 20)
        Me.txtFtpResultsFolder.TabIndex = 10
        '
        'lblDescript11
        '
        Me.lblDescript11.AutoSize = True
        Me.lblDescript11.Location = New System.Drawing.Point(62, 127)
        Me.lblDescript11.Name = "lblDescript11"
        Me.lblDescript11.Size = New System.Drawing.Size(48, 13)
        Me.lblDescript11.TabIndex = 9
        Me.lblDescript11.Text = "В Папку"
        '
        'cbxFtpPutResults
        '
        Me.cbxFtpPutResults.AutoSize = True
        Me.cbxFtpPutResults.Location = New System.Drawing.Point(6, 101)
        Me.cbxFtpPutResults.Name = "cbxFtpPutResults"
        Me.cbxFtpPutResults.Size = New System.Drawing.Size(86, 17)
        Me.cbxFtpPutResults.TabIndex = 8
        Me.cbxFtpPutResults.Text = "Результаты"
        Me.cbxFtpPutResults.UseVisualStyleBackColor = True
        '
        'txtFtpPassword
        '
        Me.txtFtpPassword.Location = New System.Drawing.Point(6, 75)
        Me.txtFtpPassword.Name = "txtFtpPassword"
        Me.txtFtpPassword.Size = New System.Drawing.Size(193, 20)
        Me.txtFtpPassword.TabIndex = 7
        '
        'lblDescript10
        '
        Me.lblDescript10.AutoSize = True
        Me.lblDescript10.Location = New System.Drawing.Point(205, 78)
        Me.lblDescript10.Name = "lblDescript10"
        Me.lblDescript10.Size = New System.Drawing.Size(53, 13)
        Me.lblDescript10.TabIndex = 6
        Me.lblDescript10.Text = "Password"
        '
        'txtFtpLogin
        '
        Me.txtFtpLogin.Location = New System.Drawing.Point(6, 49)
        Me.txtFtpLogin.Name = "txtFtpLogin"
        Me.txtFtpLogin.Size = New System.Drawing.Size(193, 20)
        Me.txtFtpLogin.TabIndex = 5
        '
        'lblDescript9
        '
        Me.lblDescript9.AutoSize = True
        Me.lblDescript9.Location = New System.Drawing.Point(205, 52)
        Me.lblDescript9.Name = "lblDescript9"
        Me.lblDescript9.Size = New System.Drawing.Size(33, 13)
        Me.lblDescript9.TabIndex = 4
        Me.lblDescript9.Text = "Login"
        '
        'txtFtpAdress
        '
        Me.txtFtpAdress.Location = New System.Drawing.Point(6, 23)
        Me.txtFtpAdress.Name = "txtFtpAdress"
        Me.txtFtpAdress.Size = New System.Drawing.Size(193, 20)
        Me.txtFtpAdress.TabIndex = 3
        '
        'lblDescript8
        '
        Me.lblDescript8.AutoSize = True
        Me.lblDescript8.Location = New System.Drawing.Point(205, 26)
        Me.lblDescript8.Name = "lblDescript8"
        Me.lblDescript8.Size = New System.Drawing.Size(83, 13)
        Me.lblDescript8.TabIndex = 2
        Me.lblDescript8.Text = "Адрес сервера"
        '
        'cbxFtpActive
        '
        Me.cbxFtpActive.AutoSize = True
        Me.cbxFtpActive.Location = New System.Drawing.Point(7, 6)
        Me.cbxFtpActive.Name = "cbxFtpActive"
        Me.cbxFtpActive.Size = New System.Drawing.Size(68, 17)
        Me.cbxFtpActive.TabIndex = 0
        Me.cbxFtpActive.Text = "Активно"
        Me.cbxFtpActive.UseVisualStyleBackColor = True
        '
        'tpgDAQ
        '
        Me.tpgDAQ.Controls.Add(Me.btnDAQremove)
        Me.tpgDAQ.Controls.Add(Me.txtDAQInterval)
        Me.tpgDAQ.Controls.Add(Me.lblDescr19)
        Me.tpgDAQ.Controls.Add(Me.txtDAQPersist)
        Me.tpgDAQ.Controls.Add(Me.lblDescr17)
        Me.tpgDAQ.Controls.Add(Me.lblDescr16)
        Me.tpgDAQ.Controls.Add(Me.lblDescr18)
        Me.tpgDAQ.Controls.Add(Me.lblDescr15)
        Me.tpgDAQ.Controls.Add(Me.btnDAQAdd)
        Me.tpgDAQ.Controls.Add(Me.cboxDAQPages)
        Me.tpgDAQ.Controls.Add(Me.cbxDAQActive)
        Me.tpgDAQ.Controls.Add(Me.txtDAQPassword)
        Me.tpgDAQ.Controls.Add(Me.txtDAQLogin)
        Me.tpgDAQ.Controls.Add(Me.txtDAQAdress)
        Me.tpgDAQ.Controls.Add(Me.lblDAQProjFileName)
        Me.tpgDAQ.Controls.Add(Me.btnDAQProjSel)
        Me.tpgDAQ.Location = New System.Drawing.Point(4, 22)
        Me.tpgDAQ.Name = "tpgDAQ"
        Me.tpgDAQ.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgDAQ.Size = New System.Drawing.Size(290, 172)
        Me.tpgDAQ.TabIndex = 5
        Me.tpgDAQ.Text = "DAQFactory FTP"
        Me.tpgDAQ.UseVisualStyleBackColor = True
        '
        'btnDAQremove
        '
        Me.btnDAQremove.Location = New System.Drawing.Point(217, 143)
        Me.btnDAQremove.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnDAQremove.Name = "btnDAQremove"
        Me.btnDAQremove.Size = New System.Drawing.Size(69, 22)
        Me.btnDAQremove.TabIndex = 7
        Me.btnDAQremove.Text = "Удалить"
        Me.btnDAQremove.UseVisualStyleBackColor = True
        '
        'txtDAQInterval
        '
        Me.txtDAQInterval.Location = New System.Drawing.Point(174, 49)
        Me.txtDAQInterval.Name = "txtDAQInterval"
        Me.txtDAQInterval.Size = New System.Drawing.Size(50, 20)
        Me.txtDAQInterval.TabIndex = 9
        '
        'lblDescr19
        '
        Me.lblDescr19.AutoSize = True
        Me.lblDescr19.Location = New System.Drawing.Point(230, 52)
        Me.lblDescr19.Name = "lblDescr19"
        Me.lblDescr19.Size = New System.Drawing.Size(56, 13)
        Me.lblDescr19.TabIndex = 16
        Me.lblDescr19.Text = "Интервал"
        '
        'txtDAQPersist
        '
        Me.txtDAQPersist.Location = New System.Drawing.Point(174, 23)
        Me.txtDAQPersist.Name = "txtDAQPersist"
        Me.txtDAQPersist.Size = New System.Drawing.Size(50, 20)
        Me.txtDAQPersist.TabIndex = 8
        '
        'lblDescr17
        '
        Me.lblDescr17.AutoSize = True
        Me.lblDescr17.Location = New System.Drawing.Point(120, 77)
        Me.lblDescr17.Name = "lblDescr17"
        Me.lblDescr17.Size = New System.Drawing.Size(53, 13)
        Me.lblDescr17.TabIndex = 14
        Me.lblDescr17.Text = "Password"
        '
        'lblDescr16
        '
        Me.lblDescr16.AutoSize = True
        Me.lblDescr16.Location = New System.Drawing.Point(120, 52)
        Me.lblDescr16.Name = "lblDescr16"
        Me.lblDescr16.Size = New System.Drawing.Size(33, 13)
        Me.lblDescr16.TabIndex = 14
        Me.lblDescr16.Text = "Login"
        '
        'lblDescr18
        '
        Me.lblDescr18.AutoSize = True
        Me.lblDescr18.Location = New System.Drawing.Point(230, 26)
        Me.lblDescr18.Name = "lblDescr18"
        Me.lblDescr18.Size = New System.Drawing.Size(38, 13)
        Me.lblDescr18.TabIndex = 14
        Me.lblDescr18.Text = "Persist"
        '
        'lblDescr15
        '
        Me.lblDescr15.AutoSize = True
        Me.lblDescr15.Location = New System.Drawing.Point(120, 26)
        Me.lblDescr15.Name = "lblDescr15"
        Me.lblDescr15.Size = New System.Drawing.Size(44, 13)
        Me.lblDescr15.TabIndex = 14
        Me.lblDescr15.Text = "Сервер"
        '
        'btnDAQAdd
        '
        Me.btnDAQAdd.Location = New System.Drawing.Point(152, 143)
        Me.btnDAQAdd.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnDAQAdd.Name = "btnDAQAdd"
        Me.btnDAQAdd.Size = New System.Drawing.Size(65, 22)
        Me.btnDAQAdd.TabIndex = 6
        Me.btnDAQAdd.Text = "Добавить"
        Me.btnDAQAdd.UseVisualStyleBackColor = True
        '
        'cboxDAQPages
        '
        Me.cboxDAQPages.FormattingEnabled = True
        Me.cboxDAQPages.Location = New System.Drawing.Point(6, 144)
        Me.cboxDAQPages.Name = "cboxDAQPages"
        Me.cboxDAQPages.Size = New System.Drawing.Size(143, 21)
        Me.cboxDAQPages.TabIndex = 5
        '
        'cbxDAQActive
        '
        Me.cbxDAQActive.AutoSize = True
        Me.cbxDAQActive.Location = New System.Drawing.Point(7, 4)
        Me.cbxDAQActive.Name = "cbxDAQActive"
        Me.cbxDAQActive.Size = New System.Drawing.Size(68, 17)
        Me.cbxDAQActive.TabIndex = 0
        Me.cbxDAQActive.Text = "Активно"
        Me.cbxDAQActive.UseVisualStyleBackColor = True
        '
        'txtDAQPassword
        '
        Me.txtDAQPassword.Location = New System.Drawing.Point(6, 75)
        Me.txtDAQPassword.Name = "txtDAQPassword"
        Me.txtDAQPassword.Size = New System.Drawing.Size(113, 20)
        Me.txtDAQPassword.TabIndex = 3
        '
        'txtDAQLogin
        '
        Me.txtDAQLogin.Location = New System.Drawing.Point(6, 49)
        Me.txtDAQLogin.Name = "txtDAQLogin"
        Me.txtDAQLogin.Size = New System.Drawing.Size(113, 20)
        Me.txtDAQLogin.TabIndex = 2
        '
        'txtDAQAdress
        '
        Me.txtDAQAdress.Location = New System.Drawing.Point(6, 23)
        Me.txtDAQAdress.Name = "txtDAQAdress"
        Me.txtDAQAdress.Size = New System.Drawing.Size(113, 20)
        Me.txtDAQAdress.TabIndex = 1
        '
        'lblDAQProjFileName
        '
        Me.lblDAQProjFileName.AutoSize = True
        Me.lblDAQProjFileName.Location = New System.Drawing.Point(6, 99)
        Me.lblDAQProjFileName.Name = "lblDAQProjFileName"
        Me.lblDAQProjFileName.Size = New System.Drawing.Size(143, 13)
        Me.lblDAQProjFileName.TabIndex = 9
        Me.lblDAQProjFileName.Text = "Файл Проекта DAQFactory"
        '
        'btnDAQProjSel
        '
        Me.btnDAQProjSel.Location = New System.Drawing.Point(4, 113)
        Me.btnDAQProjSel.Name = "btnDAQProjSel"
        Me.btnDAQProjSel.Size = New System.Drawing.Size(145, 26)
        Me.btnDAQProjSel.TabIndex = 4
        Me.btnDAQProjSel.Text = "Выбрать файл проекта"
        Me.btnDAQProjSel.UseVisualStyleBackColor = True
        '
        'OutFileDialog
        '
        Me.OutFileDialog.DefaultExt = "txt"
        '
        'FolderSelect
        '
        Me.FolderSelect.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(161, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Интервал (с)"
        '
        'txtLogInterval
        '
        Me.txtLogInterval.Location = New System.Drawing.Point(111, 51)
        Me.txtLogInterval.Name = "txtLogInterval"
        Me.txtLogInterval.Size = New System.Drawing.Size(44, 20)
        Me.txtLogInterval.TabIndex = 21
        '
        'PropSettings
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(325, 262)
        Me.Controls.Add(Me.tabSettings)
        Me.Controls.Add(Me.tlpButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "PropSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Настройки"
        Me.tlpButtons.ResumeLayout(False)
        Me.tabSettings.ResumeLayout(False)
        Me.tpgProject.ResumeLayout(False)
        Me.tpgProject.PerformLayout()
        Me.tpgProgramm.ResumeLayout(False)
        Me.tpgProgramm.PerformLayout()
        Me.tpgAlerts.ResumeLayout(False)
        Me.tpgAlerts.PerformLayout()
        Me.tpgLog.ResumeLayout(False)
        Me.tpgLog.PerformLayout()
        Me.tpgFTP.ResumeLayout(False)
        Me.tpgFTP.PerformLayout()
        Me.tpgDAQ.ResumeLayout(False)
        Me.tpgDAQ.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Apply_Button As System.Windows.Forms.Button
    Friend WithEvents tabSettings As System.Windows.Forms.TabControl
    Friend WithEvents tpgProject As System.Windows.Forms.TabPage
    Friend WithEvents tpgProgramm As System.Windows.Forms.TabPage
    Friend WithEvents btnNetOutFileSelect As System.Windows.Forms.Button
    Friend WithEvents lblNetOutFile As System.Windows.Forms.Label
    Friend WithEvents txtNetRetry As System.Windows.Forms.TextBox
    Friend WithEvents lblDescript2 As System.Windows.Forms.Label
    Friend WithEvents txtNetInterval As System.Windows.Forms.TextBox
    Friend WithEvents lblDescript1 As System.Windows.Forms.Label
    Friend WithEvents OutFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tpgAlerts As System.Windows.Forms.TabPage
    Friend WithEvents tpgLog As System.Windows.Forms.TabPage
    Friend WithEvents tpgFTP As System.Windows.Forms.TabPage
    Friend WithEvents cbxPrgStartAfterLoad As System.Windows.Forms.CheckBox
    Friend WithEvents cbxPrgAutoload As System.Windows.Forms.CheckBox
    Friend WithEvents cbxPrgMinAtStart As System.Windows.Forms.CheckBox
    Friend WithEvents txtNetAlertLogLen As System.Windows.Forms.TextBox
    Friend WithEvents lblDescript3 As System.Windows.Forms.Label
    Friend WithEvents btmPrgProjectFile As System.Windows.Forms.Button
    Friend WithEvents lblPrgProjectFile As System.Windows.Forms.Label
    Friend WithEvents btnSoundFile As System.Windows.Forms.Button
    Friend WithEvents lblAlFile As System.Windows.Forms.Label
    Friend WithEvents cbxAlControlCrash As System.Windows.Forms.CheckBox
    Friend WithEvents cbxAlCrash As System.Windows.Forms.CheckBox
    Friend WithEvents cbxAlAnyError As System.Windows.Forms.CheckBox
    Friend WithEvents txtLogDeleteDays As System.Windows.Forms.TextBox
    Friend WithEvents cbxLogDelete As System.Windows.Forms.CheckBox
    Friend WithEvents lblDescript5 As System.Windows.Forms.Label
    Friend WithEvents txtLogDaysInLog As System.Windows.Forms.TextBox
    Friend WithEvents lblDescript4 As System.Windows.Forms.Label
    Friend WithEvents btnLogFolder As System.Windows.Forms.Button
    Friend WithEvents lblLogFolder As System.Windows.Forms.Label
    Friend WithEvents cbxLogActive As System.Windows.Forms.CheckBox
    Friend WithEvents lblDescript6 As System.Windows.Forms.Label
    Friend WithEvents txtFtpResultsInterval As System.Windows.Forms.TextBox
    Friend WithEvents lblDescript12 As System.Windows.Forms.Label
    Friend WithEvents txtFtpResultsFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblDescript11 As System.Windows.Forms.Label
    Friend WithEvents cbxFtpPutResults As System.Windows.Forms.CheckBox
    Friend WithEvents txtFtpPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblDescript10 As System.Windows.Forms.Label
    Friend WithEvents txtFtpLogin As System.Windows.Forms.TextBox
    Friend WithEvents lblDescript9 As System.Windows.Forms.Label
    Friend WithEvents txtFtpAdress As System.Windows.Forms.TextBox
    Friend WithEvents lblDescript8 As System.Windows.Forms.Label
    Friend WithEvents cbxFtpActive As System.Windows.Forms.CheckBox
    Friend WithEvents txtFtpLogInterval As System.Windows.Forms.TextBox
    Friend WithEvents lblDescript14 As System.Windows.Forms.Label
    Friend WithEvents txtFtpLogFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblDescript13 As System.Windows.Forms.Label
    Friend WithEvents cbxFtpPutLog As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderSelect As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cboxPriority As System.Windows.Forms.ComboBox
    Friend WithEvents tpgDAQ As System.Windows.Forms.TabPage
    Friend WithEvents lblDAQProjFileName As System.Windows.Forms.Label
    Friend WithEvents btnDAQProjSel As System.Windows.Forms.Button
    Friend WithEvents cbxDAQActive As System.Windows.Forms.CheckBox
    Friend WithEvents txtDAQPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtDAQLogin As System.Windows.Forms.TextBox
    Friend WithEvents txtDAQAdress As System.Windows.Forms.TextBox
    Friend WithEvents lblDescr17 As System.Windows.Forms.Label
    Friend WithEvents lblDescr16 As System.Windows.Forms.Label
    Friend WithEvents lblDescr15 As System.Windows.Forms.Label
    Friend WithEvents btnDAQAdd As System.Windows.Forms.Button
    Friend WithEvents cboxDAQPages As System.Windows.Forms.ComboBox
    Friend WithEvents txtDAQPersist As System.Windows.Forms.TextBox
    Friend WithEvents lblDescr18 As System.Windows.Forms.Label
    Friend WithEvents txtDAQInterval As System.Windows.Forms.TextBox
    Friend WithEvents lblDescr19 As System.Windows.Forms.Label
    Friend WithEvents btnDAQremove As System.Windows.Forms.Button
    Friend WithEvents txtLogFileName As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLogInterval As System.Windows.Forms.TextBox

End Class
