<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropIntegral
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
        Me.txtDevPath = New System.Windows.Forms.TextBox
        Me.lblDevDescr = New System.Windows.Forms.Label
        Me.lblDevName = New System.Windows.Forms.Label
        Me.cmdSoursDevChooseInt = New System.Windows.Forms.Button
        Me.cbxControlValue = New System.Windows.Forms.ComboBox
        Me.lblDescr1 = New System.Windows.Forms.Label
        Me.txtIntegrTime = New System.Windows.Forms.TextBox
        Me.txtCountTime = New System.Windows.Forms.TextBox
        Me.lblDescr2 = New System.Windows.Forms.Label
        Me.lblResult = New System.Windows.Forms.Label
        Me.lblDescr3 = New System.Windows.Forms.Label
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(185, 143)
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
        'txtDevPath
        '
        Me.txtDevPath.Location = New System.Drawing.Point(12, 52)
        Me.txtDevPath.Name = "txtDevPath"
        Me.txtDevPath.Size = New System.Drawing.Size(312, 20)
        Me.txtDevPath.TabIndex = 29
        '
        'lblDevDescr
        '
        Me.lblDevDescr.AutoSize = True
        Me.lblDevDescr.Location = New System.Drawing.Point(12, 75)
        Me.lblDevDescr.Name = "lblDevDescr"
        Me.lblDevDescr.Size = New System.Drawing.Size(46, 13)
        Me.lblDevDescr.TabIndex = 28
        Me.lblDevDescr.Text = "Descript"
        '
        'lblDevName
        '
        Me.lblDevName.AutoSize = True
        Me.lblDevName.Location = New System.Drawing.Point(12, 36)
        Me.lblDevName.Name = "lblDevName"
        Me.lblDevName.Size = New System.Drawing.Size(35, 13)
        Me.lblDevName.TabIndex = 27
        Me.lblDevName.Text = "Name"
        '
        'cmdSoursDevChooseInt
        '
        Me.cmdSoursDevChooseInt.Location = New System.Drawing.Point(12, 12)
        Me.cmdSoursDevChooseInt.Name = "cmdSoursDevChooseInt"
        Me.cmdSoursDevChooseInt.Size = New System.Drawing.Size(190, 21)
        Me.cmdSoursDevChooseInt.TabIndex = 24
        Me.cmdSoursDevChooseInt.Text = "Выбрать устройство привязки"
        Me.cmdSoursDevChooseInt.UseVisualStyleBackColor = True
        '
        'cbxControlValue
        '
        Me.cbxControlValue.FormattingEnabled = True
        Me.cbxControlValue.Location = New System.Drawing.Point(212, 11)
        Me.cbxControlValue.Name = "cbxControlValue"
        Me.cbxControlValue.Size = New System.Drawing.Size(113, 21)
        Me.cbxControlValue.TabIndex = 25
        '
        'lblDescr1
        '
        Me.lblDescr1.AutoSize = True
        Me.lblDescr1.Location = New System.Drawing.Point(12, 93)
        Me.lblDescr1.Name = "lblDescr1"
        Me.lblDescr1.Size = New System.Drawing.Size(116, 13)
        Me.lblDescr1.TabIndex = 30
        Me.lblDescr1.Text = "Время интеграции (с)"
        '
        'txtIntegrTime
        '
        Me.txtIntegrTime.Location = New System.Drawing.Point(12, 109)
        Me.txtIntegrTime.Name = "txtIntegrTime"
        Me.txtIntegrTime.Size = New System.Drawing.Size(116, 20)
        Me.txtIntegrTime.TabIndex = 31
        '
        'txtCountTime
        '
        Me.txtCountTime.Location = New System.Drawing.Point(147, 109)
        Me.txtCountTime.Name = "txtCountTime"
        Me.txtCountTime.Size = New System.Drawing.Size(113, 20)
        Me.txtCountTime.TabIndex = 32
        '
        'lblDescr2
        '
        Me.lblDescr2.AutoSize = True
        Me.lblDescr2.Location = New System.Drawing.Point(144, 93)
        Me.lblDescr2.Name = "lblDescr2"
        Me.lblDescr2.Size = New System.Drawing.Size(116, 13)
        Me.lblDescr2.TabIndex = 33
        Me.lblDescr2.Text = "Рассчетное время (с)"
        '
        'lblResult
        '
        Me.lblResult.AutoSize = True
        Me.lblResult.Location = New System.Drawing.Point(9, 162)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(37, 13)
        Me.lblResult.TabIndex = 34
        Me.lblResult.Text = "Result"
        '
        'lblDescr3
        '
        Me.lblDescr3.AutoSize = True
        Me.lblDescr3.Location = New System.Drawing.Point(9, 142)
        Me.lblDescr3.Name = "lblDescr3"
        Me.lblDescr3.Size = New System.Drawing.Size(62, 13)
        Me.lblDescr3.TabIndex = 35
        Me.lblDescr3.Text = "Результат:"
        '
        'PropIntegral
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(343, 184)
        Me.Controls.Add(Me.lblDescr3)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.lblDescr2)
        Me.Controls.Add(Me.txtCountTime)
        Me.Controls.Add(Me.txtIntegrTime)
        Me.Controls.Add(Me.lblDescr1)
        Me.Controls.Add(Me.txtDevPath)
        Me.Controls.Add(Me.lblDevDescr)
        Me.Controls.Add(Me.lblDevName)
        Me.Controls.Add(Me.cmdSoursDevChooseInt)
        Me.Controls.Add(Me.cbxControlValue)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "PropIntegral"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PropIntegral"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtDevPath As System.Windows.Forms.TextBox
    Friend WithEvents lblDevDescr As System.Windows.Forms.Label
    Friend WithEvents lblDevName As System.Windows.Forms.Label
    Friend WithEvents cmdSoursDevChooseInt As System.Windows.Forms.Button
    Friend WithEvents cbxControlValue As System.Windows.Forms.ComboBox
    Friend WithEvents lblDescr1 As System.Windows.Forms.Label
    Friend WithEvents txtIntegrTime As System.Windows.Forms.TextBox
    Friend WithEvents txtCountTime As System.Windows.Forms.TextBox
    Friend WithEvents lblDescr2 As System.Windows.Forms.Label
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents lblDescr3 As System.Windows.Forms.Label
End Class
