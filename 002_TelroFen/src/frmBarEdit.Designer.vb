<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBarEdit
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
        Me.cboxValType = New System.Windows.Forms.ComboBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.lstBar = New System.Windows.Forms.ListView
        Me.colBars = New System.Windows.Forms.ColumnHeader
        Me.colROM = New System.Windows.Forms.ColumnHeader
        Me.btnRem = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnBackCol = New System.Windows.Forms.Button
        Me.btnForecol = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtMin = New System.Windows.Forms.TextBox
        Me.txtMax = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbxScale = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboxValType
        '
        Me.cboxValType.FormattingEnabled = True
        Me.cboxValType.Location = New System.Drawing.Point(169, 200)
        Me.cboxValType.Name = "cboxValType"
        Me.cboxValType.Size = New System.Drawing.Size(115, 21)
        Me.cboxValType.TabIndex = 6
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(219, 296)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(75, 30)
        Me.TableLayoutPanel1.TabIndex = 9
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(4, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 10
        Me.OK_Button.Text = "OK"
        '
        'lstBar
        '
        Me.lstBar.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colBars, Me.colROM})
        Me.lstBar.FullRowSelect = True
        Me.lstBar.GridLines = True
        Me.lstBar.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstBar.HideSelection = False
        Me.lstBar.LabelEdit = True
        Me.lstBar.Location = New System.Drawing.Point(7, 7)
        Me.lstBar.MultiSelect = False
        Me.lstBar.Name = "lstBar"
        Me.lstBar.Size = New System.Drawing.Size(293, 183)
        Me.lstBar.TabIndex = 0
        Me.lstBar.UseCompatibleStateImageBehavior = False
        Me.lstBar.View = System.Windows.Forms.View.Details
        '
        'colBars
        '
        Me.colBars.Text = "Бар"
        Me.colBars.Width = 121
        '
        'colROM
        '
        Me.colROM.Text = "ROM"
        Me.colROM.Width = 167
        '
        'btnRem
        '
        Me.btnRem.Location = New System.Drawing.Point(92, 196)
        Me.btnRem.Name = "btnRem"
        Me.btnRem.Size = New System.Drawing.Size(62, 26)
        Me.btnRem.TabIndex = 2
        Me.btnRem.Text = "Удалить"
        Me.btnRem.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(12, 196)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(74, 26)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Добавить"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnBackCol
        '
        Me.btnBackCol.Location = New System.Drawing.Point(12, 228)
        Me.btnBackCol.Name = "btnBackCol"
        Me.btnBackCol.Size = New System.Drawing.Size(33, 23)
        Me.btnBackCol.TabIndex = 3
        Me.btnBackCol.UseVisualStyleBackColor = True
        '
        'btnForecol
        '
        Me.btnForecol.Location = New System.Drawing.Point(12, 257)
        Me.btnForecol.Name = "btnForecol"
        Me.btnForecol.Size = New System.Drawing.Size(33, 23)
        Me.btnForecol.TabIndex = 4
        Me.btnForecol.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(223, 232)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Минимум"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(223, 261)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "Максимум"
        '
        'txtMin
        '
        Me.txtMin.Location = New System.Drawing.Point(169, 229)
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Size = New System.Drawing.Size(48, 20)
        Me.txtMin.TabIndex = 7
        '
        'txtMax
        '
        Me.txtMax.Location = New System.Drawing.Point(169, 258)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(48, 20)
        Me.txtMax.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(66, 233)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Цвет фона"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(66, 262)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Цвет бара"
        '
        'cbxScale
        '
        Me.cbxScale.AutoSize = True
        Me.cbxScale.Location = New System.Drawing.Point(12, 286)
        Me.cbxScale.Name = "cbxScale"
        Me.cbxScale.Size = New System.Drawing.Size(59, 17)
        Me.cbxScale.TabIndex = 5
        Me.cbxScale.Text = "Шкала"
        Me.cbxScale.UseVisualStyleBackColor = True
        '
        'frmBarEdit
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.OK_Button
        Me.ClientSize = New System.Drawing.Size(306, 338)
        Me.Controls.Add(Me.cbxScale)
        Me.Controls.Add(Me.txtMax)
        Me.Controls.Add(Me.txtMin)
        Me.Controls.Add(Me.btnForecol)
        Me.Controls.Add(Me.btnBackCol)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboxValType)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lstBar)
        Me.Controls.Add(Me.btnRem)
        Me.Controls.Add(Me.btnAdd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmBarEdit"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Бары"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboxValType As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents lstBar As System.Windows.Forms.ListView
    Friend WithEvents colBars As System.Windows.Forms.ColumnHeader
    Friend WithEvents colROM As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnRem As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnBackCol As System.Windows.Forms.Button
    Friend WithEvents btnForecol As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtMin As System.Windows.Forms.TextBox
    Friend WithEvents txtMax As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbxScale As System.Windows.Forms.CheckBox
End Class
