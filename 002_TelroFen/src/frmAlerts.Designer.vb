<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlerts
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
        Me.lsvAlerts = New System.Windows.Forms.ListView
        Me.colTime = New System.Windows.Forms.ColumnHeader
        Me.colAlert = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'lsvAlerts
        '
        Me.lsvAlerts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTime, Me.colAlert})
        Me.lsvAlerts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvAlerts.FullRowSelect = True
        Me.lsvAlerts.GridLines = True
        Me.lsvAlerts.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lsvAlerts.Location = New System.Drawing.Point(0, 0)
        Me.lsvAlerts.Name = "lsvAlerts"
        Me.lsvAlerts.Size = New System.Drawing.Size(615, 262)
        Me.lsvAlerts.TabIndex = 0
        Me.lsvAlerts.UseCompatibleStateImageBehavior = False
        Me.lsvAlerts.View = System.Windows.Forms.View.Details
        '
        'colTime
        '
        Me.colTime.Text = "Время"
        Me.colTime.Width = 120
        '
        'colAlert
        '
        Me.colAlert.Text = "Сообщение"
        Me.colAlert.Width = 470
        '
        'frmAlerts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(615, 262)
        Me.Controls.Add(Me.lsvAlerts)
        Me.Name = "frmAlerts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Таблица ошибок"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lsvAlerts As System.Windows.Forms.ListView
    Friend WithEvents colTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAlert As System.Windows.Forms.ColumnHeader
End Class
