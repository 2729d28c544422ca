<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogGraphs
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.ColorDialog = New System.Windows.Forms.ColorDialog
        Me.BottomToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.TopToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.RightToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.LeftToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.ContentPanel = New System.Windows.Forms.ToolStripContentPanel
        Me.TChart = New Steema.TeeChart.TChart
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.tlblDescript1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tlblTime = New System.Windows.Forms.ToolStripStatusLabel
        Me.tlblDescript2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tlblValue = New System.Windows.Forms.ToolStripStatusLabel
        Me.tlblDescript3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tlblTitle = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripContainer = New System.Windows.Forms.ToolStripContainer
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.tpgFile = New System.Windows.Forms.TabPage
        Me.cbxReduse = New System.Windows.Forms.CheckBox
        Me.txtReduse = New System.Windows.Forms.TextBox
        Me.cbxShowROM = New System.Windows.Forms.CheckBox
        Me.lsvSelectedDev = New System.Windows.Forms.ListView
        Me.colSelDev = New System.Windows.Forms.ColumnHeader
        Me.lsvAllDev = New System.Windows.Forms.ListView
        Me.colAllDev = New System.Windows.Forms.ColumnHeader
        Me.lsvFiles = New System.Windows.Forms.ListView
        Me.colFileName = New System.Windows.Forms.ColumnHeader
        Me.colCreated = New System.Windows.Forms.ColumnHeader
        Me.colLen = New System.Windows.Forms.ColumnHeader
        Me.colChanged = New System.Windows.Forms.ColumnHeader
        Me.colLines = New System.Windows.Forms.ColumnHeader
        Me.colDevices = New System.Windows.Forms.ColumnHeader
        Me.tstMain = New System.Windows.Forms.ToolStrip
        Me.tsbClear = New System.Windows.Forms.ToolStripButton
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton
        Me.tsbGraphs = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip.SuspendLayout()
        Me.ToolStripContainer.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer.ContentPanel.SuspendLayout()
        Me.ToolStripContainer.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.tpgFile.SuspendLayout()
        Me.tstMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Multiselect = True
        '
        'BottomToolStripPanel
        '
        Me.BottomToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.BottomToolStripPanel.Name = "BottomToolStripPanel"
        Me.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.BottomToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.BottomToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'TopToolStripPanel
        '
        Me.TopToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopToolStripPanel.Name = "TopToolStripPanel"
        Me.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TopToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TopToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'RightToolStripPanel
        '
        Me.RightToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.RightToolStripPanel.Name = "RightToolStripPanel"
        Me.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.RightToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.RightToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'LeftToolStripPanel
        '
        Me.LeftToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftToolStripPanel.Name = "LeftToolStripPanel"
        Me.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.LeftToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.LeftToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'ContentPanel
        '
        Me.ContentPanel.AutoScroll = True
        Me.ContentPanel.Size = New System.Drawing.Size(774, 464)
        '
        'TChart
        '
        Me.TChart.Aspect.ElevationFloat = 345
        Me.TChart.Aspect.RotationFloat = 345
        Me.TChart.Aspect.View3D = False
        Me.TChart.Axes.Bottom.Automatic = True
        Me.TChart.Axes.Bottom.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChart.Axes.Bottom.Grid.ZPosition = 0
        Me.TChart.Axes.Bottom.Labels.DateTimeFormat = "(d)  hh:mm"
        DirectCast(Me.TChart.Axes.Bottom.Labels, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Bottom.Labels, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Axes.Bottom.Labels, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Axes.Bottom.Title, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        Me.TChart.Axes.Depth.Automatic = True
        Me.TChart.Axes.Depth.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChart.Axes.Depth.Grid.ZPosition = 0
        DirectCast(Me.TChart.Axes.Depth.Labels, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Depth.Labels, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Axes.Depth.Labels, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Depth.Title, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Depth.Title, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Axes.Depth.Title, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        Me.TChart.Axes.DepthTop.Automatic = True
        Me.TChart.Axes.DepthTop.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChart.Axes.DepthTop.Grid.ZPosition = 0
        DirectCast(Me.TChart.Axes.DepthTop.Labels, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Axes.DepthTop.Labels, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Axes.DepthTop.Labels, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        DirectCast(Me.TChart.Axes.DepthTop.Title, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Axes.DepthTop.Title, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Axes.DepthTop.Title, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        Me.TChart.Axes.Left.Automatic = True
        Me.TChart.Axes.Left.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChart.Axes.Left.Grid.ZPosition = 0
        DirectCast(Me.TChart.Axes.Left.Labels, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Left.Labels, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Axes.Left.Labels, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Axes.Left.Title, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        Me.TChart.Axes.Right.Automatic = True
        Me.TChart.Axes.Right.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChart.Axes.Right.Grid.ZPosition = 0
        DirectCast(Me.TChart.Axes.Right.Labels, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Right.Labels, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Axes.Right.Labels, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Right.Title, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Right.Title, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Axes.Right.Title, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        Me.TChart.Axes.Top.Automatic = True
        Me.TChart.Axes.Top.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChart.Axes.Top.Grid.ZPosition = 0
        DirectCast(Me.TChart.Axes.Top.Labels, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Top.Labels, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Axes.Top.Labels, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Top.Title, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Axes.Top.Title, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Axes.Top.Title, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        Me.TChart.Cursor = System.Windows.Forms.Cursors.Default
        Me.TChart.Dock = System.Windows.Forms.DockStyle.Left
        DirectCast(Me.TChart.Footer, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Footer, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Footer, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        DirectCast(Me.TChart.Footer, Steema.TeeChart.Drawing.Shape).Visible = False
        DirectCast(Me.TChart.Header, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Header, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Header, Steema.TeeChart.Drawing.TextShape).Lines = New String() {"TeeChart"}
        DirectCast(Me.TChart.Header, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        DirectCast(Me.TChart.Header, Steema.TeeChart.Drawing.Shape).Visible = False
        DirectCast(Me.TChart.Legend, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Legend, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Legend.Title, Steema.TeeChart.Drawing.TextShape).Font.Bold = True
        DirectCast(Me.TChart.Legend.Title, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.Legend.Title, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.Legend.Title, Steema.TeeChart.Drawing.Shape).Pen.Visible = False
        DirectCast(Me.TChart.Legend.Title, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        DirectCast(Me.TChart.Legend, Steema.TeeChart.Drawing.Shape).Visible = False
        Me.TChart.Location = New System.Drawing.Point(0, 0)
        Me.TChart.Name = "TChart"
        Me.TChart.Panel.MarginBottom = 3
        Me.TChart.Panel.MarginRight = 6
        Me.TChart.Panel.MarginTop = 3
        DirectCast(Me.TChart.Panel, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        Me.TChart.Size = New System.Drawing.Size(298, 467)
        DirectCast(Me.TChart.SubFooter, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.SubFooter, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.SubFooter, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        DirectCast(Me.TChart.SubFooter, Steema.TeeChart.Drawing.Shape).Visible = False
        DirectCast(Me.TChart.SubHeader, Steema.TeeChart.Drawing.TextShape).Font.Shadow.Visible = False
        DirectCast(Me.TChart.SubHeader, Steema.TeeChart.Drawing.TextShape).Font.Unit = System.Drawing.GraphicsUnit.World
        DirectCast(Me.TChart.SubHeader, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        DirectCast(Me.TChart.SubHeader, Steema.TeeChart.Drawing.Shape).Visible = False
        Me.TChart.TabIndex = 0
        CType(Me.TChart.Walls.Back, Steema.TeeChart.Wall).AutoHide = False
        DirectCast(Me.TChart.Walls.Back, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        CType(Me.TChart.Walls.Bottom, Steema.TeeChart.Wall).AutoHide = False
        DirectCast(Me.TChart.Walls.Bottom, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        CType(Me.TChart.Walls.Left, Steema.TeeChart.Wall).AutoHide = False
        DirectCast(Me.TChart.Walls.Left, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        CType(Me.TChart.Walls.Right, Steema.TeeChart.Wall).AutoHide = False
        DirectCast(Me.TChart.Walls.Right, Steema.TeeChart.Drawing.Shape).Shadow.Visible = False
        '
        'StatusStrip
        '
        Me.StatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlblDescript1, Me.tlblTime, Me.tlblDescript2, Me.tlblValue, Me.tlblDescript3, Me.tlblTitle})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(774, 22)
        Me.StatusStrip.TabIndex = 2
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'tlblDescript1
        '
        Me.tlblDescript1.Name = "tlblDescript1"
        Me.tlblDescript1.Size = New System.Drawing.Size(44, 17)
        Me.tlblDescript1.Text = "Время"
        '
        'tlblTime
        '
        Me.tlblTime.Name = "tlblTime"
        Me.tlblTime.Size = New System.Drawing.Size(0, 17)
        '
        'tlblDescript2
        '
        Me.tlblDescript2.Name = "tlblDescript2"
        Me.tlblDescript2.Size = New System.Drawing.Size(64, 17)
        Me.tlblDescript2.Text = "Значение"
        '
        'tlblValue
        '
        Me.tlblValue.Name = "tlblValue"
        Me.tlblValue.Size = New System.Drawing.Size(0, 17)
        '
        'tlblDescript3
        '
        Me.tlblDescript3.Name = "tlblDescript3"
        Me.tlblDescript3.Size = New System.Drawing.Size(45, 17)
        Me.tlblDescript3.Text = "Линия"
        '
        'tlblTitle
        '
        Me.tlblTitle.Name = "tlblTitle"
        Me.tlblTitle.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripContainer
        '
        '
        'ToolStripContainer.BottomToolStripPanel
        '
        Me.ToolStripContainer.BottomToolStripPanel.Controls.Add(Me.StatusStrip)
        '
        'ToolStripContainer.ContentPanel
        '
        Me.ToolStripContainer.ContentPanel.AutoScroll = True
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.TabControl)
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.TChart)
        Me.ToolStripContainer.ContentPanel.Size = New System.Drawing.Size(774, 467)
        Me.ToolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer.LeftToolStripPanelVisible = False
        Me.ToolStripContainer.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer.Name = "ToolStripContainer"
        Me.ToolStripContainer.RightToolStripPanelVisible = False
        Me.ToolStripContainer.Size = New System.Drawing.Size(774, 489)
        Me.ToolStripContainer.TabIndex = 3
        Me.ToolStripContainer.Text = "ToolStripContainer1"
        Me.ToolStripContainer.TopToolStripPanelVisible = False
        '
        'TabControl
        '
        Me.TabControl.Alignment = System.Windows.Forms.TabAlignment.Right
        Me.TabControl.Controls.Add(Me.tpgFile)
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Right
        Me.TabControl.HotTrack = True
        Me.TabControl.Location = New System.Drawing.Point(304, 0)
        Me.TabControl.Multiline = True
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(470, 467)
        Me.TabControl.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabControl.TabIndex = 1
        '
        'tpgFile
        '
        Me.tpgFile.Controls.Add(Me.cbxReduse)
        Me.tpgFile.Controls.Add(Me.txtReduse)
        Me.tpgFile.Controls.Add(Me.cbxShowROM)
        Me.tpgFile.Controls.Add(Me.lsvSelectedDev)
        Me.tpgFile.Controls.Add(Me.lsvAllDev)
        Me.tpgFile.Controls.Add(Me.lsvFiles)
        Me.tpgFile.Controls.Add(Me.tstMain)
        Me.tpgFile.Location = New System.Drawing.Point(4, 4)
        Me.tpgFile.Name = "tpgFile"
        Me.tpgFile.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgFile.Size = New System.Drawing.Size(443, 459)
        Me.tpgFile.TabIndex = 0
        Me.tpgFile.Text = "Файл"
        Me.tpgFile.UseVisualStyleBackColor = True
        '
        'cbxReduse
        '
        Me.cbxReduse.AutoSize = True
        Me.cbxReduse.Checked = True
        Me.cbxReduse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxReduse.Location = New System.Drawing.Point(6, 436)
        Me.cbxReduse.Name = "cbxReduse"
        Me.cbxReduse.Size = New System.Drawing.Size(139, 17)
        Me.cbxReduse.TabIndex = 17
        Me.cbxReduse.Text = "Уменьшать записи до"
        Me.cbxReduse.UseVisualStyleBackColor = True
        '
        'txtReduse
        '
        Me.txtReduse.Location = New System.Drawing.Point(150, 434)
        Me.txtReduse.Name = "txtReduse"
        Me.txtReduse.Size = New System.Drawing.Size(89, 20)
        Me.txtReduse.TabIndex = 16
        Me.txtReduse.Text = "2000"
        '
        'cbxShowROM
        '
        Me.cbxShowROM.AutoSize = True
        Me.cbxShowROM.Location = New System.Drawing.Point(6, 416)
        Me.cbxShowROM.Name = "cbxShowROM"
        Me.cbxShowROM.Size = New System.Drawing.Size(152, 17)
        Me.cbxShowROM.TabIndex = 15
        Me.cbxShowROM.Text = "Показывать ROM номер"
        Me.cbxShowROM.UseVisualStyleBackColor = True
        '
        'lsvSelectedDev
        '
        Me.lsvSelectedDev.AllowDrop = True
        Me.lsvSelectedDev.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSelDev})
        Me.lsvSelectedDev.HideSelection = False
        Me.lsvSelectedDev.Location = New System.Drawing.Point(231, 170)
        Me.lsvSelectedDev.Name = "lsvSelectedDev"
        Me.lsvSelectedDev.ShowItemToolTips = True
        Me.lsvSelectedDev.Size = New System.Drawing.Size(205, 240)
        Me.lsvSelectedDev.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lsvSelectedDev.TabIndex = 14
        Me.lsvSelectedDev.UseCompatibleStateImageBehavior = False
        Me.lsvSelectedDev.View = System.Windows.Forms.View.Details
        '
        'colSelDev
        '
        Me.colSelDev.Text = "Выбранные устройства"
        Me.colSelDev.Width = 201
        '
        'lsvAllDev
        '
        Me.lsvAllDev.AllowDrop = True
        Me.lsvAllDev.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colAllDev})
        Me.lsvAllDev.HideSelection = False
        Me.lsvAllDev.Location = New System.Drawing.Point(6, 170)
        Me.lsvAllDev.Name = "lsvAllDev"
        Me.lsvAllDev.ShowItemToolTips = True
        Me.lsvAllDev.Size = New System.Drawing.Size(205, 240)
        Me.lsvAllDev.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lsvAllDev.TabIndex = 14
        Me.lsvAllDev.UseCompatibleStateImageBehavior = False
        Me.lsvAllDev.View = System.Windows.Forms.View.Details
        '
        'colAllDev
        '
        Me.colAllDev.Text = "Все устройства"
        Me.colAllDev.Width = 201
        '
        'lsvFiles
        '
        Me.lsvFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFileName, Me.colCreated, Me.colLen, Me.colChanged, Me.colLines, Me.colDevices})
        Me.lsvFiles.FullRowSelect = True
        Me.lsvFiles.GridLines = True
        Me.lsvFiles.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lsvFiles.HideSelection = False
        Me.lsvFiles.Location = New System.Drawing.Point(6, 36)
        Me.lsvFiles.Name = "lsvFiles"
        Me.lsvFiles.ShowItemToolTips = True
        Me.lsvFiles.Size = New System.Drawing.Size(430, 128)
        Me.lsvFiles.TabIndex = 13
        Me.lsvFiles.UseCompatibleStateImageBehavior = False
        Me.lsvFiles.View = System.Windows.Forms.View.Details
        '
        'colFileName
        '
        Me.colFileName.Text = "Имя"
        Me.colFileName.Width = 87
        '
        'colCreated
        '
        Me.colCreated.Text = "Первая запись"
        Me.colCreated.Width = 100
        '
        'colLen
        '
        Me.colLen.Text = "Длинна"
        Me.colLen.Width = 58
        '
        'colChanged
        '
        Me.colChanged.Text = "Последняя запись"
        '
        'colLines
        '
        Me.colLines.Text = "Строк"
        Me.colLines.Width = 44
        '
        'colDevices
        '
        Me.colDevices.Text = "Устройств"
        '
        'tstMain
        '
        Me.tstMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbClear, Me.tsbOpen, Me.tsbGraphs})
        Me.tstMain.Location = New System.Drawing.Point(3, 3)
        Me.tstMain.Name = "tstMain"
        Me.tstMain.Size = New System.Drawing.Size(437, 30)
        Me.tstMain.TabIndex = 12
        '
        'tsbClear
        '
        Me.tsbClear.AutoSize = False
        Me.tsbClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbClear.Image = My.Resources.Resources.newPro
        Me.tsbClear.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbClear.Name = "tsbClear"
        Me.tsbClear.Size = New System.Drawing.Size(27, 27)
        Me.tsbClear.Text = "Очистить список файлов"
        '
        'tsbOpen
        '
        Me.tsbOpen.AutoSize = False
        Me.tsbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpen.Image = My.Resources.Resources.Open
        Me.tsbOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Size = New System.Drawing.Size(27, 27)
        Me.tsbOpen.Text = "Открыть файлы журналов"
        '
        'tsbGraphs
        '
        Me.tsbGraphs.AutoSize = False
        Me.tsbGraphs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbGraphs.Image = My.Resources.Resources.Graphs
        Me.tsbGraphs.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbGraphs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGraphs.Name = "tsbGraphs"
        Me.tsbGraphs.Size = New System.Drawing.Size(27, 27)
        Me.tsbGraphs.Text = "Построить графики"
        '
        'LogGraphs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(774, 489)
        Me.Controls.Add(Me.ToolStripContainer)
        Me.Name = "LogGraphs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Просмотр журналов"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ToolStripContainer.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer.ResumeLayout(False)
        Me.ToolStripContainer.PerformLayout()
        Me.TabControl.ResumeLayout(False)
        Me.tpgFile.ResumeLayout(False)
        Me.tpgFile.PerformLayout()
        Me.tstMain.ResumeLayout(False)
        Me.tstMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents BottomToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents TopToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents RightToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents LeftToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ContentPanel As System.Windows.Forms.ToolStripContentPanel
    Friend WithEvents TChart As Steema.TeeChart.TChart
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents tlblDescript1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlblTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlblDescript2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlblValue As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tlblDescript3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlblTitle As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents tpgFile As System.Windows.Forms.TabPage
    Friend WithEvents cbxReduse As System.Windows.Forms.CheckBox
    Friend WithEvents txtReduse As System.Windows.Forms.TextBox
    Friend WithEvents cbxShowROM As System.Windows.Forms.CheckBox
    Friend WithEvents lsvSelectedDev As System.Windows.Forms.ListView
    Friend WithEvents colSelDev As System.Windows.Forms.ColumnHeader
    Friend WithEvents lsvAllDev As System.Windows.Forms.ListView
    Friend WithEvents colAllDev As System.Windows.Forms.ColumnHeader
    Friend WithEvents lsvFiles As System.Windows.Forms.ListView
    Friend WithEvents colFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCreated As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLen As System.Windows.Forms.ColumnHeader
    Friend WithEvents colChanged As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLines As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDevices As System.Windows.Forms.ColumnHeader
    Friend WithEvents tstMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbGraphs As System.Windows.Forms.ToolStripButton
End Class
