<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPage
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
        Me.components = New System.ComponentModel.Container
        Me.cChart = New Xceed.Chart.ChartControl
        Me.cmnuPage = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmbLines = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbLabels = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbBars = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'cChart
        '
        Me.cChart.ContextMenuStrip = Me.cmnuPage
        Me.cChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cChart.Location = New System.Drawing.Point(0, 0)
        Me.cChart.Name = "cChart"
        Me.cChart.Size = New System.Drawing.Size(584, 362)
        Me.cChart.TabIndex = 0
        '
        'cmnuPage
        '
        Me.cmnuPage.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbLines, Me.cmbLabels, Me.cmbBars})
        Me.cmnuPage.Name = "cmnuPage"
        Me.cmnuPage.Size = New System.Drawing.Size(153, 70)
        '
        'cmbLines
        '
        Me.cmbLines.Name = "cmbLines"
        Me.cmbLines.Size = New System.Drawing.Size(152, 22)
        Me.cmbLines.Text = "Линии"
        '
        'cmbLabels
        '
        Me.cmbLabels.Name = "cmbLabels"
        Me.cmbLabels.Size = New System.Drawing.Size(152, 22)
        Me.cmbLabels.Text = "Метки"
        '
        'cmbBars
        '
        Me.cmbBars.Name = "cmbBars"
        Me.cmbBars.Size = New System.Drawing.Size(152, 22)
        Me.cmbBars.Text = "Бары"
        '
        'frmPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 362)
        Me.Controls.Add(Me.cChart)
        Me.Name = "frmPage"
        Me.ShowIcon = False
        Me.Text = "Страница"
        Me.cmnuPage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmnuPage As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmbLines As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbLabels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbBars As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cChart As Xceed.Chart.ChartControl
End Class
