<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResult
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstResultTable = New System.Windows.Forms.ListView
        Me.clmName = New System.Windows.Forms.ColumnHeader
        Me.clmPath = New System.Windows.Forms.ColumnHeader
        Me.clmROM = New System.Windows.Forms.ColumnHeader
        Me.clmValue = New System.Windows.Forms.ColumnHeader
        Me.clmValType = New System.Windows.Forms.ColumnHeader
        Me.clmInfo = New System.Windows.Forms.ColumnHeader
        Me.tstresult = New System.Windows.Forms.ToolStrip
        Me.tstbtDelete = New System.Windows.Forms.ToolStripButton
        Me.tstbtFill = New System.Windows.Forms.ToolStripButton
        Me.tstresult.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstResultTable
        '
        Me.lstResultTable.AllowColumnReorder = True
        Me.lstResultTable.AutoArrange = False
        Me.lstResultTable.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmName, Me.clmPath, Me.clmROM, Me.clmValue, Me.clmValType, Me.clmInfo})
        Me.lstResultTable.FullRowSelect = True
        Me.lstResultTable.GridLines = True
        Me.lstResultTable.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstResultTable.HideSelection = False
        Me.lstResultTable.Location = New System.Drawing.Point(12, 33)
        Me.lstResultTable.Name = "lstResultTable"
        Me.lstResultTable.ShowItemToolTips = True
        Me.lstResultTable.Size = New System.Drawing.Size(791, 279)
        Me.lstResultTable.TabIndex = 0
        Me.lstResultTable.UseCompatibleStateImageBehavior = False
        Me.lstResultTable.View = System.Windows.Forms.View.Details
        '
        'clmName
        '
        Me.clmName.Text = "Имя"
        Me.clmName.Width = 100
        '
        'clmPath
        '
        Me.clmPath.Text = "Путь"
        Me.clmPath.Width = 140
        '
        'clmROM
        '
        Me.clmROM.Text = "ROM"
        Me.clmROM.Width = 108
        '
        'clmValue
        '
        Me.clmValue.Text = "Значение"
        Me.clmValue.Width = 63
        '
        'clmValType
        '
        Me.clmValType.Text = "Величина"
        Me.clmValType.Width = 77
        '
        'clmInfo
        '
        Me.clmInfo.Text = "Инфо"
        Me.clmInfo.Width = 296
        '
        'tstresult
        '
        Me.tstresult.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstbtDelete, Me.tstbtFill})
        Me.tstresult.Location = New System.Drawing.Point(0, 0)
        Me.tstresult.Name = "tstresult"
        Me.tstresult.Size = New System.Drawing.Size(815, 30)
        Me.tstresult.TabIndex = 1
        '
        'tstbtDelete
        '
        Me.tstbtDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstbtDelete.Image = My.Resources.delete
        Me.tstbtDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tstbtDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstbtDelete.Margin = New System.Windows.Forms.Padding(1, 1, 1, 2)
        Me.tstbtDelete.Name = "tstbtDelete"
        Me.tstbtDelete.Size = New System.Drawing.Size(23, 27)
        Me.tstbtDelete.Text = "Удалить выделенное"
        '
        'tstbtFill
        '
        Me.tstbtFill.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstbtFill.Image = My.Resources.Fill
        Me.tstbtFill.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tstbtFill.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstbtFill.Margin = New System.Windows.Forms.Padding(1, 1, 1, 2)
        Me.tstbtFill.Name = "tstbtFill"
        Me.tstbtFill.Size = New System.Drawing.Size(23, 27)
        Me.tstbtFill.Text = "Заполнить"
        '
        'frmResult
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(815, 324)
        Me.Controls.Add(Me.tstresult)
        Me.Controls.Add(Me.lstResultTable)
        Me.Name = "frmResult"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Таблица результатов"
        Me.tstresult.ResumeLayout(False)
        Me.tstresult.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lstResultTable As System.Windows.Forms.ListView
    Friend WithEvents tstresult As System.Windows.Forms.ToolStrip
    Friend WithEvents clmName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmROM As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmValType As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmInfo As System.Windows.Forms.ColumnHeader
    Friend WithEvents tstbtDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstbtFill As System.Windows.Forms.ToolStripButton
End Class
