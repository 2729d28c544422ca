<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropFunction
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
        Me.components = New System.ComponentModel.Container
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.lstArgs = New System.Windows.Forms.ListView
        Me.colText = New System.Windows.Forms.ColumnHeader
        Me.colROM = New System.Windows.Forms.ColumnHeader
        Me.colMesure = New System.Windows.Forms.ColumnHeader
        Me.colVarName = New System.Windows.Forms.ColumnHeader
        Me.txtFormula = New System.Windows.Forms.TextBox
        Me.cboxValType = New System.Windows.Forms.ComboBox
        Me.btnRem = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.tmrRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.lblResult = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(254, 307)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 12
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 11
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 12
        Me.Cancel_Button.Text = "Cancel"
        '
        'lstArgs
        '
        Me.lstArgs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colText, Me.colROM, Me.colMesure, Me.colVarName})
        Me.lstArgs.FullRowSelect = True
        Me.lstArgs.GridLines = True
        Me.lstArgs.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstArgs.HideSelection = False
        Me.lstArgs.LabelEdit = True
        Me.lstArgs.Location = New System.Drawing.Point(12, 12)
        Me.lstArgs.MultiSelect = False
        Me.lstArgs.Name = "lstArgs"
        Me.lstArgs.ShowItemToolTips = True
        Me.lstArgs.Size = New System.Drawing.Size(387, 183)
        Me.lstArgs.TabIndex = 13
        Me.lstArgs.UseCompatibleStateImageBehavior = False
        Me.lstArgs.View = System.Windows.Forms.View.Details
        '
        'colText
        '
        Me.colText.Text = "Имя канала"
        Me.colText.Width = 139
        '
        'colROM
        '
        Me.colROM.Text = "ROM"
        Me.colROM.Width = 171
        '
        'colMesure
        '
        Me.colMesure.Text = "Изм"
        Me.colMesure.Width = 38
        '
        'colVarName
        '
        Me.colVarName.Text = "Имя"
        Me.colVarName.Width = 35
        '
        'txtFormula
        '
        Me.txtFormula.Location = New System.Drawing.Point(12, 233)
        Me.txtFormula.Name = "txtFormula"
        Me.txtFormula.Size = New System.Drawing.Size(387, 20)
        Me.txtFormula.TabIndex = 14
        '
        'cboxValType
        '
        Me.cboxValType.FormattingEnabled = True
        Me.cboxValType.Location = New System.Drawing.Point(160, 205)
        Me.cboxValType.Name = "cboxValType"
        Me.cboxValType.Size = New System.Drawing.Size(154, 21)
        Me.cboxValType.TabIndex = 15
        '
        'btnRem
        '
        Me.btnRem.Location = New System.Drawing.Point(92, 201)
        Me.btnRem.Name = "btnRem"
        Me.btnRem.Size = New System.Drawing.Size(62, 26)
        Me.btnRem.TabIndex = 17
        Me.btnRem.Text = "Удалить"
        Me.btnRem.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(12, 201)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(74, 26)
        Me.btnAdd.TabIndex = 16
        Me.btnAdd.Text = "Добавить"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'tmrRefresh
        '
        '
        'lblResult
        '
        Me.lblResult.AutoSize = True
        Me.lblResult.Location = New System.Drawing.Point(12, 266)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(39, 13)
        Me.lblResult.TabIndex = 18
        Me.lblResult.Text = "Label1"
        '
        'PropFunction
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(412, 348)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.btnRem)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.cboxValType)
        Me.Controls.Add(Me.txtFormula)
        Me.Controls.Add(Me.lstArgs)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "PropFunction"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Функция"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lstArgs As System.Windows.Forms.ListView
    Friend WithEvents colText As System.Windows.Forms.ColumnHeader
    Friend WithEvents colROM As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMesure As System.Windows.Forms.ColumnHeader
    Friend WithEvents colVarName As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtFormula As System.Windows.Forms.TextBox
    Friend WithEvents cboxValType As System.Windows.Forms.ComboBox
    Friend WithEvents btnRem As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents tmrRefresh As System.Windows.Forms.Timer
    Friend WithEvents lblResult As System.Windows.Forms.Label
End Class
