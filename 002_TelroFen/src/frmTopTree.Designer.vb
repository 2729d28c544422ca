<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTopTree
    Inherits System.Windows.Forms.Form

    'Форма замещает метод Dispose для очистки списка компонентов.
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
        Me.components = New System.ComponentModel.Container

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTopTree))
        Me.trvTop = New System.Windows.Forms.TreeView
        Me.cmnuTreeNodeProp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmbProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbPsihAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbIntegralAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddToTable = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddTemp = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddVAD = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddVDD = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddVsens = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddHIH = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddUser = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddChA = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddChB = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddChC = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddChD = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddTs = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddTm = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddHum = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddDmax = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddD = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddI = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddTRosa = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddResult = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbAddFx = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbFunctionAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.AxScriptControl = New AxMSScriptControl.AxScriptControl
        Me.cmnuTreeNodeProp.SuspendLayout()
        CType(Me.AxScriptControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trvTop
        '
        Me.trvTop.ContextMenuStrip = Me.cmnuTreeNodeProp
        Me.trvTop.HideSelection = False
        Me.trvTop.LabelEdit = True
        Me.trvTop.Location = New System.Drawing.Point(12, 12)
        Me.trvTop.Name = "trvTop"
        Me.trvTop.Size = New System.Drawing.Size(457, 478)
        Me.trvTop.TabIndex = 0
        '
        'cmnuTreeNodeProp
        '
        Me.cmnuTreeNodeProp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbProperties, Me.cmbRemove, Me.cmbPsihAdd, Me.cmbIntegralAdd, Me.cmbAddToTable, Me.cmbFunctionAdd})
        Me.cmnuTreeNodeProp.Name = "cmnuTreeNodeProp"
        Me.cmnuTreeNodeProp.Size = New System.Drawing.Size(219, 136)
        '
        'cmbProperties
        '
        Me.cmbProperties.Name = "cmbProperties"
        Me.cmbProperties.Size = New System.Drawing.Size(218, 22)
        Me.cmbProperties.Text = "Свойства"
        '
        'cmbRemove
        '
        Me.cmbRemove.Name = "cmbRemove"
        Me.cmbRemove.Size = New System.Drawing.Size(218, 22)
        Me.cmbRemove.Text = "Удалить"
        '
        'cmbPsihAdd
        '
        Me.cmbPsihAdd.Name = "cmbPsihAdd"
        Me.cmbPsihAdd.Size = New System.Drawing.Size(218, 22)
        Me.cmbPsihAdd.Text = "Добавить психрометр"
        '
        'cmbIntegralAdd
        '
        Me.cmbIntegralAdd.Name = "cmbIntegralAdd"
        Me.cmbIntegralAdd.Size = New System.Drawing.Size(218, 22)
        Me.cmbIntegralAdd.Text = "Добавить ИС"
        '
        'cmbAddToTable
        '
        Me.cmbAddToTable.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbAddTemp, Me.cmbAddVAD, Me.cmbAddVDD, Me.cmbAddVsens, Me.cmbAddHIH, Me.cmbAddUser, Me.cmbAddChA, Me.cmbAddChB, Me.cmbAddChC, Me.cmbAddChD, Me.cmbAddTs, Me.cmbAddTm, Me.cmbAddHum, Me.cmbAddDmax, Me.cmbAddD, Me.cmbAddI, Me.cmbAddTRosa, Me.cmbAddResult, Me.cmbAddFx})
        Me.cmbAddToTable.Name = "cmbAddToTable"
        Me.cmbAddToTable.Size = New System.Drawing.Size(218, 22)
        Me.cmbAddToTable.Text = "Добавить в таблицу"
        '
        'cmbAddTemp
        '
        Me.cmbAddTemp.Name = "cmbAddTemp"
        Me.cmbAddTemp.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddTemp.Text = "Температура (t'C)"
        '
        'cmbAddVAD
        '
        Me.cmbAddVAD.Name = "cmbAddVAD"
        Me.cmbAddVAD.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddVAD.Text = "VAD"
        '
        'cmbAddVDD
        '
        Me.cmbAddVDD.Name = "cmbAddVDD"
        Me.cmbAddVDD.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddVDD.Text = "VDD"
        '
        'cmbAddVsens
        '
        Me.cmbAddVsens.Name = "cmbAddVsens"
        Me.cmbAddVsens.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddVsens.Text = "Vsens"
        '
        'cmbAddHIH
        '
        Me.cmbAddHIH.Name = "cmbAddHIH"
        Me.cmbAddHIH.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddHIH.Text = "HIH"
        '
        'cmbAddUser
        '
        Me.cmbAddUser.Name = "cmbAddUser"
        Me.cmbAddUser.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddUser.Text = "User"
        '
        'cmbAddChA
        '
        Me.cmbAddChA.Name = "cmbAddChA"
        Me.cmbAddChA.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddChA.Text = "Channel A"
        '
        'cmbAddChB
        '
        Me.cmbAddChB.Name = "cmbAddChB"
        Me.cmbAddChB.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddChB.Text = "Channel B"
        '
        'cmbAddChC
        '
        Me.cmbAddChC.Name = "cmbAddChC"
        Me.cmbAddChC.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddChC.Text = "Channel C"
        '
        'cmbAddChD
        '
        Me.cmbAddChD.Name = "cmbAddChD"
        Me.cmbAddChD.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddChD.Text = "Channel D"
        '
        'cmbAddTs
        '
        Me.cmbAddTs.Name = "cmbAddTs"
        Me.cmbAddTs.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddTs.Text = "ts"
        '
        'cmbAddTm
        '
        Me.cmbAddTm.Name = "cmbAddTm"
        Me.cmbAddTm.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddTm.Text = "tm"
        '
        'cmbAddHum
        '
        Me.cmbAddHum.Name = "cmbAddHum"
        Me.cmbAddHum.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddHum.Text = "h%"
        '
        'cmbAddDmax
        '
        Me.cmbAddDmax.Name = "cmbAddDmax"
        Me.cmbAddDmax.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddDmax.Text = "d max"
        '
        'cmbAddD
        '
        Me.cmbAddD.Name = "cmbAddD"
        Me.cmbAddD.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddD.Text = "d"
        '
        'cmbAddI
        '
        Me.cmbAddI.Name = "cmbAddI"
        Me.cmbAddI.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddI.Text = "i"
        '
        'cmbAddTRosa
        '
        Me.cmbAddTRosa.Name = "cmbAddTRosa"
        Me.cmbAddTRosa.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddTRosa.Text = "Точка росы"
        '
        'cmbAddResult
        '
        Me.cmbAddResult.Name = "cmbAddResult"
        Me.cmbAddResult.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddResult.Text = "Result"
        '
        'cmbAddFx
        '
        Me.cmbAddFx.Name = "cmbAddFx"
        Me.cmbAddFx.Size = New System.Drawing.Size(195, 22)
        Me.cmbAddFx.Text = "F(...)"
        '
        'cmbFunctionAdd
        '
        Me.cmbFunctionAdd.Name = "cmbFunctionAdd"
        Me.cmbFunctionAdd.Size = New System.Drawing.Size(218, 22)
        Me.cmbFunctionAdd.Text = "Добавить функцию"
        '
        'AxScriptControl
        '
        Me.AxScriptControl.Enabled = True
        Me.AxScriptControl.Location = New System.Drawing.Point(12, 12)
        Me.AxScriptControl.Name = "AxScriptControl"
        Me.AxScriptControl.OcxState = CType(resources.GetObject("AxScriptControl.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxScriptControl.Size = New System.Drawing.Size(38, 38)
        Me.AxScriptControl.TabIndex = 17
        '
        'frmTopTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(481, 502)
        Me.Controls.Add(Me.AxScriptControl)
        Me.Controls.Add(Me.trvTop)
        Me.Name = "frmTopTree"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Дерево"
        Me.cmnuTreeNodeProp.ResumeLayout(False)
        CType(Me.AxScriptControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents trvTop As System.Windows.Forms.TreeView
    Friend WithEvents cmnuTreeNodeProp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmbProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbPsihAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddToTable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddTemp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddVAD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddVDD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddVsens As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddHIH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddChA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddChB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddChC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddChD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddTs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddTm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddHum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddDmax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddTRosa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbIntegralAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddResult As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbFunctionAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbAddFx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AxScriptControl As AxMSScriptControl.AxScriptControl

End Class
