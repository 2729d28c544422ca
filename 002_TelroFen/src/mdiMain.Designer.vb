<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiMain))
        Me.mnsMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewErrors = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuResultTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSett = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNetRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNetAddDev = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheckOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteOffLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNetHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpCont = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.sstAlertLight = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sstMain = New System.Windows.Forms.StatusStrip()
        Me.sstEngineStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDescript = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblFTPResultCommand = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDescript1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.prgLog = New System.Windows.Forms.ToolStripProgressBar()
        Me.tstMain = New System.Windows.Forms.ToolStrip()
        Me.tsbNew = New System.Windows.Forms.ToolStripButton()
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.tsbRefresh = New System.Windows.Forms.ToolStripButton()
        Me.tsbSearch = New System.Windows.Forms.ToolStripButton()
        Me.tsbStart = New System.Windows.Forms.ToolStripButton()
        Me.tsbStop = New System.Windows.Forms.ToolStripButton()
        Me.tsbSettings = New System.Windows.Forms.ToolStripButton()
        Me.tsbTree = New System.Windows.Forms.ToolStripButton()
        Me.tsbResult = New System.Windows.Forms.ToolStripButton()
        Me.tsbAlerts = New System.Windows.Forms.ToolStripButton()
        Me.tsbGraphs = New System.Windows.Forms.ToolStripButton()
        Me.tsbFtpStart = New System.Windows.Forms.ToolStripButton()
        Me.tsbFtpStop = New System.Windows.Forms.ToolStripButton()
        Me.tscboxPages = New System.Windows.Forms.ToolStripComboBox()
        Me.tsbPageAdd = New System.Windows.Forms.ToolStripButton()
        Me.tsbChartEdit = New System.Windows.Forms.ToolStripButton()
        Me.tmrListingEngine = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ctcMain = New Xceed.Chart.ChartToolbarControl()
        Me.mnsMain.SuspendLayout()
        Me.sstMain.SuspendLayout()
        Me.tstMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnsMain
        '
        Me.mnsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuView, Me.mnuSett, Me.mnuNet, Me.mnuWindows, Me.mnuNetHelp})
        Me.mnsMain.Location = New Point(0, 0)
        Me.mnsMain.MdiWindowListItem = Me.mnuWindows
        Me.mnsMain.Name = "mnsMain"
        Me.mnsMain.Size = New Size(920, 24)
        Me.mnsMain.TabIndex = 1
        Me.mnsMain.Text = "MainMenu"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.ToolStripSeparator1, Me.mnuFileOpen, Me.mnuFileSave, Me.mnuFileSaveAs, Me.ToolStripSeparator2, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New Size(51, 20)
        Me.mnuFile.Text = "Файл"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.Size = New Size(174, 22)
        Me.mnuFileNew.Text = "Новая сеть"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New Size(171, 6)
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.Size = New Size(174, 22)
        Me.mnuFileOpen.Text = "Открыть"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.Size = New Size(174, 22)
        Me.mnuFileSave.Text = "Сохранить"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Size = New Size(174, 22)
        Me.mnuFileSaveAs.Text = "Сохранить как"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New Size(171, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New Size(174, 22)
        Me.mnuFileExit.Text = "Выход"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewTop, Me.mnuViewErrors, Me.mnuResultTable})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New Size(41, 20)
        Me.mnuView.Text = "Вид"
        '
        'mnuViewTop
        '
        Me.mnuViewTop.Name = "mnuViewTop"
        Me.mnuViewTop.Size = New Size(216, 22)
        Me.mnuViewTop.Text = "Дерево"
        '
        'mnuViewErrors
        '
        Me.mnuViewErrors.Name = "mnuViewErrors"
        Me.mnuViewErrors.Size = New Size(216, 22)
        Me.mnuViewErrors.Text = "Ошибки"
        '
        'mnuResultTable
        '
        Me.mnuResultTable.Name = "mnuResultTable"
        Me.mnuResultTable.Size = New Size(216, 22)
        Me.mnuResultTable.Text = "Таблица результатов"
        '
        'mnuSett
        '
        Me.mnuSett.Name = "mnuSett"
        Me.mnuSett.Size = New Size(81, 20)
        Me.mnuSett.Text = "Настройки"
        '
        'mnuNet
        '
        Me.mnuNet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNetRefresh, Me.mnuNetAddDev, Me.mnuCheckOnline, Me.mnuDeleteOffLine})
        Me.mnuNet.Name = "mnuNet"
        Me.mnuNet.Size = New Size(48, 20)
        Me.mnuNet.Text = "Сеть"
        '
        'mnuNetRefresh
        '
        Me.mnuNetRefresh.Name = "mnuNetRefresh"
        Me.mnuNetRefresh.Size = New Size(297, 22)
        Me.mnuNetRefresh.Text = "Полное обновление сети"
        '
        'mnuNetAddDev
        '
        Me.mnuNetAddDev.Name = "mnuNetAddDev"
        Me.mnuNetAddDev.Size = New Size(297, 22)
        Me.mnuNetAddDev.Text = "Добавить новые устройства"
        '
        'mnuCheckOnline
        '
        Me.mnuCheckOnline.Name = "mnuCheckOnline"
        Me.mnuCheckOnline.Size = New Size(297, 22)
        Me.mnuCheckOnline.Text = "Проверить подключение устройств"
        '
        'mnuDeleteOffLine
        '
        Me.mnuDeleteOffLine.Name = "mnuDeleteOffLine"
        Me.mnuDeleteOffLine.Size = New Size(297, 22)
        Me.mnuDeleteOffLine.Text = "Удалить отключенные"
        '
        'mnuWindows
        '
        Me.mnuWindows.Name = "mnuWindows"
        Me.mnuWindows.Size = New Size(49, 20)
        Me.mnuWindows.Text = "Окна"
        Me.mnuWindows.Visible = False
        '
        'mnuNetHelp
        '
        Me.mnuNetHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpCont, Me.mnuHelpAbout})
        Me.mnuNetHelp.Name = "mnuNetHelp"
        Me.mnuNetHelp.Size = New Size(69, 20)
        Me.mnuNetHelp.Text = "Справка"
        '
        'mnuHelpCont
        '
        Me.mnuHelpCont.Name = "mnuHelpCont"
        Me.mnuHelpCont.Size = New Size(166, 22)
        Me.mnuHelpCont.Text = "Помощь"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New Size(166, 22)
        Me.mnuHelpAbout.Text = "О Программе"
        '
        'sstAlertLight
        '
        Me.sstAlertLight.ForeColor = System.Drawing.Color.Gray
        Me.sstAlertLight.Name = "sstAlertLight"
        Me.sstAlertLight.Size = New Size(54, 20)
        Me.sstAlertLight.Text = "Ошибка"
        '
        'sstMain
        '
        Me.sstMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sstAlertLight, Me.sstEngineStatus, Me.lblDescript, Me.lblFTPResultCommand, Me.lblDescript1, Me.prgLog})
        Me.sstMain.Location = New Point(0, 437)
        Me.sstMain.Name = "sstMain"
        Me.sstMain.Size = New Size(920, 25)
        Me.sstMain.TabIndex = 9
        '
        'sstEngineStatus
        '
        Me.sstEngineStatus.Name = "sstEngineStatus"
        Me.sstEngineStatus.Size = New Size(78, 20)
        Me.sstEngineStatus.Text = "Остановлен"
        '
        'lblDescript
        '
        Me.lblDescript.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblDescript.Name = "lblDescript"
        Me.lblDescript.Size = New Size(79, 20)
        Me.lblDescript.Text = "FTP Status:"
        '
        'lblFTPResultCommand
        '
        Me.lblFTPResultCommand.AutoSize = False
        Me.lblFTPResultCommand.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblFTPResultCommand.Name = "lblFTPResultCommand"
        Me.lblFTPResultCommand.Size = New Size(300, 20)
        Me.lblFTPResultCommand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDescript1
        '
        Me.lblDescript1.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblDescript1.Name = "lblDescript1"
        Me.lblDescript1.Size = New Size(103, 20)
        Me.lblDescript1.Text = "FTP Log Status:"
        '
        'prgLog
        '
        Me.prgLog.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.prgLog.Name = "prgLog"
        Me.prgLog.Size = New Size(100, 19)
        Me.prgLog.ToolTipText = "Отправка файла журнала на FTP сервер"
        '
        'tstMain
        '
        Me.tstMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNew, Me.tsbOpen, Me.tsbSave, Me.tsbRefresh, Me.tsbSearch, Me.tsbStart, Me.tsbStop, Me.tsbSettings, Me.tsbTree, Me.tsbResult, Me.tsbAlerts, Me.tsbGraphs, Me.tsbFtpStart, Me.tsbFtpStop, Me.tscboxPages, Me.tsbPageAdd, Me.tsbChartEdit})
        Me.tstMain.Location = New Point(0, 24)
        Me.tstMain.Name = "tstMain"
        Me.tstMain.Size = New Size(920, 30)
        Me.tstMain.TabIndex = 11
        '
        'tsbNew
        '
        Me.tsbNew.AutoSize = False
        Me.tsbNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNew.Image = Global.TelroFen.My.Resources.Resources.newPro
        Me.tsbNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNew.Name = "tsbNew"
        Me.tsbNew.Size = New Size(27, 27)
        Me.tsbNew.Text = "Новый проект"
        '
        'tsbOpen
        '
        Me.tsbOpen.AutoSize = False
        Me.tsbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpen.Image = Global.TelroFen.My.Resources.Resources.Open
        Me.tsbOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Size = New Size(27, 27)
        Me.tsbOpen.Text = "Открыть"
        '
        'tsbSave
        '
        Me.tsbSave.AutoSize = False
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = Global.TelroFen.My.Resources.Resources.Save
        Me.tsbSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New Size(27, 27)
        Me.tsbSave.Text = "Сохранить"
        '
        'tsbRefresh
        '
        Me.tsbRefresh.AutoSize = False
        Me.tsbRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRefresh.Image = Global.TelroFen.My.Resources.Resources.Refresh1
        Me.tsbRefresh.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRefresh.Name = "tsbRefresh"
        Me.tsbRefresh.Size = New Size(27, 27)
        Me.tsbRefresh.Text = "Обновить"
        '
        'tsbSearch
        '
        Me.tsbSearch.AutoSize = False
        Me.tsbSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSearch.Image = Global.TelroFen.My.Resources.Resources.Search1
        Me.tsbSearch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSearch.Name = "tsbSearch"
        Me.tsbSearch.Size = New Size(27, 27)
        Me.tsbSearch.Text = "Поиск новых устройств"
        '
        'tsbStart
        '
        Me.tsbStart.AutoSize = False
        Me.tsbStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStart.Image = Global.TelroFen.My.Resources.Resources.Start
        Me.tsbStart.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStart.Name = "tsbStart"
        Me.tsbStart.Size = New Size(27, 27)
        Me.tsbStart.Text = "Начать опрос"
        '
        'tsbStop
        '
        Me.tsbStop.AutoSize = False
        Me.tsbStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStop.Enabled = False
        Me.tsbStop.Image = Global.TelroFen.My.Resources.Resources.bStop
        Me.tsbStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStop.Name = "tsbStop"
        Me.tsbStop.Size = New Size(27, 27)
        Me.tsbStop.Text = "Стоп"
        '
        'tsbSettings
        '
        Me.tsbSettings.AutoSize = False
        Me.tsbSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSettings.Image = Global.TelroFen.My.Resources.Resources.Settings
        Me.tsbSettings.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSettings.Name = "tsbSettings"
        Me.tsbSettings.Size = New Size(27, 27)
        Me.tsbSettings.Text = "Настройки"
        '
        'tsbTree
        '
        Me.tsbTree.AutoSize = False
        Me.tsbTree.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbTree.Image = Global.TelroFen.My.Resources.Resources.Tree
        Me.tsbTree.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbTree.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTree.Name = "tsbTree"
        Me.tsbTree.Size = New Size(27, 27)
        Me.tsbTree.Text = "Дерево"
        '
        'tsbResult
        '
        Me.tsbResult.AutoSize = False
        Me.tsbResult.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbResult.Image = Global.TelroFen.My.Resources.Resources.ResultTable
        Me.tsbResult.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbResult.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbResult.Name = "tsbResult"
        Me.tsbResult.Size = New Size(27, 27)
        Me.tsbResult.Text = "Таблица результатов"
        '
        'tsbAlerts
        '
        Me.tsbAlerts.AutoSize = False
        Me.tsbAlerts.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAlerts.Image = Global.TelroFen.My.Resources.Resources.ErrTable
        Me.tsbAlerts.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbAlerts.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAlerts.Name = "tsbAlerts"
        Me.tsbAlerts.Size = New Size(27, 27)
        Me.tsbAlerts.Text = "Таблица ошибок"
        '
        'tsbGraphs
        '
        Me.tsbGraphs.AutoSize = False
        Me.tsbGraphs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbGraphs.Image = Global.TelroFen.My.Resources.Resources.Graphs
        Me.tsbGraphs.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbGraphs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGraphs.Name = "tsbGraphs"
        Me.tsbGraphs.Size = New Size(27, 27)
        Me.tsbGraphs.Text = "Отображение журналов"
        '
        'tsbFtpStart
        '
        Me.tsbFtpStart.AutoSize = False
        Me.tsbFtpStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFtpStart.Image = Global.TelroFen.My.Resources.Resources.ftpStart
        Me.tsbFtpStart.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbFtpStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFtpStart.Name = "tsbFtpStart"
        Me.tsbFtpStart.Size = New Size(40, 27)
        Me.tsbFtpStart.Text = "Отображение журналов"
        Me.tsbFtpStart.Visible = False
        '
        'tsbFtpStop
        '
        Me.tsbFtpStop.AutoSize = False
        Me.tsbFtpStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFtpStop.Image = Global.TelroFen.My.Resources.Resources.ftpStop
        Me.tsbFtpStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbFtpStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFtpStop.Name = "tsbFtpStop"
        Me.tsbFtpStop.Size = New Size(40, 27)
        Me.tsbFtpStop.Text = "Отображение журналов"
        Me.tsbFtpStop.Visible = False
        '
        'tscboxPages
        '
        Me.tscboxPages.Name = "tscboxPages"
        Me.tscboxPages.Size = New Size(250, 30)
        '
        'tsbPageAdd
        '
        Me.tsbPageAdd.AutoSize = False
        Me.tsbPageAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPageAdd.Image = Global.TelroFen.My.Resources.Resources.newPage
        Me.tsbPageAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbPageAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPageAdd.Name = "tsbPageAdd"
        Me.tsbPageAdd.Size = New Size(27, 27)
        Me.tsbPageAdd.Text = "Добавить страницу"
        '
        'tsbChartEdit
        '
        Me.tsbChartEdit.AutoSize = False
        Me.tsbChartEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbChartEdit.Image = Global.TelroFen.My.Resources.Resources.ChartEdit
        Me.tsbChartEdit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbChartEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbChartEdit.Name = "tsbChartEdit"
        Me.tsbChartEdit.Size = New Size(27, 27)
        Me.tsbChartEdit.Text = "Панель управления страницой отобразить/спрятать"
        '
        'ctcMain
        '
        Me.ctcMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.SelectionToggle)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ContinuousZoomIn)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ContinuousZoomOut)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ChartStepSizePlus)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ChartStepSizeMinus)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ContinuousOffsetXMinus)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ContinuousOffsetXPlus)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ContinuousOffsetYMinus)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ContinuousOffsetYPlus)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ContinuousRotateLeft)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ContinuousRotateRight)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ContinuousLookUp)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ContinuousLookDown)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ContinuousBrightnessLightDown)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.ContinuousBrightnessLightUp)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.Copy)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.PrintPreview)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.Print)
        Me.ctcMain.ButtonsConfig.Add(Xceed.Chart.ChartToolbarButtons.SaveToFile)
        Me.ctcMain.ChartControl = Nothing
        Me.ctcMain.ChartSizeStep = 5.0!
        Me.ctcMain.ElevationStep = 10.0!
        Me.ctcMain.Location = New Point(0, 55)
        Me.ctcMain.Name = "ctcMain"
        Me.ctcMain.OffsetStep = 5.0!
        Me.ctcMain.RotationStep = 10.0!
        Me.ctcMain.Size = New Size(471, 26)
        Me.ctcMain.TabIndex = 13
        Me.ctcMain.Visible = False
        Me.ctcMain.ZoomStep = 5.0!
        '
        'mdiMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New Size(920, 462)
        Me.Controls.Add(Me.ctcMain)
        Me.Controls.Add(Me.tstMain)
        Me.Controls.Add(Me.sstMain)
        Me.Controls.Add(Me.mnsMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.mnsMain
        Me.Name = "mdiMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TelroFen"
        Me.mnsMain.ResumeLayout(False)
        Me.mnsMain.PerformLayout()
        Me.sstMain.ResumeLayout(False)
        Me.sstMain.PerformLayout()
        Me.tstMain.ResumeLayout(False)
        Me.tstMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnsMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSett As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewErrors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNetRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNetAddDev As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNetHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpCont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents sstAlertLight As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tstMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbStart As System.Windows.Forms.ToolStripButton
    Friend WithEvents tmrListingEngine As System.Windows.Forms.Timer
    Friend WithEvents sstEngineStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsbStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuCheckOnline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteOffLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuResultTable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbTree As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbResult As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAlerts As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbGraphs As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFtpStart As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFtpStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents prgLog As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblDescript As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblFTPResultCommand As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblDescript1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sstMain As System.Windows.Forms.StatusStrip
    Friend WithEvents tsbPageAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tscboxPages As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsbChartEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ctcMain As Xceed.Chart.ChartToolbarControl
End Class
