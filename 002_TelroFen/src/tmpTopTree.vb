' Lets the user pick a device node from trvTop and writes that choice into the editor that opened
' the picker. The opener puts its own Button in Tag. OK_Button_Click branches on that button's
' Name, checks the node's device type against the types that button accepts, and fills the
' matching editor's labels. It then stores the node name in the button's Tag and closes. Other
' callers read the public selectedNode field afterwards.
Option Compare Text

Public Class tmpTopTree

    ''' <summary>
    ''' Holds the node chosen by the last OK press; it is assigned at the end of OK_Button_Click
    ''' whenever a node is selected.
    ''' </summary>
    Public selectedNode As TreeNode

    Private Sub tmpTopTree_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' Keeps the tree at a fixed margin inside the form: a 400 by 300 form gives a 368 by 214
        ' tree.
        trvTop.Width = Width - 32
        trvTop.Height = Height - 86
    End Sub

    ''' <summary>
    ''' The OK button's result would close a modal picker with no node selected, so the caller
    ''' would go on with none. The close is refused, and OK_Button_Click says that none is chosen.
    ''' </summary>
    Private Sub tmpTopTree_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = Modal AndAlso DialogResult = Windows.Forms.DialogResult.OK AndAlso trvTop.SelectedNode Is Nothing
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel disposes the form outright, so this instance cannot be shown again and
        ' selectedNode keeps its earlier value.
        Me.Dispose()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Stops with a message and leaves the form open, so together with the FormClosing check an
        ' OK press cannot end with no selection.
        If trvTop.SelectedNode Is Nothing Then
            MessageBox.Show("Объект не выбран")
            Exit Sub
        End If
        Dim SelNode As TreeNode = trvTop.SelectedNode
        ' Tag must hold the opening Button or Nothing, since any other object makes this cast
        ' throw; every node reaching the type checks must carry a TMDevice in its own Tag.
        Dim cmd As Button = CType(Me.Tag, Button)

        If cmd IsNot Nothing Then
            Dim dev As MinMode.TMDevice = CType(SelNode.Tag, MinMode.TMDevice)
            Dim ct = dev.devType
            ' These are the accepted device types for the general source buttons.
            ' Array.BinarySearch only works on a sorted array, so new values must keep the list
            ' ascending. For ct = 7 the search returns index 2, which is accepted; for ct = 6 it
            ' returns a negative number, which is rejected.
            Dim ctArr(5) As Integer
            ctArr(0) = 4
            ctArr(1) = 5
            ctArr(2) = 7
            ctArr(3) = 8
            ctArr(4) = 10
            ctArr(5) = 11

            ' Under Option Compare Text the Name match ignores case; an opener name not listed
            ' here leaves the form open with only selectedNode set below.
            Select Case cmd.Name
                Case "cmdSoursDevChoose"
                    If (Array.BinarySearch(ctArr, ct) >= 0) Then
                        Prop2405.lblDevName.Text = SelNode.Name
                        Prop2405.txtDevPath.Text = SelNode.FullPath
                        cmd.Tag = SelNode.Name
                        MinMode.cBoxInit(SelNode.Name, Prop2405.cbxControlValue, Prop2405.lblDevDescr.Text)
                        Me.Close()
                    Else
                        MessageBox.Show("Вы можете выбрать термометр DS18B20, монитор DS2438, Психрометр, ИС либо АЦП DS2450")
                    End If
                Case "btnTsChoose"
                    ' The psychrometer thermometer slots accept only types 4 and 5, and the inner
                    ' Select writes the description that belongs to each.
                    If ct = 4 Or ct = 5 Then
                        PropPsih.lblTsName.Text = SelNode.Name
                        PropPsih.txtTsPath.Text = SelNode.FullPath
                        cmd.Tag = SelNode.Name
                        Select Case ct
                            Case 4
                                PropPsih.lblTsDescript.Text = "Термометр DS18B20"
                            Case 5
                                PropPsih.lblTsDescript.Text = "Термометр монитора DS2438"
                        End Select
                        Me.Close()
                    Else
                        MessageBox.Show("Вы можете выбрать термометр DS18B20, монитор DS2438")
                    End If
                Case "btnTmChoose"
                    If ct = 4 Or ct = 5 Then
                        PropPsih.lblTmName.Text = SelNode.Name
                        PropPsih.txtTmPath.Text = SelNode.FullPath
                        cmd.Tag = SelNode.Name
                        Select Case ct
                            Case 4
                                PropPsih.lblTmDescript.Text = "Термометр DS18B20"
                            Case 5
                                PropPsih.lblTmDescript.Text = "Термометр монитора DS2438"
                        End Select
                        Me.Close()
                    Else
                        MessageBox.Show("Вы можете выбрать термометр DS18B20, монитор DS2438")
                    End If
                Case "btn2438Choose"
                    ' The DS2438 slot accepts type 5 alone, so a type 4 thermometer is refused
                    ' here even though the thermometer slots accept it.
                    If ct = 5 Then
                        PropPsih.lbl2438Name.Text = SelNode.Name
                        PropPsih.txt2438Path.Text = SelNode.FullPath
                        cmd.Tag = SelNode.Name
                        PropPsih.lbl2438Descript.Text = "Монитор DS2438"
                        Me.Close()
                    Else
                        MessageBox.Show("Вы можете выбрать только монитор DS2438")
                    End If
                Case "cmdSoursDevChooseInt"
                    If (Array.BinarySearch(ctArr, ct) >= 0) Then
                        PropIntegral.lblDevName.Text = SelNode.Name
                        PropIntegral.txtDevPath.Text = SelNode.FullPath
                        cmd.Tag = SelNode.Name
                        MinMode.cBoxInit(SelNode.Name, PropIntegral.cbxControlValue, PropIntegral.lblDevDescr.Text)
                        Me.Close()
                    Else
                        MessageBox.Show("Вы можете выбрать термометр DS18B20, монитор DS2438, Психрометр, ИС, либо АЦП DS2450")
                    End If
                Case "btnLineAdd"
                    If (Array.BinarySearch(ctArr, ct) >= 0) Then
                        Dim frmEdit As frmPageEdit = CType(cmd.TopLevelControl, frmPageEdit)
                        ' A line must already be selected in lstLines, because SelectedItems(0)
                        ' throws when the selection is empty.
                        Dim lvItem As ListViewItem = frmEdit.lstLines.SelectedItems(0)
                        Dim lineSer As Xceed.Chart.Core.LineSeries = CType(lvItem.Tag, Xceed.Chart.Core.LineSeries)
                        ' Series names are stored as "name,device,0", and only the first field is
                        ' kept. For example, "T1,old,0" becomes "T1,<new node name>,0", and
                        ' "NewLine" takes the node's text, with a comma stored as ChrW(&H201A), as
                        ' the bar editor does.
                        Dim serName As String = Split(lineSer.Name, ",", 3, CompareMethod.Text)(0)
                        If serName = "NewLine" Then
                            serName = Replace(SelNode.Text, ",", ChrW(&H201A))
                        End If
                        Dim devName = SelNode.Name
                        lineSer.Name = serName + "," + devName + "," + "0"
                        frmEdit.lblSource.Text = SelNode.Name
                        lvItem.Text = serName
                        lvItem.ToolTipText = SelNode.FullPath
                        MinMode.cBoxInit(SelNode.Name, frmEdit.cboxValType, "")
                        Close()
                    Else
                        MessageBox.Show("Вы можете выбрать термометр DS18B20, монитор DS2438, Психрометр, ИС, либо АЦП DS2450")
                    End If
                Case "btnAdd"
                    If (Array.BinarySearch(ctArr, ct) >= 0) Then
                        selectedNode = SelNode
                        ' The opener's top-level form must be a frmLabelEdit here, or a frmBarEdit
                        ' for btnRem; the cast decides which value combo box cBoxInit fills.
                        MinMode.cBoxInit(SelNode.Name, (CType(cmd.TopLevelControl, frmLabelEdit)).cboxValType, "")
                        Me.Close()
                    Else
                        MessageBox.Show("Вы можете выбрать термометр DS18B20, монитор DS2438, Психрометр, ИС, либо АЦП DS2450")
                        ' For a rejected type the result is set to Cancel before disposing, so a
                        ' ShowDialog caller sees Cancel.
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        Me.Dispose()
                    End If
                Case "btnRem"
                    If (Array.BinarySearch(ctArr, ct) >= 0) Then
                        selectedNode = SelNode
                        MinMode.cBoxInit(SelNode.Name, (CType(cmd.TopLevelControl, frmBarEdit)).cboxValType, "")
                        Me.Close()
                    Else
                        MessageBox.Show("Вы можете выбрать термометр DS18B20, монитор DS2438, Психрометр, ИС, либо АЦП DS2450")
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        Me.Dispose()
                    End If
            End Select
        End If
        ' This runs after every branch, including rejected types and a Tag holding no Button, so
        ' selectedNode follows the highlighted node in each of those cases.
        selectedNode = SelNode
    End Sub

End Class 'tmpTopTree
