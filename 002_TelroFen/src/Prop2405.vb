''' <summary>
''' Edits the settings of the device on the node selected in frmTopTree's tree. Numeric text boxes
''' are checked as they lose focus, and OK writes the radio-button choices, the chosen control
''' device and the parsed numbers into that node's Dev2405 object. The control device is picked in
''' the tmpTopTree window, which gets a copy of the main tree, and OK reads the picked name from
''' cmdSoursDevChoose.Tag. The valid flag and the invalidBoxes list together decide whether OK
''' saves, and Load must set valid to True first.
''' </summary>
Public Class Prop2405
    Dim valid As Boolean
    ' The boxes whose text failed txtValid and has not passed it since.
    Dim invalidBoxes As New ArrayList
    Dim SourceSel As Boolean

    Private Sub cmdSoursDevChoose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSoursDevChoose.Click
        tmpTopTree.Tag = cmdSoursDevChoose
        tmpTopTree.Show()
        ' Clearing first stops repeated clicks from stacking several copies of the tree in the
        ' picker.
        tmpTopTree.trvTop.Nodes.Clear()
        ' A clone is added because a TreeNode can belong to only one tree, so the original node
        ' cannot be added while it still sits in the main tree.
        tmpTopTree.trvTop.Nodes.Add(CType(frmTopTree.trvTop.Nodes(0).Clone, TreeNode))
        tmpTopTree.trvTop.ExpandAll()
    End Sub

    Private Sub Prop2405_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Brings the picker back to the front whenever this form regains focus.
        If tmpTopTree.Visible Then tmpTopTree.Activate()
    End Sub

    Private Sub txtOnValue_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtOnValue.Validating
        txtValid(Me.txtOnValue)
    End Sub
    Private Sub txtValid(ByVal txtSample As TextBox)
        ' Normalises the decimal separator so that "1.5" becomes "1,5", which matches the comma
        ' format named in the message.
        txtSample.Text = txtSample.Text.Replace(".", ",")
        If Not IsNumeric(txtSample.Text) Then
            MessageBox.Show("Введите значение в числовом формате, разделитель - запятая")
            txtSample.Focus()
            valid = False
            ' The Contains check keeps each box in the list only once, so a single later pass is
            ' enough to remove it.
            If Not invalidBoxes.Contains(txtSample) Then invalidBoxes.Add(txtSample)
            Exit Sub
        End If
        invalidBoxes.Remove(txtSample)
        ' For example, if txtOnValue fails and txtOnDeltaOff then passes, the count is still 1 and
        ' valid stays False.
        valid = (invalidBoxes.Count = 0)
    End Sub

    Private Sub txtOnDeltaOff_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtOnDeltaOff.Validating
        txtValid(Me.txtOnDeltaOff)
    End Sub

    Private Sub txtImpulsPauseS_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtImpulsPauseS.Validating
        txtValid(Me.txtImpulsPauseS)
    End Sub

    Private Sub txtImpulsLenthS_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtImpulsLenthS.Validating
        txtValid(Me.txtImpulsLenthS)
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' valid is False while any box holds text that failed its check. Load starts it as True.
        If valid = False Then Exit Sub
        Dim FrmNode As MinMode.TMDevice = CType(frmTopTree.trvTop.SelectedNode.Tag, MinMode.TMDevice)
        Dim dev2405 As MinMode.Dev2405 = CType(FrmNode.DevPropertyes, MinMode.Dev2405)
        ' Each checked radio button converts to 1, so the sum picks one code. With None checked
        ' the sum is 0*1+0*0+1*2=2, Local gives 0 and External gives 1.
        dev2405.controlSourse = Convert.ToInt16(rbtContrSourseExternal.Checked) * 1 + _
        Convert.ToInt16(rbtContrSourseLocal.Checked) * 0 + Convert.ToInt16(rbtContrSourseNone.Checked) * 2
        'rbnOnOver(value>=onValue) mean 0
        'rbnOnUnder(value<=onValue) mean 1
        dev2405.over = Convert.ToInt16(rbnOnOver.Checked) * 0 + _
        Convert.ToInt16(rbnOnUnder.Checked) * 1
        'rbnControlConstant(shim) mean 0
        'rbnControlImpuls(impuls) mean 1
        dev2405.controlModeConst = Convert.ToInt16(rbnControlConstant.Checked) * 0 + _
        Convert.ToInt16(rbnControlImpuls.Checked) * 1
        dev2405.controlDevice = CStr(cmdSoursDevChoose.Tag)
        ' If the name in the button's Tag is not found in the main tree, controlValue keeps its
        ' previous value.
        If MinMode.nodeSearch(frmTopTree.trvTop.Nodes(0), dev2405.controlDevice) IsNot Nothing Then
            dev2405.controlValue = cbxControlValue.SelectedIndex
        End If
        dev2405.onValue = Convert.ToDouble(txtOnValue.Text)
        dev2405.onDeltaOff = Convert.ToDouble(txtOnDeltaOff.Text)
        dev2405.impulsLenthS = Convert.ToDouble(txtImpulsLenthS.Text)
        dev2405.impulsPauseS = Convert.ToDouble(txtImpulsPauseS.Text)
        FrmNode.DevPropertyes = dev2405
        FrmNode.enabled = chkEnabled.Checked
        frmTopTree.trvTop.SelectedNode.Tag = FrmNode
        Me.Close()
    End Sub

    Private Sub Prop2405_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If DeviceController.Swich Then
            ' When DeviceController.Swich is set, the form can be viewed but not saved; only
            ' Cancel closes it.
            OK_Button.Enabled = False
        End If
        valid = True
    End Sub
End Class
