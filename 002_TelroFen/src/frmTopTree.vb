' Manages a tree of devices and computed nodes, where each node's Tag holds a MinMode.TMDevice and
' its devType decides how the node behaves. Selecting a node sets which "add to table" items and
' which add-child commands are available. The Properties command copies the node's DevPropertyes
' into the matching property form and shows it. The Add commands build new child nodes, and the
' table commands pass a value index to ResultWorks.lstResultItemAdd. Option Compare Text makes
' every string "=" here case-insensitive, including the label check and the Name match against the
' result table.
Option Compare Text

Public Class frmTopTree

#Region "Свойства"

    ''' <summary>
    ''' Only a close started by the user is cancelled; the form is reset to Normal and hidden so it
    ''' can be shown again. Other close reasons, such as the application exiting, close it for real.
    ''' Unchecking mdiMain.mnuViewTop keeps the View menu in step with the hidden window.
    ''' </summary>
    Private Sub frmTopTree_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            Me.WindowState = FormWindowState.Normal
            Me.Visible = False
            e.Cancel = True
            mdiMain.mnuViewTop.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The tree keeps fixed margins against the form's outer size. For example, a 300x400 form
    ''' gives a 268x349 tree.
    ''' </summary>
    Private Sub frmTopTree_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        trvTop.Width = Me.Width - 32
        trvTop.Height = Me.Height - 51
    End Sub

    ''' <summary>
    ''' e.Label is Nothing when the edit is cancelled, and with Option Compare Text that also equals
    ''' "", so both cancel and empty text cancel the edit and leave the node unchanged.
    ''' </summary>
    Private Sub trvTop_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles trvTop.AfterLabelEdit
        If (e.Label = "") Then e.CancelEdit = True : Exit Sub
        ' Only the node's Text changes and its Name stays the same, so the result table can still
        ' find rows by Name. Each row whose Name matches is rebuilt through LstItemInit so the
        ' table shows the new label.
        e.Node.Text = e.Label
        Dim itm As ListViewItem
        For i = 0 To frmResult.lstResultTable.Items.Count - 1
            itm = frmResult.lstResultTable.Items.Item(i)
            If (itm.Name = e.Node.Name) Then ResultWorks.LstItemInit(itm)
        Next
    End Sub

    Private Sub trvTop_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvTop.AfterSelect
        ' The node's Tag is read as a TMDevice, and its devType decides the menu state below.
        Dim selNodeType As MinMode.TMDevice = trvTop.SelectedNode.Tag

        Dim mnuAddToTable As ToolStripItem
        ' The submenu is enabled and every entry is hidden first, then the entries for this type
        ' are shown again. A type with no case disables the whole submenu. For example, devType 8
        ' leaves only ChA to ChD visible.
        cmbAddToTable.Enabled = True
        For Each mnuAddToTable In cmbAddToTable.DropDownItems
            mnuAddToTable.Visible = False
        Next
        Select Case selNodeType.devType
            Case 4
                cmbAddTemp.Visible = True
            Case 5
                cmbAddTemp.Visible = True
                cmbAddVAD.Visible = True
                cmbAddVDD.Visible = True
                cmbAddVsens.Visible = True
                cmbAddHIH.Visible = True
                cmbAddUser.Visible = True
            Case 7
                cmbAddTs.Visible = True
                cmbAddTm.Visible = True
                cmbAddHum.Visible = True
                cmbAddDmax.Visible = True
                cmbAddD.Visible = True
                cmbAddI.Visible = True
                cmbAddTRosa.Visible = True
            Case 8
                cmbAddChA.Visible = True
                cmbAddChB.Visible = True
                cmbAddChC.Visible = True
                cmbAddChD.Visible = True
            Case 10
                cmbAddResult.Visible = True
            Case 11
                cmbAddFx.Visible = True
            Case Else
                cmbAddToTable.Enabled = False
        End Select

        ' Adding a psychrometer, integral or function child is allowed only under a devType 1
        ' node. The three Add handlers rely on this and do not check it themselves.
        If (selNodeType.devType = 1) Then
            cmbPsihAdd.Enabled = True
            cmbIntegralAdd.Enabled = True
            cmbFunctionAdd.Enabled = True
        Else
            cmbPsihAdd.Enabled = False
            cmbIntegralAdd.Enabled = False
            cmbFunctionAdd.Enabled = False
        End If

        ' The caption shows the node's Name and its position among its siblings.
        Me.Text = "Дерево  " & trvTop.SelectedNode.Name & " " & trvTop.SelectedNode.Index.ToString

    End Sub

    Private Sub cmbProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProperties.Click
        ' A green background is cleared to white once the user opens the node's properties.
        If trvTop.SelectedNode.BackColor = Color.Green Then
            trvTop.SelectedNode.BackColor = Color.White
        End If

        Dim selNodeType As MinMode.TMDevice = trvTop.SelectedNode.Tag

        ' Types 1 and 3 share the branch form, and 2 to 9 each go to a Select helper. Type 10
        ' shows PropIntegral without filling it here. Type 11 hands the node itself to
        ' PropFunction and opens it modally. Any other type does nothing.
        Select Case selNodeType.devType
            Case 2
                CoupSelect(selNodeType)
            Case 1, 3
                BranchSelect(selNodeType)
            Case 4
                TMPSelect(selNodeType)
            Case 5
                DS2438Select(selNodeType)
            Case 6
                DS2405Select(selNodeType)
            Case 7
                PsihSelect(selNodeType)
            Case 8
                DS2450Select(selNodeType)
            Case 9
                OtherSelect(selNodeType)
            Case 10
                PropIntegral.Show()
            Case 11
                PropFunction.curNode = trvTop.SelectedNode
                PropFunction.ShowDialog()
        End Select
    End Sub

    ''' <summary>
    ''' Sets only the online status and the title. OnLine is shown in black and OffLine in red, the
    ''' same pattern used by the branch, thermometer, 2438, 2405 and other helpers.
    ''' </summary>
    Private Sub CoupSelect(ByVal selNodeType As MinMode.TMDevice)
        If selNodeType.online = True Then
            PropCoup.lblOnline.Text = "OnLine"
            PropCoup.lblOnline.ForeColor = Color.Black
        Else
            PropCoup.lblOnline.Text = "OffLine"
            PropCoup.lblOnline.ForeColor = Color.Red
        End If

        PropCoup.Text = "Ветвитель   " & trvTop.SelectedNode.Name
        PropCoup.Show()
    End Sub

    Private Sub BranchSelect(ByVal selNodeType As MinMode.TMDevice)
        If selNodeType.online = True Then
            PropBranch.lblOnline.Text = "OnLine"
            PropBranch.lblOnline.ForeColor = Color.Black
        Else
            PropBranch.lblOnline.Text = "OffLine"
            PropBranch.lblOnline.ForeColor = Color.Red
        End If

        ' DevPropertyes is read as DevBranch. If the stored resolution falls outside the
        ' NumericUpDown's Minimum and Maximum, setting Value throws ArgumentOutOfRangeException.
        Dim tempDevBranch As MinMode.DevBranch = selNodeType.DevPropertyes

        PropBranch.Text = "Ветка   " & trvTop.SelectedNode.Name
        PropBranch.nudResolution.Value = tempDevBranch.tmpResolution
        PropBranch.txtTConvert.Text = tempDevBranch.tConv.ToString
        PropBranch.chkAutoTConvert.Checked = tempDevBranch.autoTConv
        PropBranch.chkEnabled.Checked = selNodeType.enabled
        ' A branchType of 0, 1 or 2 names the branch. Any other value leaves the label with its
        ' previous text.
        Select Case tempDevBranch.branchType
            Case &H0
                PropBranch.lblBranchName.Text = "Main"
            Case &H1
                PropBranch.lblBranchName.Text = "Aux"
            Case &H2
                PropBranch.lblBranchName.Text = "Root"
        End Select
        PropBranch.Show()
    End Sub

    Private Sub TMPSelect(ByVal selNodeType As MinMode.TMDevice)
        If selNodeType.online = True Then
            PropTMP.lblOnline.Text = "OnLine"
            PropTMP.lblOnline.ForeColor = Color.Black
        Else
            PropTMP.lblOnline.Text = "OffLine"
            PropTMP.lblOnline.ForeColor = Color.Red
        End If

        ' Only element 0 of result and of convert is shown, as the last value and the correction.
        Dim tempDevTMP As MinMode.DevTMP = selNodeType.DevPropertyes

        PropTMP.Text = "Термометр   " & trvTop.SelectedNode.Name
        PropTMP.cbxEnabled.Checked = selNodeType.enabled
        PropTMP.lblLastValue.Text = tempDevTMP.result(0).ToString
        PropTMP.txtCorrection.Text = tempDevTMP.convert(0).ToString
        PropTMP.Show()
    End Sub

    ''' <summary>
    ''' Each of the flag, result and conversion groups uses the same order at indexes 0 to 5: T,
    ''' VAD, VDD, Vsens, HIH, User. This matches the indexes that cmbAddTemp to cmbAddUser pass to
    ''' the result table. Both arrays need at least six elements.
    ''' </summary>
    Private Sub DS2438Select(ByVal selNodeType As MinMode.TMDevice)
        If selNodeType.online = True Then
            Prop2438.lblOnline.Text = "OnLine"
            Prop2438.lblOnline.ForeColor = Color.Black
        Else
            Prop2438.lblOnline.Text = "OffLine"
            Prop2438.lblOnline.ForeColor = Color.Red
        End If

        Dim temp2438 As MinMode.Dev2438 = selNodeType.DevPropertyes

        Prop2438.Text = "Монитор   " & trvTop.SelectedNode.Name

        Prop2438.cbxHIH.Checked = temp2438.mHIH
        Prop2438.cbxT.Checked = temp2438.mTmp
        Prop2438.cbxVAD.Checked = temp2438.mVAD
        Prop2438.cbxVDD.Checked = temp2438.mVDD
        Prop2438.cbxVsens.Checked = temp2438.mVsens
        Prop2438.cbxUser.Checked = temp2438.mUser

        Prop2438.lblT.Text = temp2438.result(0).ToString
        Prop2438.lblVAD.Text = temp2438.result(1).ToString
        Prop2438.lblVDD.Text = temp2438.result(2).ToString
        Prop2438.lblVsens.Text = temp2438.result(3).ToString
        Prop2438.lblHIH.Text = temp2438.result(4).ToString
        Prop2438.lblUser.Text = temp2438.result(5).ToString

        Prop2438.txtT.Text = temp2438.convert(0).ToString
        Prop2438.txtVAD.Text = temp2438.convert(1).ToString
        Prop2438.txtVDD.Text = temp2438.convert(2).ToString
        Prop2438.txtVsens.Text = temp2438.convert(3).ToString
        Prop2438.txtHIH.Text = temp2438.convert(4).ToString
        Prop2438.txtUser.Text = temp2438.convert(5).ToString

        Prop2438.txtKoefficient.Text = temp2438.koefficient.ToString
        Prop2438.txtConstanta.Text = temp2438.constanta.ToString

        Prop2438.chkEnabled.Checked = selNodeType.enabled
        Prop2438.Show()
    End Sub

    Private Sub DS2405Select(ByVal selNodeType As MinMode.TMDevice)
        If selNodeType.online = True Then
            Prop2405.lblOnline.Text = "OnLine"
            Prop2405.lblOnline.ForeColor = Color.Black
        Else
            Prop2405.lblOnline.Text = "OffLine"
            Prop2405.lblOnline.ForeColor = Color.Red
        End If

        Dim tempDev2405 As MinMode.Dev2405 = selNodeType.DevPropertyes
        Prop2405.Text = "Силовой ключ   " & trvTop.SelectedNode.Name
        ' Each radio group is checked only for the codes listed. A value outside them leaves that
        ' group as the form had it.
        Select Case tempDev2405.controlSourse
            Case &H0
                Prop2405.rbtContrSourseLocal.Checked = True
            Case &H1
                Prop2405.rbtContrSourseExternal.Checked = True
            Case &H2
                Prop2405.rbtContrSourseNone.Checked = True

        End Select

        Select Case tempDev2405.over
            Case &H0
                Prop2405.rbnOnOver.Checked = True
            Case &H1
                Prop2405.rbnOnUnder.Checked = True
        End Select

        Select Case tempDev2405.controlModeConst
            Case &H0
                Prop2405.rbnControlConstant.Checked = True
            Case &H1
                Prop2405.rbnControlImpuls.Checked = True
        End Select

        ' The controlling device's name is kept in the button's Tag, then searched for under the
        ' first root node.
        Prop2405.cmdSoursDevChoose.Tag = tempDev2405.controlDevice

        Prop2405.lblDevName.Text = tempDev2405.controlDevice

        Dim tempTreeNode As TreeNode = MinMode.nodeSearch(trvTop.Nodes(0), tempDev2405.controlDevice)
        ' The path, value list and selected value are filled only when the named device is found.
        ' cBoxInit runs before SelectedIndex is set, because the index must already exist in the
        ' list. Otherwise setting it throws ArgumentOutOfRangeException.
        If (Not (tempTreeNode Is Nothing)) Then
            Prop2405.txtDevPath.Text = tempTreeNode.FullPath
            MinMode.cBoxInit(Prop2405.cmdSoursDevChoose.Tag.ToString, Prop2405.cbxControlValue, Prop2405.lblDevDescr.Text)
            Prop2405.cbxControlValue.SelectedIndex = tempDev2405.controlValue
        End If

        Prop2405.txtOnValue.Text = tempDev2405.onValue.ToString
        Prop2405.txtOnDeltaOff.Text = tempDev2405.onDeltaOff.ToString
        Prop2405.txtImpulsLenthS.Text = tempDev2405.impulsLenthS.ToString
        Prop2405.txtImpulsPauseS.Text = tempDev2405.impulsPauseS.ToString
        Prop2405.chkEnabled.Checked = selNodeType.enabled
        Prop2405.Show()
    End Sub

    ''' <summary>
    ''' Shows no online status. The seven results at indexes 0 to 6 follow the same order as the
    ''' descript entries set in cmbPsihAdd and the indexes used by cmbAddTs to cmbAddTRosa.
    ''' </summary>
    Private Sub PsihSelect(ByVal selNodeType As MinMode.TMDevice)
        Dim tempPsiho As MinMode.DevPsiho = selNodeType.DevPropertyes
        Dim tempNode As TreeNode
        Dim tempDev As MinMode.TMDevice
        PropPsih.Text = "Психрометр " & trvTop.SelectedNode.Name
        Select Case tempPsiho.TempHIH
            Case 0
                PropPsih.rbnTempPair.Checked = True
            Case 1
                PropPsih.rbnHIH.Checked = True
        End Select

        PropPsih.lblTs.Text = tempPsiho.result(0).ToString
        PropPsih.lblTm.Text = tempPsiho.result(1).ToString
        PropPsih.lblHum.Text = tempPsiho.result(2).ToString
        PropPsih.lblDMax.Text = tempPsiho.result(3).ToString
        PropPsih.lblD.Text = tempPsiho.result(4).ToString
        PropPsih.lblI.Text = tempPsiho.result(5).ToString
        PropPsih.lblRosa.Text = tempPsiho.result(6).ToString
        PropPsih.chkEnabled.Checked = selNodeType.enabled

        PropPsih.btnTsChoose.Tag = tempPsiho.TSName
        PropPsih.lblTsName.Text = tempPsiho.TSName
        ' The Ts source is looked up by name. Its description is set only for devType 4 or 5;
        ' other types keep the label's previous text.
        tempNode = MinMode.nodeSearch(trvTop.Nodes(0), tempPsiho.TSName)
        If (Not (tempNode Is Nothing)) Then
            PropPsih.txtTsPath.Text = tempNode.FullPath
            tempDev = tempNode.Tag
            Select Case tempDev.devType
                Case 4
                    PropPsih.lblTsDescript.Text = "Термометр DS18B20"
                Case 5
                    PropPsih.lblTsDescript.Text = "Термометр монитора DS2438"
            End Select
        End If

        PropPsih.btnTmChoose.Tag = tempPsiho.TMName
        PropPsih.lblTmName.Text = tempPsiho.TMName
        ' The Tm source goes through the same lookup and description rules as Ts.
        tempNode = MinMode.nodeSearch(trvTop.Nodes(0), tempPsiho.TMName)
        If (Not (tempNode Is Nothing)) Then
            PropPsih.txtTmPath.Text = tempNode.FullPath
            tempDev = tempNode.Tag
            Select Case tempDev.devType
                Case 4
                    PropPsih.lblTmDescript.Text = "Термометр DS18B20"
                Case 5
                    PropPsih.lblTmDescript.Text = "Термометр монитора DS2438"
            End Select
        End If

        PropPsih.btn2438Choose.Tag = tempPsiho.HIHName
        PropPsih.lbl2438Name.Text = tempPsiho.HIHName
        ' The HIH source is labelled as the DS2438 monitor whenever the name is found, without
        ' checking its devType.
        tempNode = MinMode.nodeSearch(trvTop.Nodes(0), tempPsiho.HIHName)
        If (Not (tempNode Is Nothing)) Then
            PropPsih.txt2438Path.Text = tempNode.FullPath
            PropPsih.lbl2438Descript.Text = "Термометр монитора DS2438"
        End If
        PropPsih.Show()
    End Sub

    Private Sub DS2450Select(ByVal selNodeType As MinMode.TMDevice)
        Prop2450.Show()
    End Sub

    ''' <summary>
    ''' Sets only the online status and the title, as CoupSelect does.
    ''' </summary>
    Private Sub OtherSelect(ByVal selNodeType As MinMode.TMDevice)
        If selNodeType.online = True Then
            PropOthers.lblOnline.Text = "OnLine"
            PropOthers.lblOnline.ForeColor = Color.Black
        Else
            PropOthers.lblOnline.Text = "OffLine"
            PropOthers.lblOnline.ForeColor = Color.Red
        End If

        PropOthers.Text = "Неизвестное устройство   " & trvTop.SelectedNode.Name
        PropOthers.Show()
    End Sub

    Private Sub trvTop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles trvTop.Click
        ' Runs only while the main MDI window is active, and selects the node under the mouse so a
        ' right-click acts on that node. Over empty space GetNodeAt returns Nothing. The selection
        ' then becomes Nothing, and cmnuTreeNodeProp_Opening cancels the menu.
        Dim curForm As Object = System.Windows.Forms.Form.ActiveForm
        If curForm Is My.Forms.m_mdiMain Then trvTop.SelectedNode = trvTop.GetNodeAt(trvTop.PointToClient(Cursor.Position))
    End Sub

    ''' <summary>
    ''' With no node selected, for example after a click on empty space, the menu does not open.
    ''' </summary>
    Private Sub cmnuTreeNodeProp_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmnuTreeNodeProp.Opening
        e.Cancel = trvTop.SelectedNode Is Nothing
    End Sub

