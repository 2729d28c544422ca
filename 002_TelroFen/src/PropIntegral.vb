' A property dialog for an integrating device. On load it reads the DevIntegral under the main
' tree's selected node and fills the form from it, and OK writes the edits back to that same node.
' Choosing a source device opens a second tree window, and the button's Tag carries the chosen
' device name. Option Compare Text makes string comparisons here case-insensitive.
Option Compare Text

Public Class PropIntegral
    ' The boxes whose text failed txtValid and has not passed it since; OK saves nothing while
    ' any is left.
    Private invalidBoxes As New ArrayList

    Private Sub PropIntegral_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        If tmpTopTree.Visible Then tmpTopTree.Activate()

        'Если темное дерево видимое, то активировать его 

    End Sub

    Private Sub PropIntegral_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim thisNode As TreeNode
        ' The main tree needs a selected node whose Tag is a TMDevice holding DevIntegral
        ' properties; ApplyChanges rereads that same node.
        Dim thisDev = CType(frmTopTree.trvTop.SelectedNode.Tag, TMDevice)
        Dim thisInt = CType(thisDev.DevPropertyes, DevIntegral)

        ' The button's Tag holds the source device name, and ApplyChanges reads it back as the
        ' choice.
        cmdSoursDevChooseInt.Tag = thisInt.sourseDevice
        lblDevName.Text = thisInt.sourseDevice
        thisNode = nodeSearch(frmTopTree.trvTop.Nodes(0), thisInt.sourseDevice)
        If Not thisNode Is Nothing Then
            txtDevPath.Text = thisNode.FullPath
            'Инициализируем выпадающий список типов и 
            cBoxInit(thisInt.sourseDevice, cbxControlValue, lblDevDescr.Text)

            ' The value list is filled and selected only when the source device is found in the
            ' tree; otherwise it keeps its designer state.
            cbxControlValue.SelectedIndex = thisInt.sourseValue
        End If

        txtCountTime.Text = thisInt.countTime.ToString
        txtIntegrTime.Text = thisInt.integrationTime.ToString
        lblResult.Text = thisInt.result(0).ToString
    End Sub

    Private Sub ApplyChanges()
        Dim thisNode As TreeNode = frmTopTree.trvTop.SelectedNode
        Dim thDev = CType(thisNode.Tag, TMDevice)
        Dim thisInt = CType(thDev.DevPropertyes, DevIntegral)
        Dim oldName As String

        'Если с новыми свойствами отличаются устройство и/или
        'тип мерного значения, то очищаем историю
        ' и времена, добавляем первый элемент

        If thisInt.sourseDevice = CStr(cmdSoursDevChooseInt.Tag) And thisInt.sourseValue = cbxControlValue.SelectedIndex Then
        Else
            ReDim thisInt.history(0)
            thisInt.history(0) = -99
            ReDim thisInt.times(0)
        End If
        ' CInt here relies on txtValid having rewritten the text as an integer, since OK returns
        ' early while invalidBoxes is not empty.
        thisInt.countTime = CInt(txtCountTime.Text)
        thisInt.integrationTime = CInt(txtIntegrTime.Text)
        thisInt.sourseDevice = CStr(cmdSoursDevChooseInt.Tag)
        ' The value index is stored only if the new source exists in the tree; otherwise the old
        ' index stays.
        If Not nodeSearch(frmTopTree.trvTop.Nodes(0), thisInt.sourseDevice) Is Nothing Then
            thisInt.sourseValue = cbxControlValue.SelectedIndex
        End If
        thDev.DevPropertyes = thisInt

        thisNode.Tag = thDev

        oldName = thisNode.Name
        ' For example, source "PUMP1" names the node "INTPUMP1".
        thisNode.Name = "INT" & thisInt.sourseDevice

        ' Every result entry keyed by the old name follows the node.
        For Each itm As ListViewItem In frmResult.lstResultTable.Items.Find(oldName, False)
            itm.Name = thisNode.Name
        Next

        frmTopTree.Text = "Дерево " & thisNode.Name

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If invalidBoxes.Count > 0 Then Exit Sub
        ApplyChanges()
        Me.Close()
    End Sub


    Private Sub cmdSoursDevChooseInt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSoursDevChooseInt.Click
        tmpTopTree.Tag = cmdSoursDevChooseInt
        tmpTopTree.Show()
        ' Clearing first keeps repeated clicks from stacking copies, and the clone leaves the main
        ' tree's nodes untouched.
        tmpTopTree.trvTop.Nodes.Clear()
        'Поместим одну копию дерева в TopTree
        tmpTopTree.trvTop.Nodes.Add(DirectCast(frmTopTree.trvTop.Nodes(0).Clone, TreeNode))
        tmpTopTree.trvTop.ExpandAll()

    End Sub

    Private Sub txtValid(ByVal txtSample As TextBox)
        ' Провекрка ввода чисел, в котором разрешено вводить только числа
        If Not IsNumeric(txtSample.Text) OrElse Math.Abs(CDbl(txtSample.Text)) > Integer.MaxValue Then
            MessageBox.Show("Введите целое число")
            txtSample.Focus()
            If Not invalidBoxes.Contains(txtSample) Then invalidBoxes.Add(txtSample)
        Else
            invalidBoxes.Remove(txtSample)
            ' CInt rounds halves to even, so "2.5" becomes "2" and "3.5" becomes "4".
            txtSample.Text = CInt(txtSample.Text).ToString
        End If
    End Sub

    Private Sub txtCountTime_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCountTime.Validating
        txtValid(CType(sender, TextBox))
    End Sub

    Private Sub txtIntegrTime_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtIntegrTime.Validating
        txtValid(CType(sender, TextBox))
    End Sub
End Class
