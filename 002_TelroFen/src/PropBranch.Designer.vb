<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropBranch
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.nudResolution = New System.Windows.Forms.NumericUpDown
        Me.lblResolution = New System.Windows.Forms.Label
        Me.chkAutoTConvert = New System.Windows.Forms.CheckBox
        Me.txtTConvert = New System.Windows.Forms.TextBox
        Me.lblTConvert = New System.Windows.Forms.Label
        Me.gbxTmp = New System.Windows.Forms.GroupBox
        Me.lblBranch = New System.Windows.Forms.Label
        Me.lblBranchName = New System.Windows.Forms.Label
        Me.chkEnabled = New System.Windows.Forms.CheckBox
        Me.lblOnline = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.nudResolution, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxTmp.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(257, 150)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'nudResolution
        '
        Me.nudResolution.Location = New System.Drawing.Point(6, 19)
        Me.nudResolution.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.nudResolution.Minimum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudResolution.Name = "nudResolution"
        Me.nudResolution.Size = New System.Drawing.Size(40, 20)
        Me.nudResolution.TabIndex = 0
        Me.nudResolution.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'lblResolution
        '
        Me.lblResolution.AutoSize = True
        Me.lblResolution.Location = New System.Drawing.Point(52, 21)
        Me.lblResolution.Name = "lblResolution"
        Me.lblResolution.Size = New System.Drawing.Size(70, 13)
        Me.lblResolution.TabIndex = 3
        Me.lblResolution.Text = "Разрешение"
        '
        'chkAutoTConvert
        '
        Me.chkAutoTConvert.AutoSize = True
        Me.chkAutoTConvert.Location = New System.Drawing.Point(6, 71)
        Me.chkAutoTConvert.Name = "chkAutoTConvert"
        Me.chkAutoTConvert.Size = New System.Drawing.Size(276, 17)
        Me.chkAutoTConvert.TabIndex = 2
        Me.chkAutoTConvert.Text = "Автоматически выбирать время на конвертацию"
        Me.chkAutoTConvert.UseVisualStyleBackColor = True
        '
        'txtTConvert
        '
        Me.txtTConvert.Location = New System.Drawing.Point(6, 45)
        Me.txtTConvert.Name = "txtTConvert"
        Me.txtTConvert.Size = New System.Drawing.Size(40, 20)
        Me.txtTConvert.TabIndex = 1
        '
        'lblTConvert
        '
        Me.lblTConvert.AutoSize = True
        Me.lblTConvert.Location = New System.Drawing.Point(52, 48)
        Me.lblTConvert.Name = "lblTConvert"
        Me.lblTConvert.Size = New System.Drawing.Size(125, 13)
        Me.lblTConvert.TabIndex = 6
        Me.lblTConvert.Text = "Время на конвертацию"
        '
        'gbxTmp
        '
        Me.gbxTmp.Controls.Add(Me.nudResolution)
        Me.gbxTmp.Controls.Add(Me.chkAutoTConvert)
        Me.gbxTmp.Controls.Add(Me.lblTConvert)
        Me.gbxTmp.Controls.Add(Me.lblResolution)
        Me.gbxTmp.Controls.Add(Me.txtTConvert)
        Me.gbxTmp.Location = New System.Drawing.Point(12, 12)
        Me.gbxTmp.Name = "gbxTmp"
        Me.gbxTmp.Size = New System.Drawing.Size(308, 97)
        Me.gbxTmp.TabIndex = 0
        Me.gbxTmp.TabStop = False
        Me.gbxTmp.Text = "Настройки для с DS18B20 расположенных на ветке"
        '
        'lblBranch
        '
        Me.lblBranch.AutoSize = True
        Me.lblBranch.Location = New System.Drawing.Point(15, 142)
        Me.lblBranch.Name = "lblBranch"
        Me.lblBranch.Size = New System.Drawing.Size(40, 13)
        Me.lblBranch.TabIndex = 8
        Me.lblBranch.Text = "Ветка:"
        '
        'lblBranchName
        '
        Me.lblBranchName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBranchName.Location = New System.Drawing.Point(98, 141)
        Me.lblBranchName.Name = "lblBranchName"
        Me.lblBranchName.Size = New System.Drawing.Size(58, 17)
        Me.lblBranchName.TabIndex = 9
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Location = New System.Drawing.Point(18, 115)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(70, 17)
        Me.chkEnabled.TabIndex = 1
        Me.chkEnabled.Text = "Включен"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'lblOnline
        '
        Me.lblOnline.AutoSize = True
        Me.lblOnline.Location = New System.Drawing.Point(23, 165)
        Me.lblOnline.Name = "lblOnline"
        Me.lblOnline.Size = New System.Drawing.Size(0, 13)
        Me.lblOnline.TabIndex = 23
        '
        'PropBranch
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(415, 191)
        Me.Controls.Add(Me.lblOnline)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.lblBranchName)
        Me.Controls.Add(Me.lblBranch)
        Me.Controls.Add(Me.gbxTmp)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "PropBranch"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Свойства Ветки"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.nudResolution, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxTmp.ResumeLayout(False)
        Me.gbxTmp.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents nudResolution As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblResolution As System.Windows.Forms.Label
    Friend WithEvents chkAutoTConvert As System.Windows.Forms.CheckBox
    Friend WithEvents txtTConvert As System.Windows.Forms.TextBox
    Friend WithEvents lblTConvert As System.Windows.Forms.Label
    Friend WithEvents gbxTmp As System.Windows.Forms.GroupBox
    Friend WithEvents lblBranch As System.Windows.Forms.Label
    Friend WithEvents lblBranchName As System.Windows.Forms.Label
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblOnline As System.Windows.Forms.Label
End Class
