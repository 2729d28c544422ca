<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Prop2438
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.cbxT = New System.Windows.Forms.CheckBox()
        Me.cbxVsens = New System.Windows.Forms.CheckBox()
        Me.cbxHIH = New System.Windows.Forms.CheckBox()
        Me.cbxVAD = New System.Windows.Forms.CheckBox()
        Me.cbxVDD = New System.Windows.Forms.CheckBox()
        Me.lblT = New System.Windows.Forms.Label()
        Me.lblHIH = New System.Windows.Forms.Label()
        Me.lblVsens = New System.Windows.Forms.Label()
        Me.lblVDD = New System.Windows.Forms.Label()
        Me.lblVAD = New System.Windows.Forms.Label()
        Me.txtT = New System.Windows.Forms.TextBox()
        Me.txtVAD = New System.Windows.Forms.TextBox()
        Me.txtVDD = New System.Windows.Forms.TextBox()
        Me.txtVsens = New System.Windows.Forms.TextBox()
        Me.txtHIH = New System.Windows.Forms.TextBox()
        Me.lblCorrection = New System.Windows.Forms.Label()
        Me.lblToCheck = New System.Windows.Forms.Label()
        Me.lblLastValue = New System.Windows.Forms.Label()
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.cbxUser = New System.Windows.Forms.CheckBox()
        Me.lblDescript1 = New System.Windows.Forms.Label()
        Me.lblDescript2 = New System.Windows.Forms.Label()
        Me.txtKoefficient = New System.Windows.Forms.TextBox()
        Me.txtConstanta = New System.Windows.Forms.TextBox()
        Me.lblOnline = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(127, 279)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 15
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 16
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 17
        Me.Cancel_Button.Text = "Cancel"
        '
        'cbxT
        '
        Me.cbxT.AutoSize = True
        Me.cbxT.Location = New System.Drawing.Point(15, 42)
        Me.cbxT.Name = "cbxT"
        Me.cbxT.Size = New System.Drawing.Size(38, 17)
        Me.cbxT.TabIndex = 0
        Me.cbxT.Text = "t'C"
        Me.cbxT.UseVisualStyleBackColor = True
        '
        'cbxVsens
        '
        Me.cbxVsens.AutoSize = True
        Me.cbxVsens.Location = New System.Drawing.Point(15, 120)
        Me.cbxVsens.Name = "cbxVsens"
        Me.cbxVsens.Size = New System.Drawing.Size(55, 17)
        Me.cbxVsens.TabIndex = 3
        Me.cbxVsens.Text = "Vsens"
        Me.cbxVsens.UseVisualStyleBackColor = True
        '
        'cbxHIH
        '
        Me.cbxHIH.AutoSize = True
        Me.cbxHIH.Location = New System.Drawing.Point(15, 146)
        Me.cbxHIH.Name = "cbxHIH"
        Me.cbxHIH.Size = New System.Drawing.Size(45, 17)
        Me.cbxHIH.TabIndex = 4
        Me.cbxHIH.Text = "HIH"
        Me.cbxHIH.UseVisualStyleBackColor = True
        '
        'cbxVAD
        '
        Me.cbxVAD.AutoSize = True
        Me.cbxVAD.Location = New System.Drawing.Point(15, 68)
        Me.cbxVAD.Name = "cbxVAD"
        Me.cbxVAD.Size = New System.Drawing.Size(48, 17)
        Me.cbxVAD.TabIndex = 1
        Me.cbxVAD.Text = "VAD"
        Me.cbxVAD.UseVisualStyleBackColor = True
        '
        'cbxVDD
        '
        Me.cbxVDD.AutoSize = True
        Me.cbxVDD.Location = New System.Drawing.Point(15, 94)
        Me.cbxVDD.Name = "cbxVDD"
        Me.cbxVDD.Size = New System.Drawing.Size(49, 17)
        Me.cbxVDD.TabIndex = 2
        Me.cbxVDD.Text = "VDD"
        Me.cbxVDD.UseVisualStyleBackColor = True
        '
        'lblT
        '
        Me.lblT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblT.Location = New System.Drawing.Point(82, 42)
        Me.lblT.Name = "lblT"
        Me.lblT.Size = New System.Drawing.Size(88, 13)
        Me.lblT.TabIndex = 7
        '
        'lblHIH
        '
        Me.lblHIH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHIH.Location = New System.Drawing.Point(82, 146)
        Me.lblHIH.Name = "lblHIH"
        Me.lblHIH.Size = New System.Drawing.Size(88, 13)
        Me.lblHIH.TabIndex = 8
        '
        'lblVsens
        '
        Me.lblVsens.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVsens.Location = New System.Drawing.Point(82, 121)
        Me.lblVsens.Name = "lblVsens"
        Me.lblVsens.Size = New System.Drawing.Size(88, 13)
        Me.lblVsens.TabIndex = 9
        '
        'lblVDD
        '
        Me.lblVDD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVDD.Location = New System.Drawing.Point(82, 95)
        Me.lblVDD.Name = "lblVDD"
        Me.lblVDD.Size = New System.Drawing.Size(88, 13)
        Me.lblVDD.TabIndex = 10
        '
        'lblVAD
        '
        Me.lblVAD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVAD.Location = New System.Drawing.Point(82, 69)
        Me.lblVAD.Name = "lblVAD"
        Me.lblVAD.Size = New System.Drawing.Size(88, 13)
        Me.lblVAD.TabIndex = 11
        '
        'txtT
        '
        Me.txtT.Location = New System.Drawing.Point(199, 40)
        Me.txtT.Name = "txtT"
        Me.txtT.Size = New System.Drawing.Size(60, 20)
        Me.txtT.TabIndex = 6
        '
        'txtVAD
        '
        Me.txtVAD.Location = New System.Drawing.Point(199, 66)
        Me.txtVAD.Name = "txtVAD"
        Me.txtVAD.Size = New System.Drawing.Size(60, 20)
        Me.txtVAD.TabIndex = 7
        '
        'txtVDD
        '
        Me.txtVDD.Location = New System.Drawing.Point(199, 92)
        Me.txtVDD.Name = "txtVDD"
        Me.txtVDD.Size = New System.Drawing.Size(60, 20)
        Me.txtVDD.TabIndex = 8
        '
        'txtVsens
        '
        Me.txtVsens.Location = New System.Drawing.Point(199, 118)
        Me.txtVsens.Name = "txtVsens"
        Me.txtVsens.Size = New System.Drawing.Size(60, 20)
        Me.txtVsens.TabIndex = 9
        '
        'txtHIH
        '
        Me.txtHIH.Location = New System.Drawing.Point(199, 144)
        Me.txtHIH.Name = "txtHIH"
        Me.txtHIH.Size = New System.Drawing.Size(60, 20)
        Me.txtHIH.TabIndex = 10
        '
        'lblCorrection
        '
        Me.lblCorrection.AutoSize = True
        Me.lblCorrection.Location = New System.Drawing.Point(198, 9)
        Me.lblCorrection.Name = "lblCorrection"
        Me.lblCorrection.Size = New System.Drawing.Size(57, 13)
        Me.lblCorrection.TabIndex = 17
        Me.lblCorrection.Text = "Поправка"
        '
        'lblToCheck
        '
        Me.lblToCheck.AutoSize = True
        Me.lblToCheck.Location = New System.Drawing.Point(12, 9)
        Me.lblToCheck.Name = "lblToCheck"
        Me.lblToCheck.Size = New System.Drawing.Size(64, 13)
        Me.lblToCheck.TabIndex = 18
        Me.lblToCheck.Text = "Измерять?"
        '
        'lblLastValue
        '
        Me.lblLastValue.AutoSize = True
        Me.lblLastValue.Location = New System.Drawing.Point(79, 9)
        Me.lblLastValue.Name = "lblLastValue"
        Me.lblLastValue.Size = New System.Drawing.Size(113, 13)
        Me.lblLastValue.TabIndex = 19
        Me.lblLastValue.Text = "Последнее значение"
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Location = New System.Drawing.Point(12, 250)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(70, 17)
        Me.chkEnabled.TabIndex = 14
        Me.chkEnabled.Text = "Включен"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(199, 183)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(60, 20)
        Me.txtUser.TabIndex = 11
        '
        'lblUser
        '
        Me.lblUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblUser.Location = New System.Drawing.Point(82, 186)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(88, 13)
        Me.lblUser.TabIndex = 22
        '
        'cbxUser
        '
        Me.cbxUser.AutoSize = True
        Me.cbxUser.Location = New System.Drawing.Point(15, 185)
        Me.cbxUser.Name = "cbxUser"
        Me.cbxUser.Size = New System.Drawing.Size(48, 17)
        Me.cbxUser.TabIndex = 5
        Me.cbxUser.Text = "User"
        Me.cbxUser.UseVisualStyleBackColor = True
        '
        'lblDescript1
        '
        Me.lblDescript1.AutoSize = True
        Me.lblDescript1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDescript1.Location = New System.Drawing.Point(23, 209)
        Me.lblDescript1.Name = "lblDescript1"
        Me.lblDescript1.Size = New System.Drawing.Size(53, 20)
        Me.lblDescript1.TabIndex = 24
        Me.lblDescript1.Text = "VAD *"
        '
        'lblDescript2
        '
        Me.lblDescript2.AutoSize = True
        Me.lblDescript2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDescript2.Location = New System.Drawing.Point(174, 207)
        Me.lblDescript2.Name = "lblDescript2"
        Me.lblDescript2.Size = New System.Drawing.Size(18, 20)
        Me.lblDescript2.TabIndex = 25
        Me.lblDescript2.Text = "+"
        '
        'txtKoefficient
        '
        Me.txtKoefficient.Location = New System.Drawing.Point(82, 209)
        Me.txtKoefficient.Name = "txtKoefficient"
        Me.txtKoefficient.Size = New System.Drawing.Size(88, 20)
        Me.txtKoefficient.TabIndex = 12
        '
        'txtConstanta
        '
        Me.txtConstanta.Location = New System.Drawing.Point(199, 209)
        Me.txtConstanta.Name = "txtConstanta"
        Me.txtConstanta.Size = New System.Drawing.Size(60, 20)
        Me.txtConstanta.TabIndex = 13
        '
        'lblOnline
        '
        Me.lblOnline.AutoSize = True
        Me.lblOnline.Location = New System.Drawing.Point(17, 279)
        Me.lblOnline.Name = "lblOnline"
        Me.lblOnline.Size = New System.Drawing.Size(0, 13)
        Me.lblOnline.TabIndex = 26
        '
        'Prop2438
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(285, 320)
        Me.Controls.Add(Me.lblOnline)
        Me.Controls.Add(Me.txtConstanta)
        Me.Controls.Add(Me.txtKoefficient)
        Me.Controls.Add(Me.lblDescript2)
        Me.Controls.Add(Me.lblDescript1)
        Me.Controls.Add(Me.txtUser)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.cbxUser)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.lblLastValue)
        Me.Controls.Add(Me.lblToCheck)
        Me.Controls.Add(Me.lblCorrection)
        Me.Controls.Add(Me.txtHIH)
        Me.Controls.Add(Me.txtVsens)
        Me.Controls.Add(Me.txtVDD)
        Me.Controls.Add(Me.txtVAD)
        Me.Controls.Add(Me.txtT)
        Me.Controls.Add(Me.lblVAD)
        Me.Controls.Add(Me.lblVDD)
        Me.Controls.Add(Me.lblVsens)
        Me.Controls.Add(Me.lblHIH)
        Me.Controls.Add(Me.lblT)
        Me.Controls.Add(Me.cbxVDD)
        Me.Controls.Add(Me.cbxVAD)
        Me.Controls.Add(Me.cbxHIH)
        Me.Controls.Add(Me.cbxVsens)
        Me.Controls.Add(Me.cbxT)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "Prop2438"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Prop2438"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cbxT As System.Windows.Forms.CheckBox
    Friend WithEvents cbxVsens As System.Windows.Forms.CheckBox
    Friend WithEvents cbxHIH As System.Windows.Forms.CheckBox
    Friend WithEvents cbxVAD As System.Windows.Forms.CheckBox
    Friend WithEvents cbxVDD As System.Windows.Forms.CheckBox
    Friend WithEvents lblT As System.Windows.Forms.Label
    Friend WithEvents lblHIH As System.Windows.Forms.Label
    Friend WithEvents lblVsens As System.Windows.Forms.Label
    Friend WithEvents lblVDD As System.Windows.Forms.Label
    Friend WithEvents lblVAD As System.Windows.Forms.Label
    Friend WithEvents txtT As System.Windows.Forms.TextBox
    Friend WithEvents txtVAD As System.Windows.Forms.TextBox
    Friend WithEvents txtVDD As System.Windows.Forms.TextBox
    Friend WithEvents txtVsens As System.Windows.Forms.TextBox
    Friend WithEvents txtHIH As System.Windows.Forms.TextBox
    Friend WithEvents lblCorrection As System.Windows.Forms.Label
    Friend WithEvents lblToCheck As System.Windows.Forms.Label
    Friend WithEvents lblLastValue As System.Windows.Forms.Label
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents cbxUser As System.Windows.Forms.CheckBox
    Friend WithEvents lblDescript1 As System.Windows.Forms.Label
    Friend WithEvents lblDescript2 As System.Windows.Forms.Label
    Friend WithEvents txtKoefficient As System.Windows.Forms.TextBox
    Friend WithEvents txtConstanta As System.Windows.Forms.TextBox
    Friend WithEvents lblOnline As System.Windows.Forms.Label
End Class
