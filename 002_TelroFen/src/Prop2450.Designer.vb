Option Compare Text
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Prop2450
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
        Me.txtChAKoeff = New System.Windows.Forms.TextBox()
        Me.lblChAValue = New System.Windows.Forms.Label()
        Me.txtChAConst = New System.Windows.Forms.TextBox()
        Me.lblDesc5 = New System.Windows.Forms.Label()
        Me.lblDesc1 = New System.Windows.Forms.Label()
        Me.lblDesc13 = New System.Windows.Forms.Label()
        Me.lblDesc9 = New System.Windows.Forms.Label()
        Me.lblDesc10 = New System.Windows.Forms.Label()
        Me.lblDesc14 = New System.Windows.Forms.Label()
        Me.lblDesc2 = New System.Windows.Forms.Label()
        Me.lblDesc6 = New System.Windows.Forms.Label()
        Me.txtChBConst = New System.Windows.Forms.TextBox()
        Me.lblChBValue = New System.Windows.Forms.Label()
        Me.txtChBKoeff = New System.Windows.Forms.TextBox()
        Me.lblDesc11 = New System.Windows.Forms.Label()
        Me.lblDesc15 = New System.Windows.Forms.Label()
        Me.lblDesc3 = New System.Windows.Forms.Label()
        Me.lblDesc7 = New System.Windows.Forms.Label()
        Me.txtChCConst = New System.Windows.Forms.TextBox()
        Me.lblChCValue = New System.Windows.Forms.Label()
        Me.txtChCKoeff = New System.Windows.Forms.TextBox()
        Me.lblDesc12 = New System.Windows.Forms.Label()
        Me.lblDesc16 = New System.Windows.Forms.Label()
        Me.lblDesc4 = New System.Windows.Forms.Label()
        Me.lblDesc8 = New System.Windows.Forms.Label()
        Me.txtChDConst = New System.Windows.Forms.TextBox()
        Me.lblChDValue = New System.Windows.Forms.Label()
        Me.txtChDKoeff = New System.Windows.Forms.TextBox()
        Me.lblOnline = New System.Windows.Forms.Label()
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.nudScaleA = New System.Windows.Forms.NumericUpDown()
        Me.nudScaleB = New System.Windows.Forms.NumericUpDown()
        Me.nudScaleC = New System.Windows.Forms.NumericUpDown()
        Me.nudScaleD = New System.Windows.Forms.NumericUpDown()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.nudScaleA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudScaleB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudScaleC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudScaleD, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(365, 154)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 11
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
        'txtChAKoeff
        '
        Me.txtChAKoeff.Location = New System.Drawing.Point(121, 20)
        Me.txtChAKoeff.Name = "txtChAKoeff"
        Me.txtChAKoeff.Size = New System.Drawing.Size(51, 20)
        Me.txtChAKoeff.TabIndex = 12
        '
        'lblChAValue
        '
        Me.lblChAValue.AutoSize = True
        Me.lblChAValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblChAValue.Location = New System.Drawing.Point(285, 23)
        Me.lblChAValue.Name = "lblChAValue"
        Me.lblChAValue.Size = New System.Drawing.Size(15, 15)
        Me.lblChAValue.TabIndex = 13
        Me.lblChAValue.Text = "?"
        '
        'txtChAConst
        '
        Me.txtChAConst.Location = New System.Drawing.Point(198, 20)
        Me.txtChAConst.Name = "txtChAConst"
        Me.txtChAConst.Size = New System.Drawing.Size(51, 20)
        Me.txtChAConst.TabIndex = 14
        '
        'lblDesc5
        '
        Me.lblDesc5.AutoSize = True
        Me.lblDesc5.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDesc5.Location = New System.Drawing.Point(99, 22)
        Me.lblDesc5.Name = "lblDesc5"
        Me.lblDesc5.Size = New System.Drawing.Size(20, 25)
        Me.lblDesc5.TabIndex = 16
        Me.lblDesc5.Text = "*"
        '
        'lblDesc1
        '
        Me.lblDesc1.AutoSize = True
        Me.lblDesc1.Location = New System.Drawing.Point(64, 24)
        Me.lblDesc1.Name = "lblDesc1"
        Me.lblDesc1.Size = New System.Drawing.Size(30, 13)
        Me.lblDesc1.TabIndex = 17
        Me.lblDesc1.Text = "Ch A"
        '
        'lblDesc13
        '
        Me.lblDesc13.AutoSize = True
        Me.lblDesc13.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDesc13.Location = New System.Drawing.Point(255, 16)
        Me.lblDesc13.Name = "lblDesc13"
        Me.lblDesc13.Size = New System.Drawing.Size(24, 25)
        Me.lblDesc13.TabIndex = 18
        Me.lblDesc13.Text = "="
        '
        'lblDesc9
        '
        Me.lblDesc9.AutoSize = True
        Me.lblDesc9.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDesc9.Location = New System.Drawing.Point(173, 17)
        Me.lblDesc9.Name = "lblDesc9"
        Me.lblDesc9.Size = New System.Drawing.Size(24, 25)
        Me.lblDesc9.TabIndex = 19
        Me.lblDesc9.Text = "+"
        '
        'lblDesc10
        '
        Me.lblDesc10.AutoSize = True
        Me.lblDesc10.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDesc10.Location = New System.Drawing.Point(173, 43)
        Me.lblDesc10.Name = "lblDesc10"
        Me.lblDesc10.Size = New System.Drawing.Size(24, 25)
        Me.lblDesc10.TabIndex = 26
        Me.lblDesc10.Text = "+"
        '
        'lblDesc14
        '
        Me.lblDesc14.AutoSize = True
        Me.lblDesc14.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDesc14.Location = New System.Drawing.Point(255, 42)
        Me.lblDesc14.Name = "lblDesc14"
        Me.lblDesc14.Size = New System.Drawing.Size(24, 25)
        Me.lblDesc14.TabIndex = 25
        Me.lblDesc14.Text = "="
        '
        'lblDesc2
        '
        Me.lblDesc2.AutoSize = True
        Me.lblDesc2.Location = New System.Drawing.Point(64, 50)
        Me.lblDesc2.Name = "lblDesc2"
        Me.lblDesc2.Size = New System.Drawing.Size(30, 13)
        Me.lblDesc2.TabIndex = 24
        Me.lblDesc2.Text = "Ch B"
        '
        'lblDesc6
        '
        Me.lblDesc6.AutoSize = True
        Me.lblDesc6.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDesc6.Location = New System.Drawing.Point(99, 48)
        Me.lblDesc6.Name = "lblDesc6"
        Me.lblDesc6.Size = New System.Drawing.Size(20, 25)
        Me.lblDesc6.TabIndex = 23
        Me.lblDesc6.Text = "*"
        '
        'txtChBConst
        '
        Me.txtChBConst.Location = New System.Drawing.Point(198, 46)
        Me.txtChBConst.Name = "txtChBConst"
        Me.txtChBConst.Size = New System.Drawing.Size(51, 20)
        Me.txtChBConst.TabIndex = 22
        '
        'lblChBValue
        '
        Me.lblChBValue.AutoSize = True
        Me.lblChBValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblChBValue.Location = New System.Drawing.Point(285, 49)
        Me.lblChBValue.Name = "lblChBValue"
        Me.lblChBValue.Size = New System.Drawing.Size(15, 15)
        Me.lblChBValue.TabIndex = 21
        Me.lblChBValue.Text = "?"
        '
        'txtChBKoeff
        '
        Me.txtChBKoeff.Location = New System.Drawing.Point(121, 46)
        Me.txtChBKoeff.Name = "txtChBKoeff"
        Me.txtChBKoeff.Size = New System.Drawing.Size(51, 20)
        Me.txtChBKoeff.TabIndex = 20
        '
        'lblDesc11
        '
        Me.lblDesc11.AutoSize = True
        Me.lblDesc11.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDesc11.Location = New System.Drawing.Point(173, 69)
        Me.lblDesc11.Name = "lblDesc11"
        Me.lblDesc11.Size = New System.Drawing.Size(24, 25)
        Me.lblDesc11.TabIndex = 33
        Me.lblDesc11.Text = "+"
        '
        'lblDesc15
        '
        Me.lblDesc15.AutoSize = True
        Me.lblDesc15.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDesc15.Location = New System.Drawing.Point(255, 68)
        Me.lblDesc15.Name = "lblDesc15"
        Me.lblDesc15.Size = New System.Drawing.Size(24, 25)
        Me.lblDesc15.TabIndex = 32
        Me.lblDesc15.Text = "="
        '
        'lblDesc3
        '
        Me.lblDesc3.AutoSize = True
        Me.lblDesc3.Location = New System.Drawing.Point(64, 76)
        Me.lblDesc3.Name = "lblDesc3"
        Me.lblDesc3.Size = New System.Drawing.Size(30, 13)
        Me.lblDesc3.TabIndex = 31
        Me.lblDesc3.Text = "Ch C"
        '
        'lblDesc7
        '
        Me.lblDesc7.AutoSize = True
        Me.lblDesc7.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDesc7.Location = New System.Drawing.Point(99, 74)
        Me.lblDesc7.Name = "lblDesc7"
        Me.lblDesc7.Size = New System.Drawing.Size(20, 25)
        Me.lblDesc7.TabIndex = 30
        Me.lblDesc7.Text = "*"
        '
        'txtChCConst
        '
        Me.txtChCConst.Location = New System.Drawing.Point(198, 72)
        Me.txtChCConst.Name = "txtChCConst"
        Me.txtChCConst.Size = New System.Drawing.Size(51, 20)
        Me.txtChCConst.TabIndex = 29
        '
        'lblChCValue
        '
        Me.lblChCValue.AutoSize = True
        Me.lblChCValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblChCValue.Location = New System.Drawing.Point(285, 75)
        Me.lblChCValue.Name = "lblChCValue"
        Me.lblChCValue.Size = New System.Drawing.Size(15, 15)
        Me.lblChCValue.TabIndex = 28
        Me.lblChCValue.Text = "?"
        '
        'txtChCKoeff
        '
        Me.txtChCKoeff.Location = New System.Drawing.Point(121, 72)
        Me.txtChCKoeff.Name = "txtChCKoeff"
        Me.txtChCKoeff.Size = New System.Drawing.Size(51, 20)
        Me.txtChCKoeff.TabIndex = 27
        '
        'lblDesc12
        '
        Me.lblDesc12.AutoSize = True
        Me.lblDesc12.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDesc12.Location = New System.Drawing.Point(173, 95)
        Me.lblDesc12.Name = "lblDesc12"
        Me.lblDesc12.Size = New System.Drawing.Size(24, 25)
        Me.lblDesc12.TabIndex = 40
        Me.lblDesc12.Text = "+"
        '
        'lblDesc16
        '
        Me.lblDesc16.AutoSize = True
        Me.lblDesc16.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDesc16.Location = New System.Drawing.Point(255, 94)
        Me.lblDesc16.Name = "lblDesc16"
        Me.lblDesc16.Size = New System.Drawing.Size(24, 25)
        Me.lblDesc16.TabIndex = 39
        Me.lblDesc16.Text = "="
        '
        'lblDesc4
        '
        Me.lblDesc4.AutoSize = True
        Me.lblDesc4.Location = New System.Drawing.Point(64, 102)
        Me.lblDesc4.Name = "lblDesc4"
        Me.lblDesc4.Size = New System.Drawing.Size(31, 13)
        Me.lblDesc4.TabIndex = 38
        Me.lblDesc4.Text = "Ch D"
        '
        'lblDesc8
        '
        Me.lblDesc8.AutoSize = True
        Me.lblDesc8.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDesc8.Location = New System.Drawing.Point(99, 100)
        Me.lblDesc8.Name = "lblDesc8"
        Me.lblDesc8.Size = New System.Drawing.Size(20, 25)
        Me.lblDesc8.TabIndex = 37
        Me.lblDesc8.Text = "*"
        '
        'txtChDConst
        '
        Me.txtChDConst.Location = New System.Drawing.Point(198, 98)
        Me.txtChDConst.Name = "txtChDConst"
        Me.txtChDConst.Size = New System.Drawing.Size(51, 20)
        Me.txtChDConst.TabIndex = 36
        '
        'lblChDValue
        '
        Me.lblChDValue.AutoSize = True
        Me.lblChDValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblChDValue.Location = New System.Drawing.Point(285, 101)
        Me.lblChDValue.Name = "lblChDValue"
        Me.lblChDValue.Size = New System.Drawing.Size(15, 15)
        Me.lblChDValue.TabIndex = 35
        Me.lblChDValue.Text = "?"
        '
        'txtChDKoeff
        '
        Me.txtChDKoeff.Location = New System.Drawing.Point(121, 98)
        Me.txtChDKoeff.Name = "txtChDKoeff"
        Me.txtChDKoeff.Size = New System.Drawing.Size(51, 20)
        Me.txtChDKoeff.TabIndex = 34
        '
        'lblOnline
        '
        Me.lblOnline.AutoSize = True
        Me.lblOnline.Location = New System.Drawing.Point(18, 153)
        Me.lblOnline.Name = "lblOnline"
        Me.lblOnline.Size = New System.Drawing.Size(0, 13)
        Me.lblOnline.TabIndex = 42
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Location = New System.Drawing.Point(12, 126)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(70, 17)
        Me.chkEnabled.TabIndex = 41
        Me.chkEnabled.Text = "Включен"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'nudScaleA
        '
        Me.nudScaleA.DecimalPlaces = 2
        Me.nudScaleA.Increment = New Decimal(New Integer() {255, 0, 0, 131072})
        Me.nudScaleA.Location = New System.Drawing.Point(12, 22)
        Me.nudScaleA.Maximum = New Decimal(New Integer() {510, 0, 0, 131072})
        Me.nudScaleA.Minimum = New Decimal(New Integer() {255, 0, 0, 131072})
        Me.nudScaleA.Name = "nudScaleA"
        Me.nudScaleA.Size = New System.Drawing.Size(46, 20)
        Me.nudScaleA.TabIndex = 43
        Me.nudScaleA.Value = New Decimal(New Integer() {510, 0, 0, 131072})
        '
        'nudScaleB
        '
        Me.nudScaleB.DecimalPlaces = 2
        Me.nudScaleB.Increment = New Decimal(New Integer() {255, 0, 0, 131072})
        Me.nudScaleB.Location = New System.Drawing.Point(12, 48)
        Me.nudScaleB.Maximum = New Decimal(New Integer() {510, 0, 0, 131072})
        Me.nudScaleB.Minimum = New Decimal(New Integer() {255, 0, 0, 131072})
        Me.nudScaleB.Name = "nudScaleB"
        Me.nudScaleB.Size = New System.Drawing.Size(46, 20)
        Me.nudScaleB.TabIndex = 44
        Me.nudScaleB.Value = New Decimal(New Integer() {510, 0, 0, 131072})
        '
        'nudScaleC
        '
        Me.nudScaleC.DecimalPlaces = 2
        Me.nudScaleC.Increment = New Decimal(New Integer() {255, 0, 0, 131072})
        Me.nudScaleC.Location = New System.Drawing.Point(12, 74)
        Me.nudScaleC.Maximum = New Decimal(New Integer() {510, 0, 0, 131072})
        Me.nudScaleC.Minimum = New Decimal(New Integer() {255, 0, 0, 131072})
        Me.nudScaleC.Name = "nudScaleC"
        Me.nudScaleC.Size = New System.Drawing.Size(46, 20)
        Me.nudScaleC.TabIndex = 45
        Me.nudScaleC.Value = New Decimal(New Integer() {510, 0, 0, 131072})
        '
        'nudScaleD
        '
        Me.nudScaleD.DecimalPlaces = 2
        Me.nudScaleD.Increment = New Decimal(New Integer() {255, 0, 0, 131072})
        Me.nudScaleD.Location = New System.Drawing.Point(12, 100)
        Me.nudScaleD.Maximum = New Decimal(New Integer() {510, 0, 0, 131072})
        Me.nudScaleD.Minimum = New Decimal(New Integer() {255, 0, 0, 131072})
        Me.nudScaleD.Name = "nudScaleD"
        Me.nudScaleD.Size = New System.Drawing.Size(46, 20)
        Me.nudScaleD.TabIndex = 46
        Me.nudScaleD.Value = New Decimal(New Integer() {510, 0, 0, 131072})
        '
        'Prop2450
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(523, 195)
        Me.Controls.Add(Me.nudScaleD)
        Me.Controls.Add(Me.nudScaleC)
        Me.Controls.Add(Me.nudScaleB)
        Me.Controls.Add(Me.nudScaleA)
        Me.Controls.Add(Me.lblOnline)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.lblDesc12)
        Me.Controls.Add(Me.lblDesc16)
        Me.Controls.Add(Me.lblDesc4)
        Me.Controls.Add(Me.lblDesc8)
        Me.Controls.Add(Me.txtChDConst)
        Me.Controls.Add(Me.lblChDValue)
        Me.Controls.Add(Me.txtChDKoeff)
        Me.Controls.Add(Me.lblDesc11)
        Me.Controls.Add(Me.lblDesc15)
        Me.Controls.Add(Me.lblDesc3)
        Me.Controls.Add(Me.lblDesc7)
        Me.Controls.Add(Me.txtChCConst)
        Me.Controls.Add(Me.lblChCValue)
        Me.Controls.Add(Me.txtChCKoeff)
        Me.Controls.Add(Me.lblDesc10)
        Me.Controls.Add(Me.lblDesc14)
        Me.Controls.Add(Me.lblDesc2)
        Me.Controls.Add(Me.lblDesc6)
        Me.Controls.Add(Me.txtChBConst)
        Me.Controls.Add(Me.lblChBValue)
        Me.Controls.Add(Me.txtChBKoeff)
        Me.Controls.Add(Me.lblDesc9)
        Me.Controls.Add(Me.lblDesc13)
        Me.Controls.Add(Me.lblDesc1)
        Me.Controls.Add(Me.lblDesc5)
        Me.Controls.Add(Me.txtChAConst)
        Me.Controls.Add(Me.lblChAValue)
        Me.Controls.Add(Me.txtChAKoeff)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "Prop2450"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Prop2450"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.nudScaleA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudScaleB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudScaleC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudScaleD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtChAKoeff As System.Windows.Forms.TextBox
    Friend WithEvents lblChAValue As System.Windows.Forms.Label
    Friend WithEvents txtChAConst As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc5 As System.Windows.Forms.Label
    Friend WithEvents lblDesc1 As System.Windows.Forms.Label
    Friend WithEvents lblDesc13 As System.Windows.Forms.Label
    Friend WithEvents lblDesc9 As System.Windows.Forms.Label
    Friend WithEvents lblDesc10 As System.Windows.Forms.Label
    Friend WithEvents lblDesc14 As System.Windows.Forms.Label
    Friend WithEvents lblDesc2 As System.Windows.Forms.Label
    Friend WithEvents lblDesc6 As System.Windows.Forms.Label
    Friend WithEvents txtChBConst As System.Windows.Forms.TextBox
    Friend WithEvents lblChBValue As System.Windows.Forms.Label
    Friend WithEvents txtChBKoeff As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc11 As System.Windows.Forms.Label
    Friend WithEvents lblDesc15 As System.Windows.Forms.Label
    Friend WithEvents lblDesc3 As System.Windows.Forms.Label
    Friend WithEvents lblDesc7 As System.Windows.Forms.Label
    Friend WithEvents txtChCConst As System.Windows.Forms.TextBox
    Friend WithEvents lblChCValue As System.Windows.Forms.Label
    Friend WithEvents txtChCKoeff As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc12 As System.Windows.Forms.Label
    Friend WithEvents lblDesc16 As System.Windows.Forms.Label
    Friend WithEvents lblDesc4 As System.Windows.Forms.Label
    Friend WithEvents lblDesc8 As System.Windows.Forms.Label
    Friend WithEvents txtChDConst As System.Windows.Forms.TextBox
    Friend WithEvents lblChDValue As System.Windows.Forms.Label
    Friend WithEvents txtChDKoeff As System.Windows.Forms.TextBox
    Friend WithEvents lblOnline As System.Windows.Forms.Label
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents nudScaleA As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudScaleB As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudScaleC As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudScaleD As System.Windows.Forms.NumericUpDown
End Class
