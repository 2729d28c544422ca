<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPageEdit
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstLines = New System.Windows.Forms.ListView
        Me.colLines = New System.Windows.Forms.ColumnHeader
        Me.btnLineAdd = New System.Windows.Forms.Button
        Me.btnLineRem = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSource = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboxValType = New System.Windows.Forms.ComboBox
        Me.OK_Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lstLines
        '
        Me.lstLines.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colLines})
        Me.lstLines.FullRowSelect = True
        Me.lstLines.GridLines = True
        Me.lstLines.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstLines.HideSelection = False
        Me.lstLines.Location = New System.Drawing.Point(7, 7)
        Me.lstLines.MultiSelect = False
        Me.lstLines.Name = "lstLines"
        Me.lstLines.ShowItemToolTips = True
        Me.lstLines.Size = New System.Drawing.Size(293, 183)
        Me.lstLines.TabIndex = 0
        Me.lstLines.UseCompatibleStateImageBehavior = False
        Me.lstLines.View = System.Windows.Forms.View.Details
        '
        'colLines
        '
        Me.colLines.Text = "Линия"
        Me.colLines.Width = 270
        '
        'btnLineAdd
        '
        Me.btnLineAdd.Location = New System.Drawing.Point(12, 196)
        Me.btnLineAdd.Name = "btnLineAdd"
        Me.btnLineAdd.Size = New System.Drawing.Size(74, 26)
        Me.btnLineAdd.TabIndex = 1
        Me.btnLineAdd.Text = "Добавить"
        Me.btnLineAdd.UseVisualStyleBackColor = True
        '
        'btnLineRem
        '
        Me.btnLineRem.Enabled = False
        Me.btnLineRem.Location = New System.Drawing.Point(92, 196)
        Me.btnLineRem.Name = "btnLineRem"
        Me.btnLineRem.Size = New System.Drawing.Size(62, 26)
        Me.btnLineRem.TabIndex = 2
        Me.btnLineRem.Text = "Удалить"
        Me.btnLineRem.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 234)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Источник"
        '
        'lblSource
        '
        Me.lblSource.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSource.Location = New System.Drawing.Point(70, 232)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(230, 17)
        Me.lblSource.TabIndex = 36
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 263)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Величина"
        '
        'cboxValType
        '
        Me.cboxValType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxValType.FormattingEnabled = True
        Me.cboxValType.Location = New System.Drawing.Point(70, 260)
        Me.cboxValType.Name = "cboxValType"
        Me.cboxValType.Size = New System.Drawing.Size(115, 21)
        Me.cboxValType.TabIndex = 3
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(226, 296)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'frmPageEdit
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.OK_Button
        Me.ClientSize = New System.Drawing.Size(306, 331)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.cboxValType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblSource)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnLineRem)
        Me.Controls.Add(Me.btnLineAdd)
        Me.Controls.Add(Me.lstLines)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmPageEdit"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Линии"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstLines As System.Windows.Forms.ListView
    Friend WithEvents colLines As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnLineAdd As System.Windows.Forms.Button
    Friend WithEvents btnLineRem As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboxValType As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
End Class