#End Region

#Region "Меню"
    Private Sub cmbRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRemove.Click
        ' Cancel is the default button, so pressing Enter does not delete. Confirming removes the
        ' selected node together with all its child nodes.
        Dim res As DialogResult = MessageBox.Show("Сейчас выбранное устройство будет удаленно со всеми своими настройками... продолжтиь?", "Удалить?", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        If res = DialogResult.OK Then
            trvTop.SelectedNode.Remove()
        End If
    End Sub

    Private Sub cmbPsihAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPsihAdd.Click
        Dim tempNode As New TreeNode
        Dim tempDev As MinMode.TMDevice
        Dim tempPsih As MinMode.DevPsiho

        ' The Name is a prefix plus the current time as text. The Text numbers the node by how
        ' many children the parent already has; with two existing children it reads "Психрометр
        ' 2".
        tempNode.Name = "PSI" & Now.ToString
        tempNode.Text = "Психрометр " & trvTop.SelectedNode.Nodes.Count.ToString
        tempPsih.TempHIH = 0    'Определить по чему считаем: по HIH или по паре температур
        tempPsih.TSName = ""
        tempPsih.TMName = ""
        tempPsih.HIHName = ""
        ' New Double(6) gives seven elements, indexes 0 to 6, matching the seven descript entries
        ' and the seven result labels that PsihSelect reads.
        tempPsih.result = New Double(6) {}
        tempPsih.descript = New String(6) {}
        tempPsih.descript(0) = "ts 'C"
        tempPsih.descript(1) = "tm 'C"
        tempPsih.descript(2) = "h %"
        tempPsih.descript(3) = "d max г/кг"
        tempPsih.descript(4) = "d г/кг"
        tempPsih.descript(5) = "i кДж/кг"
        tempPsih.descript(6) = "t росы 'C"

        ' All psychrometer fields are filled before the value goes into DevPropertyes. The node
        ' gets a one-element arrROM and an empty strROM.
        tempDev.DevPropertyes = tempPsih
        tempDev.arrROM = New Short(0) {}
        ' devType 7 makes AfterSelect offer the seven psychrometer table items and makes
        ' Properties open PsihSelect.
        tempDev.devType = 7
        tempDev.enabled = True
        tempDev.online = True
        tempDev.strROM = ""
        tempNode.Tag = tempDev
        ' The new node goes under the current selection, which AfterSelect guarantees is a devType
        ' 1 node whenever this command is enabled.
        trvTop.SelectedNode.Nodes.Add(tempNode)
    End Sub

    Private Sub cmbIntegralAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIntegralAdd.Click
        Dim tempNode As New TreeNode
        Dim tempDev As MinMode.TMDevice
        Dim tempInt As MinMode.DevIntegral

        ' The Name and Text are built as in cmbPsihAdd, with the "INT" prefix and "ИС" plus the
        ' child count.
        tempNode.Name = "INT" & Now.ToString
        tempNode.Text = "ИС " & trvTop.SelectedNode.Nodes.Count.ToString

        tempInt.sourseDevice = ""
        tempInt.sourseValue = 0
        tempInt.countTime = 20 '20 секунд
        tempInt.integrationTime = 20 '20 секунд
        tempInt.descript = New String(0) {}
        tempInt.result = New Double(0) {}
        ' Each array has one element. The history starts with the single value -99, and times
        ' starts with one default Date.
        tempInt.history = New Double(0) {}
        tempInt.history(0) = -99
        tempInt.times = New Date(0) {}
        tempInt.descript(0) = "Result"

        tempDev.DevPropertyes = tempInt
        tempDev.arrROM = New Short(0) {}
        ' devType 10 gives one table item, cmbAddResult at index 0, and routes Properties to
        ' PropIntegral.
        tempDev.devType = 10
        tempDev.enabled = True
        tempDev.online = True
        tempDev.strROM = ""
        tempNode.Tag = tempDev
        trvTop.SelectedNode.Nodes.Add(tempNode)
    End Sub

    Private Sub cmbFunctionAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFunctionAdd.Click
        Dim tempNode As New TreeNode
        Dim tempDev As MinMode.TMDevice
        Dim tempFx As MinMode.DevFunction

        ' Unlike the other Add commands, the Text has no space between "FX" and the child count,
        ' so the third child reads "FX2".
        tempNode.Name = "FX" & Now.ToString
        tempNode.Text = "FX" & trvTop.SelectedNode.Nodes.Count.ToString

        ' The source device and source value arrays are parallel, each with one element, and the
        ' formula text starts empty.
        tempFx.sourceDevices = New String(0) {}
        tempFx.sourceValues = New Integer(0) {}
        tempFx.result = New Double(0) {}
        tempFx.descript = New String(0) {}
        tempFx.Fx = ""

        tempDev.DevPropertyes = tempFx
        tempDev.arrROM = New Short(0) {}
        ' devType 11 gives one table item, cmbAddFx at index 0, and makes Properties pass this
        ' node to PropFunction.
        tempDev.devType = 11
        tempDev.online = True
        tempDev.enabled = True
        tempDev.strROM = ""
        tempNode.Tag = tempDev
        trvTop.SelectedNode.Nodes.Add(tempNode)
    End Sub
#End Region

#Region "Таблица"
    ''' <summary>
    ''' Each table item passes lstResultItemAdd an index into the result array of the selected
    ''' device, with an empty second argument. Indexes repeat across device families, and
    ''' AfterSelect shows only the family that fits the selected devType.
    ''' </summary>
    Private Sub cmbAddTemp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddTemp.Click
        ResultWorks.lstResultItemAdd(0, "")
    End Sub

    Private Sub cmbAddVAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddVAD.Click
        ResultWorks.lstResultItemAdd(1, "")
    End Sub

    Private Sub cmbAddVDD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddVDD.Click
        ResultWorks.lstResultItemAdd(2, "")
    End Sub

    Private Sub cmbAddVsens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddVsens.Click
        ResultWorks.lstResultItemAdd(3, "")
    End Sub

    Private Sub cmbAddHIH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddHIH.Click
        ResultWorks.lstResultItemAdd(4, "")
    End Sub

    Private Sub cmbAddUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddUser.Click
        ResultWorks.lstResultItemAdd(5, "")
    End Sub

    ''' <summary>
    ''' Channels A to D of a devType 8 node map to indexes 0 to 3.
    ''' </summary>
    Private Sub cmbAddChA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddChA.Click
        ResultWorks.lstResultItemAdd(0, "")
    End Sub

    Private Sub cmbAddChB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddChB.Click
        ResultWorks.lstResultItemAdd(1, "")
    End Sub

    Private Sub cmbAddChC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddChC.Click
        ResultWorks.lstResultItemAdd(2, "")
    End Sub

    Private Sub cmbAddChD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddChD.Click
        ResultWorks.lstResultItemAdd(3, "")
    End Sub

    ''' <summary>
    ''' The psychrometer items map to indexes 0 to 6 in the order of its descript entries, with Ts
    ''' at 0.
    ''' </summary>
    Private Sub cmbAddTs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddTs.Click
        ResultWorks.lstResultItemAdd(0, "")
    End Sub

    Private Sub cmbAddTm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddTm.Click
        ResultWorks.lstResultItemAdd(1, "")
    End Sub

    Private Sub cmbAddHum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddHum.Click
        ResultWorks.lstResultItemAdd(2, "")
    End Sub

    Private Sub cmbAddDmax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddDmax.Click
        ResultWorks.lstResultItemAdd(3, "")
    End Sub

    Private Sub cmbAddD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddD.Click
        ResultWorks.lstResultItemAdd(4, "")
    End Sub

    Private Sub cmbAddI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddI.Click
        ResultWorks.lstResultItemAdd(5, "")
    End Sub

    Private Sub cmbAddTRosa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddTRosa.Click
        ResultWorks.lstResultItemAdd(6, "")
    End Sub

    ''' <summary>
    ''' Integral and function nodes each have a single result, so both items pass index 0.
    ''' </summary>
    Private Sub cmbAddResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddResult.Click
        ResultWorks.lstResultItemAdd(0, "")
    End Sub

    Private Sub cmbAddFx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddFx.Click
        ResultWorks.lstResultItemAdd(0, "")
    End Sub
#End Region


End Class
