<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SecMessage
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblSecDevMessage = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblSecDevMessage
        '
        Me.lblSecDevMessage.AutoSize = True
        Me.lblSecDevMessage.Location = New System.Drawing.Point(12, 9)
        Me.lblSecDevMessage.Name = "lblSecDevMessage"
        Me.lblSecDevMessage.Size = New System.Drawing.Size(0, 13)
        Me.lblSecDevMessage.TabIndex = 0
        '
        'SecMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(508, 42)
        Me.Controls.Add(Me.lblSecDevMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(200, 200)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SecMessage"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Поиск Ключевого Устройства"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSecDevMessage As System.Windows.Forms.Label
End Class
