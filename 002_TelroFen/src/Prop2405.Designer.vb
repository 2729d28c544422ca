<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Prop2405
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.cbxControlValue = New System.Windows.Forms.ComboBox
        Me.gbxControlSourse = New System.Windows.Forms.GroupBox
        Me.rbtContrSourseNone = New System.Windows.Forms.RadioButton
        Me.rbtContrSourseExternal = New System.Windows.Forms.RadioButton
        Me.rbtContrSourseLocal = New System.Windows.Forms.RadioButton
        Me.txtOnValue = New System.Windows.Forms.TextBox
        Me.gbxOnWith = New System.Windows.Forms.GroupBox
        Me.rbnOnUnder = New System.Windows.Forms.RadioButton
        Me.rbnOnOver = New System.Windows.Forms.RadioButton
        Me.gbxControlMode = New System.Windows.Forms.GroupBox
        Me.rbnControlImpuls = New System.Windows.Forms.RadioButton
        Me.rbnControlConstant = New System.Windows.Forms.RadioButton
        Me.txtImpulsLenthS = New System.Windows.Forms.TextBox
        Me.lblDescript6 = New System.Windows.Forms.Label
        Me.txtImpulsPauseS = New System.Windows.Forms.TextBox
        Me.lblDescript5 = New System.Windows.Forms.Label
        Me.lblDescript3 = New System.Windows.Forms.Label
        Me.lblDescript4 = New System.Windows.Forms.Label
        Me.txtOnDeltaOff = New System.Windows.Forms.TextBox
        Me.cmdSoursDevChoose = New System.Windows.Forms.Button
        Me.lblDevName = New System.Windows.Forms.Label
        Me.lblDevDescr = New System.Windows.Forms.Label
        Me.chkEnabled = New System.Windows.Forms.CheckBox
        Me.lblOnline = New System.Windows.Forms.Label
        Me.txtDevPath = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbxControlSourse.SuspendLayout()
        Me.gbxOnWith.SuspendLayout()
        Me.gbxControlMode.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(343, 302)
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
        'cbxControlValue
        '
        Me.cbxControlValue.FormattingEnabled = True
        Me.cbxControlValue.Location = New System.Drawing.Point(345, 15)
        Me.cbxControlValue.Name = "cbxControlValue"
        Me.cbxControlValue.Size = New System.Drawing.Size(113, 21)
        Me.cbxControlValue.TabIndex = 4
        '
        'gbxControlSourse
        '
        Me.gbxControlSourse.Controls.Add(Me.rbtContrSourseNone)
        Me.gbxControlSourse.Controls.Add(Me.rbtContrSourseExternal)
        Me.gbxControlSourse.Controls.Add(Me.rbtContrSourseLocal)
        Me.gbxControlSourse.Location = New System.Drawing.Point(12, 12)
        Me.gbxControlSourse.Name = "gbxControlSourse"
        Me.gbxControlSourse.Size = New System.Drawing.Size(128, 94)
        Me.gbxControlSourse.TabIndex = 0
        Me.gbxControlSourse.TabStop = False
        Me.gbxControlSourse.Text = "Управление"
        '
        'rbtContrSourseNone
        '
        Me.rbtContrSourseNone.AutoSize = True
        Me.rbtContrSourseNone.Location = New System.Drawing.Point(6, 65)
        Me.rbtContrSourseNone.Name = "rbtContrSourseNone"
        Me.rbtContrSourseNone.Size = New System.Drawing.Size(108, 17)
        Me.rbtContrSourseNone.TabIndex = 2
        Me.rbtContrSourseNone.TabStop = True
        Me.rbtContrSourseNone.Text = "Неуправляемый"
        Me.rbtContrSourseNone.UseVisualStyleBackColor = True
        '
        'rbtContrSourseExternal
        '
        Me.rbtContrSourseExternal.AutoSize = True
        Me.rbtContrSourseExternal.Location = New System.Drawing.Point(6, 42)
        Me.rbtContrSourseExternal.Name = "rbtContrSourseExternal"
        Me.rbtContrSourseExternal.Size = New System.Drawing.Size(70, 17)
        Me.rbtContrSourseExternal.TabIndex = 1
        Me.rbtContrSourseExternal.TabStop = True
        Me.rbtContrSourseExternal.Text = "Внешнее"
        Me.rbtContrSourseExternal.UseVisualStyleBackColor = True
        Me.rbtContrSourseExternal.Visible = False
        '
        'rbtContrSourseLocal
        '
        Me.rbtContrSourseLocal.AutoSize = True
        Me.rbtContrSourseLocal.Location = New System.Drawing.Point(6, 19)
        Me.rbtContrSourseLocal.Name = "rbtContrSourseLocal"
        Me.rbtContrSourseLocal.Size = New System.Drawing.Size(50, 17)
        Me.rbtContrSourseLocal.TabIndex = 0
        Me.rbtContrSourseLocal.TabStop = True
        Me.rbtContrSourseLocal.Text = "Свое"
        Me.rbtContrSourseLocal.UseVisualStyleBackColor = True
        '
        'txtOnValue
        '
        Me.txtOnValue.Location = New System.Drawing.Point(149, 148)
        Me.txtOnValue.Name = "txtOnValue"
        Me.txtOnValue.Size = New System.Drawing.Size(115, 20)
        Me.txtOnValue.TabIndex = 5
        '
        'gbxOnWith
        '
        Me.gbxOnWith.Controls.Add(Me.rbnOnUnder)
        Me.gbxOnWith.Controls.Add(Me.rbnOnOver)
        Me.gbxOnWith.Location = New System.Drawing.Point(12, 112)
        Me.gbxOnWith.Name = "gbxOnWith"
        Me.gbxOnWith.Size = New System.Drawing.Size(128, 73)
        Me.gbxOnWith.TabIndex = 1
        Me.gbxOnWith.TabStop = False
        Me.gbxOnWith.Text = "Включен при"
        '
        'rbnOnUnder
        '
        Me.rbnOnUnder.AutoSize = True
        Me.rbnOnUnder.Location = New System.Drawing.Point(6, 42)
        Me.rbnOnUnder.Name = "rbnOnUnder"
        Me.rbnOnUnder.Size = New System.Drawing.Size(91, 17)
        Me.rbnOnUnder.TabIndex = 2
        Me.rbnOnUnder.TabStop = True
        Me.rbnOnUnder.Text = "Снижении за"
        Me.rbnOnUnder.UseVisualStyleBackColor = True
        '
        'rbnOnOver
        '
        Me.rbnOnOver.AutoSize = True
        Me.rbnOnOver.Location = New System.Drawing.Point(6, 19)
        Me.rbnOnOver.Name = "rbnOnOver"
        Me.rbnOnOver.Size = New System.Drawing.Size(85, 17)
        Me.rbnOnOver.TabIndex = 1
        Me.rbnOnOver.TabStop = True
        Me.rbnOnOver.Text = "Првышении"
        Me.rbnOnOver.UseVisualStyleBackColor = True
        '
        'gbxControlMode
        '
        Me.gbxControlMode.Controls.Add(Me.rbnControlImpuls)
        Me.gbxControlMode.Controls.Add(Me.rbnControlConstant)
        Me.gbxControlMode.Location = New System.Drawing.Point(12, 191)
        Me.gbxControlMode.Name = "gbxControlMode"
        Me.gbxControlMode.Size = New System.Drawing.Size(128, 73)
        Me.gbxControlMode.TabIndex = 2
        Me.gbxControlMode.TabStop = False
        Me.gbxControlMode.Text = "Метод воздействия"
        '
        'rbnControlImpuls
        '
        Me.rbnControlImpuls.AutoSize = True
        Me.rbnControlImpuls.Location = New System.Drawing.Point(6, 42)
        Me.rbnControlImpuls.Name = "rbnControlImpuls"
        Me.rbnControlImpuls.Size = New System.Drawing.Size(90, 17)
        Me.rbnControlImpuls.TabIndex = 2
        Me.rbnControlImpuls.TabStop = True
        Me.rbnControlImpuls.Text = "Импульсный"
        Me.rbnControlImpuls.UseVisualStyleBackColor = True
        '
        'rbnControlConstant
        '
        Me.rbnControlConstant.AutoSize = True
        Me.rbnControlConstant.Location = New System.Drawing.Point(6, 19)
        Me.rbnControlConstant.Name = "rbnControlConstant"
        Me.rbnControlConstant.Size = New System.Drawing.Size(88, 17)
        Me.rbnControlConstant.TabIndex = 1
        Me.rbnControlConstant.TabStop = True
        Me.rbnControlConstant.Text = "Постоянный"
        Me.rbnControlConstant.UseVisualStyleBackColor = True
        '
        'txtImpulsLenthS
        '
        Me.txtImpulsLenthS.Location = New System.Drawing.Point(333, 193)
        Me.txtImpulsLenthS.Name = "txtImpulsLenthS"
        Me.txtImpulsLenthS.Size = New System.Drawing.Size(115, 20)
        Me.txtImpulsLenthS.TabIndex = 7
        '
        'lblDescript6
        '
        Me.lblDescript6.AutoSize = True
        Me.lblDescript6.Location = New System.Drawing.Point(146, 219)
        Me.lblDescript6.Name = "lblDescript6"
        Me.lblDescript6.Size = New System.Drawing.Size(182, 13)
        Me.lblDescript6.TabIndex = 13
        Me.lblDescript6.Text = "Длительность между импульсами"
        '
        'txtImpulsPauseS
        '
        Me.txtImpulsPauseS.Location = New System.Drawing.Point(333, 216)
        Me.txtImpulsPauseS.Name = "txtImpulsPauseS"
        Me.txtImpulsPauseS.Size = New System.Drawing.Size(115, 20)
        Me.txtImpulsPauseS.TabIndex = 8
        '
        'lblDescript5
        '
        Me.lblDescript5.AutoSize = True
        Me.lblDescript5.Location = New System.Drawing.Point(146, 196)
        Me.lblDescript5.Name = "lblDescript5"
        Me.lblDescript5.Size = New System.Drawing.Size(150, 13)
        Me.lblDescript5.TabIndex = 11
        Me.lblDescript5.Text = "Длительность импульса (с.)"
        '
        'lblDescript3
        '
        Me.lblDescript3.AutoSize = True
        Me.lblDescript3.Location = New System.Drawing.Point(146, 112)
        Me.lblDescript3.Name = "lblDescript3"
        Me.lblDescript3.Size = New System.Drawing.Size(114, 13)
        Me.lblDescript3.TabIndex = 15
        Me.lblDescript3.Text = "Порог срабатывания"
        '
        'lblDescript4
        '
        Me.lblDescript4.Location = New System.Drawing.Point(267, 112)
        Me.lblDescript4.Name = "lblDescript4"
        Me.lblDescript4.Size = New System.Drawing.Size(137, 31)
        Me.lblDescript4.TabIndex = 16
        Me.lblDescript4.Text = "Выключен при возвращении за уставку"
        '
        'txtOnDeltaOff
        '
        Me.txtOnDeltaOff.Location = New System.Drawing.Point(270, 146)
        Me.txtOnDeltaOff.Name = "txtOnDeltaOff"
        Me.txtOnDeltaOff.Size = New System.Drawing.Size(115, 20)
        Me.txtOnDeltaOff.TabIndex = 6
        '
        'cmdSoursDevChoose
        '
        Me.cmdSoursDevChoose.Location = New System.Drawing.Point(146, 14)
        Me.cmdSoursDevChoose.Name = "cmdSoursDevChoose"
        Me.cmdSoursDevChoose.Size = New System.Drawing.Size(190, 21)
        Me.cmdSoursDevChoose.TabIndex = 3
        Me.cmdSoursDevChoose.Text = "Выбрать устройство привязки"
        Me.cmdSoursDevChoose.UseVisualStyleBackColor = True
        '
        'lblDevName
        '
        Me.lblDevName.AutoSize = True
        Me.lblDevName.Location = New System.Drawing.Point(146, 38)
        Me.lblDevName.Name = "lblDevName"
        Me.lblDevName.Size = New System.Drawing.Size(35, 13)
        Me.lblDevName.TabIndex = 19
        Me.lblDevName.Text = "Name"
        '
        'lblDevDescr
        '
        Me.lblDevDescr.AutoSize = True
        Me.lblDevDescr.Location = New System.Drawing.Point(146, 77)
        Me.lblDevDescr.Name = "lblDevDescr"
        Me.lblDevDescr.Size = New System.Drawing.Size(46, 13)
        Me.lblDevDescr.TabIndex = 21
        Me.lblDevDescr.Text = "Descript"
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Location = New System.Drawing.Point(18, 274)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(70, 17)
        Me.chkEnabled.TabIndex = 9
        Me.chkEnabled.Text = "Включен"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'lblOnline
        '
        Me.lblOnline.AutoSize = True
        Me.lblOnline.Location = New System.Drawing.Point(15, 302)
        Me.lblOnline.Name = "lblOnline"
        Me.lblOnline.Size = New System.Drawing.Size(0, 13)
        Me.lblOnline.TabIndex = 22
        '
        'txtDevPath
        '
        Me.txtDevPath.Location = New System.Drawing.Point(146, 54)
        Me.txtDevPath.Name = "txtDevPath"
        Me.txtDevPath.Size = New System.Drawing.Size(312, 20)
        Me.txtDevPath.TabIndex = 23
        '
        'Prop2405
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(501, 343)
        Me.Controls.Add(Me.txtDevPath)
        Me.Controls.Add(Me.lblOnline)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.lblDevDescr)
        Me.Controls.Add(Me.lblDevName)
        Me.Controls.Add(Me.cmdSoursDevChoose)
        Me.Controls.Add(Me.txtOnDeltaOff)
        Me.Controls.Add(Me.lblDescript4)
        Me.Controls.Add(Me.lblDescript3)
        Me.Controls.Add(Me.txtImpulsPauseS)
        Me.Controls.Add(Me.lblDescript5)
        Me.Controls.Add(Me.txtImpulsLenthS)
        Me.Controls.Add(Me.lblDescript6)
        Me.Controls.Add(Me.gbxControlMode)
        Me.Controls.Add(Me.gbxOnWith)
        Me.Controls.Add(Me.txtOnValue)
        Me.Controls.Add(Me.gbxControlSourse)
        Me.Controls.Add(Me.cbxControlValue)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "Prop2405"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Prop2405"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbxControlSourse.ResumeLayout(False)
        Me.gbxControlSourse.PerformLayout()
        Me.gbxOnWith.ResumeLayout(False)
        Me.gbxOnWith.PerformLayout()
        Me.gbxControlMode.ResumeLayout(False)
        Me.gbxControlMode.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cbxControlValue As System.Windows.Forms.ComboBox
    Friend WithEvents gbxControlSourse As System.Windows.Forms.GroupBox
    Friend WithEvents rbtContrSourseNone As System.Windows.Forms.RadioButton
    Friend WithEvents rbtContrSourseExternal As System.Windows.Forms.RadioButton
    Friend WithEvents rbtContrSourseLocal As System.Windows.Forms.RadioButton
    Friend WithEvents txtOnValue As System.Windows.Forms.TextBox
    Friend WithEvents gbxOnWith As System.Windows.Forms.GroupBox
    Friend WithEvents rbnOnUnder As System.Windows.Forms.RadioButton
    Friend WithEvents rbnOnOver As System.Windows.Forms.RadioButton
    Friend WithEvents gbxControlMode As System.Windows.Forms.GroupBox
    Friend WithEvents rbnControlImpuls As System.Windows.Forms.RadioButton
    Friend WithEvents rbnControlConstant As System.Windows.Forms.RadioButton
    Friend WithEvents txtImpulsLenthS As System.Windows.Forms.TextBox
    Friend WithEvents lblDescript6 As System.Windows.Forms.Label
    Friend WithEvents txtImpulsPauseS As System.Windows.Forms.TextBox
    Friend WithEvents lblDescript5 As System.Windows.Forms.Label
    Friend WithEvents lblDescript3 As System.Windows.Forms.Label
    Friend WithEvents lblDescript4 As System.Windows.Forms.Label
    Friend WithEvents txtOnDeltaOff As System.Windows.Forms.TextBox
    Friend WithEvents cmdSoursDevChoose As System.Windows.Forms.Button
    Friend WithEvents lblDevName As System.Windows.Forms.Label
    Friend WithEvents lblDevDescr As System.Windows.Forms.Label
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblOnline As System.Windows.Forms.Label
    Friend WithEvents txtDevPath As System.Windows.Forms.TextBox
End Class
