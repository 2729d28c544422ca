<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropPsih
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
        Me.gbxSourse = New System.Windows.Forms.GroupBox
        Me.rbnHIH = New System.Windows.Forms.RadioButton
        Me.rbnTempPair = New System.Windows.Forms.RadioButton
        Me.btnTsChoose = New System.Windows.Forms.Button
        Me.btnTmChoose = New System.Windows.Forms.Button
        Me.btn2438Choose = New System.Windows.Forms.Button
        Me.lblTsName = New System.Windows.Forms.Label
        Me.lblTsDescript = New System.Windows.Forms.Label
        Me.lblTmDescript = New System.Windows.Forms.Label
        Me.lblTmName = New System.Windows.Forms.Label
        Me.lbl2438Descript = New System.Windows.Forms.Label
        Me.lbl2438Name = New System.Windows.Forms.Label
        Me.txtTsPath = New System.Windows.Forms.TextBox
        Me.txt2438Path = New System.Windows.Forms.TextBox
        Me.txtTmPath = New System.Windows.Forms.TextBox
        Me.lblDesc1 = New System.Windows.Forms.Label
        Me.lblDesc2 = New System.Windows.Forms.Label
        Me.lblDesc3 = New System.Windows.Forms.Label
        Me.lblTs = New System.Windows.Forms.Label
        Me.lblTm = New System.Windows.Forms.Label
        Me.lblHum = New System.Windows.Forms.Label
        Me.lblI = New System.Windows.Forms.Label
        Me.lblD = New System.Windows.Forms.Label
        Me.lblDMax = New System.Windows.Forms.Label
        Me.lblDesc6 = New System.Windows.Forms.Label
        Me.lblDesc5 = New System.Windows.Forms.Label
        Me.lblDesc4 = New System.Windows.Forms.Label
        Me.lblDesc7 = New System.Windows.Forms.Label
        Me.lblRosa = New System.Windows.Forms.Label
        Me.gbxTs = New System.Windows.Forms.GroupBox
        Me.gbxHIH = New System.Windows.Forms.GroupBox
        Me.gbxTm = New System.Windows.Forms.GroupBox
        Me.chkEnabled = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbxSourse.SuspendLayout()
        Me.gbxTs.SuspendLayout()
        Me.gbxHIH.SuspendLayout()
        Me.gbxTm.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(305, 337)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 10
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
        'gbxSourse
        '
        Me.gbxSourse.Controls.Add(Me.rbnHIH)
        Me.gbxSourse.Controls.Add(Me.rbnTempPair)
        Me.gbxSourse.Location = New System.Drawing.Point(12, 12)
        Me.gbxSourse.Name = "gbxSourse"
        Me.gbxSourse.Size = New System.Drawing.Size(187, 73)
        Me.gbxSourse.TabIndex = 0
        Me.gbxSourse.TabStop = False
        Me.gbxSourse.Text = "Источник Рассчетов"
        '
        'rbnHIH
        '
        Me.rbnHIH.AutoSize = True
        Me.rbnHIH.Location = New System.Drawing.Point(6, 42)
        Me.rbnHIH.Name = "rbnHIH"
        Me.rbnHIH.Size = New System.Drawing.Size(92, 17)
        Me.rbnHIH.TabIndex = 2
        Me.rbnHIH.TabStop = True
        Me.rbnHIH.Text = "DS2438->HIH"
        Me.rbnHIH.UseVisualStyleBackColor = True
        '
        'rbnTempPair
        '
        Me.rbnTempPair.AutoSize = True
        Me.rbnTempPair.Location = New System.Drawing.Point(6, 19)
        Me.rbnTempPair.Name = "rbnTempPair"
        Me.rbnTempPair.Size = New System.Drawing.Size(122, 17)
        Me.rbnTempPair.TabIndex = 1
        Me.rbnTempPair.TabStop = True
        Me.rbnTempPair.Text = "Пара термометров"
        Me.rbnTempPair.UseVisualStyleBackColor = True
        '
        'btnTsChoose
        '
        Me.btnTsChoose.Location = New System.Drawing.Point(6, 19)
        Me.btnTsChoose.Name = "btnTsChoose"
        Me.btnTsChoose.Size = New System.Drawing.Size(229, 20)
        Me.btnTsChoose.TabIndex = 5
        Me.btnTsChoose.Text = "Выбрать Сухой Термометр"
        Me.btnTsChoose.UseVisualStyleBackColor = True
        '
        'btnTmChoose
        '
        Me.btnTmChoose.Location = New System.Drawing.Point(6, 19)
        Me.btnTmChoose.Name = "btnTmChoose"
        Me.btnTmChoose.Size = New System.Drawing.Size(229, 20)
        Me.btnTmChoose.TabIndex = 7
        Me.btnTmChoose.Text = "Выбрать Мокрый Термометр"
        Me.btnTmChoose.UseVisualStyleBackColor = True
        '
        'btn2438Choose
        '
        Me.btn2438Choose.Location = New System.Drawing.Point(6, 19)
        Me.btn2438Choose.Name = "btn2438Choose"
        Me.btn2438Choose.Size = New System.Drawing.Size(229, 20)
        Me.btn2438Choose.TabIndex = 9
        Me.btn2438Choose.Text = "Выбрать DS2438->HIH"
        Me.btn2438Choose.UseVisualStyleBackColor = True
        '
        'lblTsName
        '
        Me.lblTsName.AutoSize = True
        Me.lblTsName.Location = New System.Drawing.Point(3, 42)
        Me.lblTsName.Name = "lblTsName"
        Me.lblTsName.Size = New System.Drawing.Size(35, 13)
        Me.lblTsName.TabIndex = 8
        Me.lblTsName.Text = "Name"
        '
        'lblTsDescript
        '
        Me.lblTsDescript.AutoSize = True
        Me.lblTsDescript.Location = New System.Drawing.Point(3, 79)
        Me.lblTsDescript.Name = "lblTsDescript"
        Me.lblTsDescript.Size = New System.Drawing.Size(46, 13)
        Me.lblTsDescript.TabIndex = 10
        Me.lblTsDescript.Text = "Descript"
        '
        'lblTmDescript
        '
        Me.lblTmDescript.AutoSize = True
        Me.lblTmDescript.Location = New System.Drawing.Point(3, 79)
        Me.lblTmDescript.Name = "lblTmDescript"
        Me.lblTmDescript.Size = New System.Drawing.Size(46, 13)
        Me.lblTmDescript.TabIndex = 13
        Me.lblTmDescript.Text = "Descript"
        '
        'lblTmName
        '
        Me.lblTmName.AutoSize = True
        Me.lblTmName.Location = New System.Drawing.Point(3, 42)
        Me.lblTmName.Name = "lblTmName"
        Me.lblTmName.Size = New System.Drawing.Size(35, 13)
        Me.lblTmName.TabIndex = 11
        Me.lblTmName.Text = "Name"
        '
        'lbl2438Descript
        '
        Me.lbl2438Descript.AutoSize = True
        Me.lbl2438Descript.Location = New System.Drawing.Point(3, 79)
        Me.lbl2438Descript.Name = "lbl2438Descript"
        Me.lbl2438Descript.Size = New System.Drawing.Size(46, 13)
        Me.lbl2438Descript.TabIndex = 16
        Me.lbl2438Descript.Text = "Descript"
        '
        'lbl2438Name
        '
        Me.lbl2438Name.AutoSize = True
        Me.lbl2438Name.Location = New System.Drawing.Point(3, 42)
        Me.lbl2438Name.Name = "lbl2438Name"
        Me.lbl2438Name.Size = New System.Drawing.Size(35, 13)
        Me.lbl2438Name.TabIndex = 14
        Me.lbl2438Name.Text = "Name"
        '
        'txtTsPath
        '
        Me.txtTsPath.Location = New System.Drawing.Point(6, 58)
        Me.txtTsPath.Name = "txtTsPath"
        Me.txtTsPath.Size = New System.Drawing.Size(229, 20)
        Me.txtTsPath.TabIndex = 13
        '
        'txt2438Path
        '
        Me.txt2438Path.Location = New System.Drawing.Point(6, 56)
        Me.txt2438Path.Name = "txt2438Path"
        Me.txt2438Path.Size = New System.Drawing.Size(229, 20)
        Me.txt2438Path.TabIndex = 15
        '
        'txtTmPath
        '
        Me.txtTmPath.Location = New System.Drawing.Point(6, 56)
        Me.txtTmPath.Name = "txtTmPath"
        Me.txtTmPath.Size = New System.Drawing.Size(229, 20)
        Me.txtTmPath.TabIndex = 14
        '
        'lblDesc1
        '
        Me.lblDesc1.AutoSize = True
        Me.lblDesc1.Location = New System.Drawing.Point(43, 110)
        Me.lblDesc1.Name = "lblDesc1"
        Me.lblDesc1.Size = New System.Drawing.Size(25, 13)
        Me.lblDesc1.TabIndex = 20
        Me.lblDesc1.Text = "tc'C"
        '
        'lblDesc2
        '
        Me.lblDesc2.AutoSize = True
        Me.lblDesc2.Location = New System.Drawing.Point(42, 127)
        Me.lblDesc2.Name = "lblDesc2"
        Me.lblDesc2.Size = New System.Drawing.Size(27, 13)
        Me.lblDesc2.TabIndex = 21
        Me.lblDesc2.Text = "tm'C"
        '
        'lblDesc3
        '
        Me.lblDesc3.AutoSize = True
        Me.lblDesc3.Location = New System.Drawing.Point(43, 145)
        Me.lblDesc3.Name = "lblDesc3"
        Me.lblDesc3.Size = New System.Drawing.Size(24, 13)
        Me.lblDesc3.TabIndex = 22
        Me.lblDesc3.Text = "h %"
        '
        'lblTs
        '
        Me.lblTs.AutoSize = True
        Me.lblTs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTs.Location = New System.Drawing.Point(70, 109)
        Me.lblTs.Name = "lblTs"
        Me.lblTs.Size = New System.Drawing.Size(21, 15)
        Me.lblTs.TabIndex = 23
        Me.lblTs.Text = "Ts"
        '
        'lblTm
        '
        Me.lblTm.AutoSize = True
        Me.lblTm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTm.Location = New System.Drawing.Point(70, 126)
        Me.lblTm.Name = "lblTm"
        Me.lblTm.Size = New System.Drawing.Size(24, 15)
        Me.lblTm.TabIndex = 24
        Me.lblTm.Text = "Tm"
        '
        'lblHum
        '
        Me.lblHum.AutoSize = True
        Me.lblHum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHum.Location = New System.Drawing.Point(70, 144)
        Me.lblHum.Name = "lblHum"
        Me.lblHum.Size = New System.Drawing.Size(17, 15)
        Me.lblHum.TabIndex = 25
        Me.lblHum.Text = "H"
        '
        'lblI
        '
        Me.lblI.AutoSize = True
        Me.lblI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblI.Location = New System.Drawing.Point(70, 197)
        Me.lblI.Name = "lblI"
        Me.lblI.Size = New System.Drawing.Size(12, 15)
        Me.lblI.TabIndex = 31
        Me.lblI.Text = "I"
        '
        'lblD
        '
        Me.lblD.AutoSize = True
        Me.lblD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblD.Location = New System.Drawing.Point(70, 179)
        Me.lblD.Name = "lblD"
        Me.lblD.Size = New System.Drawing.Size(15, 15)
        Me.lblD.TabIndex = 30
        Me.lblD.Text = "d"
        '
        'lblDMax
        '
        Me.lblDMax.AutoSize = True
        Me.lblDMax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDMax.Location = New System.Drawing.Point(70, 162)
        Me.lblDMax.Name = "lblDMax"
        Me.lblDMax.Size = New System.Drawing.Size(37, 15)
        Me.lblDMax.TabIndex = 29
        Me.lblDMax.Text = "d max"
        '
        'lblDesc6
        '
        Me.lblDesc6.AutoSize = True
        Me.lblDesc6.Location = New System.Drawing.Point(19, 198)
        Me.lblDesc6.Name = "lblDesc6"
        Me.lblDesc6.Size = New System.Drawing.Size(51, 13)
        Me.lblDesc6.TabIndex = 28
        Me.lblDesc6.Text = "i кДж/кг"
        '
        'lblDesc5
        '
        Me.lblDesc5.AutoSize = True
        Me.lblDesc5.Location = New System.Drawing.Point(27, 180)
        Me.lblDesc5.Name = "lblDesc5"
        Me.lblDesc5.Size = New System.Drawing.Size(37, 13)
        Me.lblDesc5.TabIndex = 27
        Me.lblDesc5.Text = "d г/кг"
        '
        'lblDesc4
        '
        Me.lblDesc4.AutoSize = True
        Me.lblDesc4.Location = New System.Drawing.Point(5, 162)
        Me.lblDesc4.Name = "lblDesc4"
        Me.lblDesc4.Size = New System.Drawing.Size(59, 13)
        Me.lblDesc4.TabIndex = 26
        Me.lblDesc4.Text = "d max г/кг"
        '
        'lblDesc7
        '
        Me.lblDesc7.AutoSize = True
        Me.lblDesc7.Location = New System.Drawing.Point(34, 216)
        Me.lblDesc7.Name = "lblDesc7"
        Me.lblDesc7.Size = New System.Drawing.Size(36, 13)
        Me.lblDesc7.TabIndex = 32
        Me.lblDesc7.Text = "tросы"
        '
        'lblRosa
        '
        Me.lblRosa.AutoSize = True
        Me.lblRosa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRosa.Location = New System.Drawing.Point(70, 215)
        Me.lblRosa.Name = "lblRosa"
        Me.lblRosa.Size = New System.Drawing.Size(35, 15)
        Me.lblRosa.TabIndex = 33
        Me.lblRosa.Text = "t rosa"
        '
        'gbxTs
        '
        Me.gbxTs.Controls.Add(Me.btnTsChoose)
        Me.gbxTs.Controls.Add(Me.lblTsName)
        Me.gbxTs.Controls.Add(Me.lblTsDescript)
        Me.gbxTs.Controls.Add(Me.txtTsPath)
        Me.gbxTs.Location = New System.Drawing.Point(205, 12)
        Me.gbxTs.Name = "gbxTs"
        Me.gbxTs.Size = New System.Drawing.Size(247, 98)
        Me.gbxTs.TabIndex = 4
        Me.gbxTs.TabStop = False
        Me.gbxTs.Text = "Сухой термометр"
        '
        'gbxHIH
        '
        Me.gbxHIH.Controls.Add(Me.btn2438Choose)
        Me.gbxHIH.Controls.Add(Me.lbl2438Name)
        Me.gbxHIH.Controls.Add(Me.lbl2438Descript)
        Me.gbxHIH.Controls.Add(Me.txt2438Path)
        Me.gbxHIH.Location = New System.Drawing.Point(205, 220)
        Me.gbxHIH.Name = "gbxHIH"
        Me.gbxHIH.Size = New System.Drawing.Size(247, 98)
        Me.gbxHIH.TabIndex = 8
        Me.gbxHIH.TabStop = False
        Me.gbxHIH.Text = "DS2438->HIH"
        '
        'gbxTm
        '
        Me.gbxTm.Controls.Add(Me.btnTmChoose)
        Me.gbxTm.Controls.Add(Me.lblTmName)
        Me.gbxTm.Controls.Add(Me.lblTmDescript)
        Me.gbxTm.Controls.Add(Me.txtTmPath)
        Me.gbxTm.Location = New System.Drawing.Point(205, 116)
        Me.gbxTm.Name = "gbxTm"
        Me.gbxTm.Size = New System.Drawing.Size(247, 98)
        Me.gbxTm.TabIndex = 6
        Me.gbxTm.TabStop = False
        Me.gbxTm.Text = "Мокрый термометр"
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Location = New System.Drawing.Point(12, 301)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(70, 17)
        Me.chkEnabled.TabIndex = 3
        Me.chkEnabled.Text = "Включен"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'PropPsih
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(463, 378)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.gbxTm)
        Me.Controls.Add(Me.gbxHIH)
        Me.Controls.Add(Me.gbxTs)
        Me.Controls.Add(Me.lblRosa)
        Me.Controls.Add(Me.lblDesc7)
        Me.Controls.Add(Me.lblI)
        Me.Controls.Add(Me.lblD)
        Me.Controls.Add(Me.lblDMax)
        Me.Controls.Add(Me.lblDesc6)
        Me.Controls.Add(Me.lblDesc5)
        Me.Controls.Add(Me.lblDesc4)
        Me.Controls.Add(Me.lblHum)
        Me.Controls.Add(Me.lblTm)
        Me.Controls.Add(Me.lblTs)
        Me.Controls.Add(Me.lblDesc3)
        Me.Controls.Add(Me.lblDesc2)
        Me.Controls.Add(Me.lblDesc1)
        Me.Controls.Add(Me.gbxSourse)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "PropPsih"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PropPsih"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbxSourse.ResumeLayout(False)
        Me.gbxSourse.PerformLayout()
        Me.gbxTs.ResumeLayout(False)
        Me.gbxTs.PerformLayout()
        Me.gbxHIH.ResumeLayout(False)
        Me.gbxHIH.PerformLayout()
        Me.gbxTm.ResumeLayout(False)
        Me.gbxTm.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents gbxSourse As System.Windows.Forms.GroupBox
    Friend WithEvents rbnHIH As System.Windows.Forms.RadioButton
    Friend WithEvents rbnTempPair As System.Windows.Forms.RadioButton
    Friend WithEvents btnTsChoose As System.Windows.Forms.Button
    Friend WithEvents btnTmChoose As System.Windows.Forms.Button
    Friend WithEvents btn2438Choose As System.Windows.Forms.Button
    Friend WithEvents lblTsName As System.Windows.Forms.Label
    Friend WithEvents lblTsDescript As System.Windows.Forms.Label
    Friend WithEvents lblTmDescript As System.Windows.Forms.Label
    Friend WithEvents lblTmName As System.Windows.Forms.Label
    Friend WithEvents lbl2438Descript As System.Windows.Forms.Label
    Friend WithEvents lbl2438Name As System.Windows.Forms.Label
    Friend WithEvents txtTsPath As System.Windows.Forms.TextBox
    Friend WithEvents txt2438Path As System.Windows.Forms.TextBox
    Friend WithEvents txtTmPath As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc1 As System.Windows.Forms.Label
    Friend WithEvents lblDesc2 As System.Windows.Forms.Label
    Friend WithEvents lblDesc3 As System.Windows.Forms.Label
    Friend WithEvents lblTs As System.Windows.Forms.Label
    Friend WithEvents lblTm As System.Windows.Forms.Label
    Friend WithEvents lblHum As System.Windows.Forms.Label
    Friend WithEvents lblI As System.Windows.Forms.Label
    Friend WithEvents lblD As System.Windows.Forms.Label
    Friend WithEvents lblDMax As System.Windows.Forms.Label
    Friend WithEvents lblDesc6 As System.Windows.Forms.Label
    Friend WithEvents lblDesc5 As System.Windows.Forms.Label
    Friend WithEvents lblDesc4 As System.Windows.Forms.Label
    Friend WithEvents lblDesc7 As System.Windows.Forms.Label
    Friend WithEvents lblRosa As System.Windows.Forms.Label
    Friend WithEvents gbxTs As System.Windows.Forms.GroupBox
    Friend WithEvents gbxHIH As System.Windows.Forms.GroupBox
    Friend WithEvents gbxTm As System.Windows.Forms.GroupBox
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
End Class
