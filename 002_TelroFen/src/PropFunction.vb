' Edits a function device's settings: its list of source-device arguments and its formula text.
' Load fills the argument list from the device kept in curNode.Tag. Edits change only the list
' items, whose Tag holds the source node name and whose column 2 Tag holds the chosen value index.
' SaveState copies the list back into that device on OK, and on every timer tick, so the shown
' result follows the current edits.
Imports MinMode

Public Class PropFunction
	Public curNode As TreeNode

    Private Sub PropFunction_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		Dim tmpNode As TMDevice = curNode.Tag
		Dim DevF As DevFunction = tmpNode.DevPropertyes
		For i As Integer = 0 To DevF.sourceDevices.GetUpperBound(0)
			Dim lstItem As New ListViewItem
			' Together with the item's own text, these three give four cells, so indices 1 to 3
			' used below exist.
			lstItem.SubItems.Add("")
			lstItem.SubItems.Add("")
			lstItem.SubItems.Add("")
			Me.lstItemInit(DevF.sourceDevices(i), DevF.sourceValues(i), lstItem)
			' The X[i] label is the argument's position in the device arrays and is what the
			' formula refers to.
			lstItem.SubItems(3).Text = "X[" & i.ToString & "]"
			Me.lstArgs.Items.Add(lstItem)
		Next i
		Me.txtFormula.Text = DevF.Fx
		' Shows only the first stored result until the timer's first tick replaces it.
		Me.lblResult.Text = DevF.result(0).ToString
		Me.tmrRefresh.Enabled = True
	End Sub
	Private Sub lstItemInit(ByVal nodeName As String, ByVal nodeN As Integer, ByVal lstItem As ListViewItem)
		' When no node matches, the item keeps the stored name and value index as plain text. Its
		' empty Tag is what SaveState later writes as the source device.
		Dim nodeSel As TreeNode = nodeSearch(frmTopTree.trvTop.Nodes(0), nodeName)
		If nodeSel Is Nothing Then
			lstItem.Text = "Устройство отсутсттвует"
			lstItem.Tag = ""
			lstItem.SubItems(1).Text = nodeName
			lstItem.SubItems(2).Text = nodeN.ToString
			lstItem.SubItems(2).Tag = nodeN
			Return
		End If
		lstItem.Text = nodeSel.Text
		lstItem.Tag = nodeSel.Name
		lstItem.SubItems(1).Text = nodeSel.Name
		Dim tCbox As New ComboBox
		cBoxInit(nodeSel.Name, tCbox, "")
		' nodeN indexes the value list that cBoxInit builds for this device, so it must lie within
		' that list's range.
		lstItem.SubItems(2).Text = tCbox.Items(nodeN).ToString
		lstItem.SubItems(2).Tag = nodeN
		tCbox.Dispose()
	End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
		Me.tmrRefresh.Enabled = False
		Me.curNode.Tag = Me.SaveState
		' Closed before it is disposed, so that the modal loop ends and gives the main window back.
		Me.Close()
		Me.Dispose()
	End Sub

	Private Sub lstArgs_MouseDoubleClick(ByVal sender As System.Object, _
	ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstArgs.MouseDoubleClick
		Dim allowedDev() As Integer = {DevType.D18B20, DevType.DS2438BT, DevType.Psyh, DevType.IFPreobr, DevType.Ap, _
		DevType.AIPort}
		Dim tmpTree As New tmpTopTree
		tmpTree.trvTop.Nodes.Add(frmTopTree.trvTop.Nodes(0).Clone)
		tmpTree.trvTop.ExpandAll()
		Dim tmpDev As TMDevice
		Dim tmpNode As TreeNode
		' Reopens the picker until the user cancels or picks an allowed device type. The chosen
		' node fills the selected row with value index 0.
		Do While (tmpTree.ShowDialog = Windows.Forms.DialogResult.OK)
			tmpNode = tmpTree.selectedNode
			tmpDev = tmpNode.Tag
			If Array.BinarySearch(allowedDev, tmpDev.devType) >= 0 Then
				Dim lstItem As ListViewItem = Me.lstArgs.SelectedItems(0)
				lstItem.SubItems.Add("")
				lstItem.SubItems.Add("")
				lstItem.SubItems.Add("")
				Me.lstItemInit(tmpNode.Name, 0, lstItem)
				cBoxInit(tmpNode.Name, Me.cboxValType, "")
				Me.cboxValType.SelectedIndex = 0
				tmpTree.Dispose()
				Exit Do
			Else
				MessageBox.Show("Вы можете выбрать термометр DS18B20, монитор DS2438, Психрометр, ИС, либо АЦП DS2450")
			End If
		Loop
	End Sub

	Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
		Me.tmrRefresh.Enabled = False
		Me.Dispose()
	End Sub

	Private Sub lstArgs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstArgs.SelectedIndexChanged
		Try
			' If no item is selected, SelectedItems(0) throws, and the catch empties the value
			' box.
			cBoxInit(CStr(Me.lstArgs.SelectedItems(0).Tag), Me.cboxValType, "")
			Me.cboxValType.SelectedIndex = CInt(Me.lstArgs.SelectedItems(0).SubItems(2).Tag)
		Catch ex As Exception
			Me.cboxValType.Items.Clear()
			Me.cboxValType.Text = ""
		End Try
	End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
		Dim lstItem As New ListViewItem
		lstItem.SubItems.Add("")
		lstItem.SubItems.Add("")
		lstItem.SubItems.Add("")
		Me.lstItemInit("", 0, lstItem)
		' New rows are numbered by count. For example, with X[0] and X[1] present, the new row is
		' X[2].
		lstItem.SubItems(3).Text = "X[" & Me.lstArgs.Items.Count.ToString & "]"
		Me.lstArgs.Items.Add(lstItem)
	End Sub

	Private Sub btnRem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRem.Click
		If Me.lstArgs.Items.Count > 0 Then
			' Only the last row is removed, so the remaining labels still match their positions.
			Me.lstArgs.Items(Me.lstArgs.Items.Count - 1).Remove()
		End If
	End Sub

	Private Sub cboxValType_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
	Handles cboxValType.Validating
		Try
			' Writes the chosen value back to the selected row. SaveState reads the index from the
			' Tag. With no selection the error is ignored.
			Me.lstArgs.SelectedItems(0).SubItems(2).Text = Me.cboxValType.Text
			Me.lstArgs.SelectedItems(0).SubItems(2).Tag = Me.cboxValType.SelectedIndex
		Catch ex As Exception
		End Try
	End Sub

	Private Sub tmrRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRefresh.Tick
		' Calls SaveState, which rewrites the device arrays and formula from the form before
		' calculating.
		Dim tmpDev As DevFunction = CType(SaveState.DevPropertyes, DevFunction)
		With tmpDev
			Dim res As Double = Fx.FxWorks.Calculate(tmpDev)
			Me.lblResult.Text = res.ToString
		End With
	End Sub

	Private Function SaveState() As TMDevice
		Dim tmpNode As TMDevice = Me.curNode.Tag
		Dim DevF As DevFunction = tmpNode.DevPropertyes
		Dim t As Integer
		' An empty list gives a bound of -1, which makes both arrays empty.
		ReDim DevF.sourceDevices(Me.lstArgs.Items.Count - 1)
		ReDim DevF.sourceValues(Me.lstArgs.Items.Count - 1)
		For t = 0 To Me.lstArgs.Items.Count - 1
			DevF.sourceDevices(t) = Me.lstArgs.Items(t).Tag.ToString
			DevF.sourceValues(t) = CInt(Me.lstArgs.Items(t).SubItems(2).Tag)
		Next t
		DevF.Fx = Me.txtFormula.Text
		tmpNode.DevPropertyes = DevF
		Return tmpNode
	End Function

End Class
