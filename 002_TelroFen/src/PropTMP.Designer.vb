<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropTMP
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
        Me.lblLastValue = New System.Windows.Forms.Label
        Me.txtCorrection = New System.Windows.Forms.TextBox
        Me.cbxEnabled = New System.Windows.Forms.CheckBox
        Me.lblDescr1 = New System.Windows.Forms.Label
        Me.lblDescr2 = New System.Windows.Forms.Label
        Me.lblOnline = New System.Windows.Forms.Label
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(215, 90)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 3
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 4
        Me.Cancel_Button.Text = "Cancel"
        '
        'lblLastValue
        '
        Me.lblLastValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLastValue.Location = New System.Drawing.Point(15, 32)
        Me.lblLastValue.Name = "lblLastValue"
        Me.lblLastValue.Size = New System.Drawing.Size(110, 17)
        Me.lblLastValue.TabIndex = 99
        '
        'txtCorrection
        '
        Me.txtCorrection.Location = New System.Drawing.Point(134, 30)
        Me.txtCorrection.Name = "txtCorrection"
        Me.txtCorrection.Size = New System.Drawing.Size(54, 20)
        Me.txtCorrection.TabIndex = 0
        '
        'cbxEnabled
        '
        Me.cbxEnabled.AutoSize = True
        Me.cbxEnabled.Location = New System.Drawing.Point(15, 69)
        Me.cbxEnabled.Name = "cbxEnabled"
        Me.cbxEnabled.Size = New System.Drawing.Size(70, 17)
        Me.cbxEnabled.TabIndex = 1
        Me.cbxEnabled.Text = "Включен"
        Me.cbxEnabled.UseVisualStyleBackColor = True
        '
        'lblDescr1
        '
        Me.lblDescr1.AutoSize = True
        Me.lblDescr1.Location = New System.Drawing.Point(12, 9)
        Me.lblDescr1.Name = "lblDescr1"
        Me.lblDescr1.Size = New System.Drawing.Size(113, 13)
        Me.lblDescr1.TabIndex = 5
        Me.lblDescr1.Text = "Последнее значение"
        '
        'lblDescr2
        '
        Me.lblDescr2.AutoSize = True
        Me.lblDescr2.Location = New System.Drawing.Point(131, 9)
        Me.lblDescr2.Name = "lblDescr2"
        Me.lblDescr2.Size = New System.Drawing.Size(57, 13)
        Me.lblDescr2.TabIndex = 6
        Me.lblDescr2.Text = "Поправка"
        '
        'lblOnline
        '
        Me.lblOnline.AutoSize = True
        Me.lblOnline.Location = New System.Drawing.Point(20, 99)
        Me.lblOnline.Name = "lblOnline"
        Me.lblOnline.Size = New System.Drawing.Size(0, 13)
        Me.lblOnline.TabIndex = 100
        '
        'PropTMP
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(373, 131)
        Me.Controls.Add(Me.lblOnline)
        Me.Controls.Add(Me.lblDescr2)
        Me.Controls.Add(Me.lblDescr1)
        Me.Controls.Add(Me.cbxEnabled)
        Me.Controls.Add(Me.txtCorrection)
        Me.Controls.Add(Me.lblLastValue)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "PropTMP"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TmpProperty"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblLastValue As System.Windows.Forms.Label
    Friend WithEvents txtCorrection As System.Windows.Forms.TextBox
    Friend WithEvents cbxEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblDescr1 As System.Windows.Forms.Label
    Friend WithEvents lblDescr2 As System.Windows.Forms.Label
    Friend WithEvents lblOnline As System.Windows.Forms.Label

End Class
