<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLabelEdit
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
        Me.lstLabels = New System.Windows.Forms.ListView()
        Me.colLabels = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colMesure = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colROM = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnRem = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.tbarVertical = New System.Windows.Forms.TrackBar()
        Me.tbarHorisont = New System.Windows.Forms.TrackBar()
        Me.cboxValType = New System.Windows.Forms.ComboBox()
        Me.nudAfterPoint = New System.Windows.Forms.NumericUpDown()
        Me.btnColor = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTextAfter = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTextBefore = New System.Windows.Forms.TextBox()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.tbarVertical, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbarHorisont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAfterPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstLabels
        '
        Me.lstLabels.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colLabels, Me.colMesure, Me.colROM})
        Me.lstLabels.FullRowSelect = True
        Me.lstLabels.GridLines = True
        Me.lstLabels.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstLabels.HideSelection = False
        Me.lstLabels.LabelEdit = True
        Me.lstLabels.Location = New System.Drawing.Point(33, 24)
        Me.lstLabels.MultiSelect = False
        Me.lstLabels.Name = "lstLabels"
        Me.lstLabels.ShowItemToolTips = True
        Me.lstLabels.Size = New System.Drawing.Size(293, 183)
        Me.lstLabels.TabIndex = 2
        Me.lstLabels.UseCompatibleStateImageBehavior = False
        Me.lstLabels.View = System.Windows.Forms.View.Details
        '
        'colLabels
        '
        Me.colLabels.Text = "Метки"
        Me.colLabels.Width = 96
        '
        'colMesure
        '
        Me.colMesure.Text = "Изм"
        Me.colMesure.Width = 34
        '
        'colROM
        '
        Me.colROM.Text = "ROM"
        Me.colROM.Width = 157
        '
        'btnRem
        '
        Me.btnRem.Location = New System.Drawing.Point(113, 213)
        Me.btnRem.Name = "btnRem"
        Me.btnRem.Size = New System.Drawing.Size(62, 26)
        Me.btnRem.TabIndex = 4
        Me.btnRem.Text = "Удалить"
        Me.btnRem.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(33, 213)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(74, 26)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Text = "Добавить"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(250, 329)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(75, 30)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(4, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 11
        Me.OK_Button.Text = "OK"
        '
        'tbarVertical
        '
        Me.tbarVertical.AutoSize = False
        Me.tbarVertical.Location = New System.Drawing.Point(7, 17)
        Me.tbarVertical.Maximum = 1000
        Me.tbarVertical.Name = "tbarVertical"
        Me.tbarVertical.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbarVertical.Size = New System.Drawing.Size(18, 198)
        Me.tbarVertical.TabIndex = 1
        Me.tbarVertical.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbarVertical.Value = 1000
        '
        'tbarHorisont
        '
        Me.tbarHorisont.AutoSize = False
        Me.tbarHorisont.Location = New System.Drawing.Point(24, 3)
        Me.tbarHorisont.Maximum = 1000
        Me.tbarHorisont.Name = "tbarHorisont"
        Me.tbarHorisont.Size = New System.Drawing.Size(311, 21)
        Me.tbarHorisont.TabIndex = 0
        Me.tbarHorisont.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'cboxValType
        '
        Me.cboxValType.FormattingEnabled = True
        Me.cboxValType.Location = New System.Drawing.Point(33, 251)
        Me.cboxValType.Name = "cboxValType"
        Me.cboxValType.Size = New System.Drawing.Size(89, 21)
        Me.cboxValType.TabIndex = 5
        '
        'nudAfterPoint
        '
        Me.nudAfterPoint.Location = New System.Drawing.Point(33, 278)
        Me.nudAfterPoint.Name = "nudAfterPoint"
        Me.nudAfterPoint.Size = New System.Drawing.Size(43, 20)
        Me.nudAfterPoint.TabIndex = 6
        '
        'btnColor
        '
        Me.btnColor.Location = New System.Drawing.Point(128, 251)
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(94, 21)
        Me.btnColor.TabIndex = 9
        Me.btnColor.Text = "Выбрать цвет"
        Me.btnColor.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(82, 280)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 13)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Знаков после запятой"
        '
        'txtTextAfter
        '
        Me.txtTextAfter.Location = New System.Drawing.Point(33, 330)
        Me.txtTextAfter.Name = "txtTextAfter"
        Me.txtTextAfter.Size = New System.Drawing.Size(89, 20)
        Me.txtTextAfter.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(128, 333)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 13)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Единица измерения"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(218, 307)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(117, 13)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Отображаемый текст"
        '
        'txtTextBefore
        '
        Me.txtTextBefore.Location = New System.Drawing.Point(33, 304)
        Me.txtTextBefore.Name = "txtTextBefore"
        Me.txtTextBefore.Size = New System.Drawing.Size(179, 20)
        Me.txtTextBefore.TabIndex = 7
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(228, 251)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(97, 21)
        Me.btnFont.TabIndex = 10
        Me.btnFont.Text = "Выбрать шрифт"
        Me.btnFont.UseVisualStyleBackColor = True
        '
        'frmLabelEdit
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.OK_Button
        Me.ClientSize = New System.Drawing.Size(337, 371)
        Me.Controls.Add(Me.txtTextBefore)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtTextAfter)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboxValType)
        Me.Controls.Add(Me.nudAfterPoint)
        Me.Controls.Add(Me.btnFont)
        Me.Controls.Add(Me.btnColor)
        Me.Controls.Add(Me.tbarHorisont)
        Me.Controls.Add(Me.tbarVertical)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lstLabels)
        Me.Controls.Add(Me.btnRem)
        Me.Controls.Add(Me.btnAdd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmLabelEdit"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Метки"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.tbarVertical, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbarHorisont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAfterPoint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstLabels As System.Windows.Forms.ListView
    Friend WithEvents colLabels As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnRem As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents colMesure As System.Windows.Forms.ColumnHeader
    Friend WithEvents tbarVertical As System.Windows.Forms.TrackBar
    Friend WithEvents tbarHorisont As System.Windows.Forms.TrackBar
    Friend WithEvents cboxValType As System.Windows.Forms.ComboBox
    Friend WithEvents nudAfterPoint As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnColor As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTextAfter As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTextBefore As System.Windows.Forms.TextBox
    Friend WithEvents colROM As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnFont As System.Windows.Forms.Button
End Class
