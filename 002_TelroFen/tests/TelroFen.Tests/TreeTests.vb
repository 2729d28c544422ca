''' <summary>
''' The tree window's context menu: each device's properties dialog, adding computed nodes,
''' removing and renaming nodes, adding their values to the results table.
''' </summary>
<Collection("Program")>
Public Class TreeTests
    ''' <summary>Validates the dialog's fields, as leaving a field does, and reports whether a message refused the input.</summary>
    Private Function Refused(ByVal f As Form) As Boolean
        Dim n As Integer = UI.Messages.Count
        ' ValidateChildren raises each child's validation on the UI thread, as moving the focus
        ' out of a field would.
        UI.Run(Sub() f.ValidateChildren())
        Return UI.Messages.Count > n
    End Function

    ''' <summary>
    ''' Items.Find with False matches only the item key, not sub-items, so the length of the result
    ''' counts the rows filed under that node name.
    ''' </summary>
    Private Function Rows(ByVal name As String) As ListViewItem()
        Return UI.Eval(Function() UI.Forms.frmResult.lstResultTable.Items.Find(name, False))
    End Function

    <Fact>
    Public Sub CouplerAndUnknownDevicePropertiesShowTheirStateAndClose()
        ' Each test calls Rescan first and last, so its changes to the shared program's devices
        ' are bracketed by it.
        Rescan()
        Props(Coupler)
        Assert.Equal("OnLine", UI.Eval(Function() UI.Forms.PropCoup.lblOnline.Text))
        UI.Run(Sub() UI.Forms.PropCoup.OK_Button.PerformClick())
        ' This id opens the generic dialog, whose caption is the unknown-device text, three spaces
        ' and the id.
        Props("7E0000B9E8EEA001")
        Assert.Equal("Неизвестное устройство   7E0000B9E8EEA001", UI.Eval(Function() UI.Forms.PropOthers.Text))
        UI.Run(Sub() UI.Forms.PropOthers.OK_Button.PerformClick())
        ' Both OK buttons must close their dialogs, so neither form type remains in OpenForms.
        Assert.False(UI.Eval(Function() Application.OpenForms.OfType(Of PropCoup).Any() Or Application.OpenForms.OfType(Of PropOthers).Any()))
    End Sub

    <Fact>
    Public Sub BranchPropertiesRefuseABadTimeAndSaveResolutionTimeAndEnabled()
        Rescan()
        ' The branch node is keyed MIN followed by the coupler's id.
        Props("MIN" & Coupler)
        Dim f As PropBranch = UI.Eval(Function() UI.Forms.PropBranch)
        Assert.Equal("Main", UI.Eval(Function() f.lblBranchName.Text))
        ' 7000 is refused, so a message appears and OK keeps the form open.
        UI.Run(Sub() f.txtTConvert.Text = "7000")
        Assert.True(Refused(f))
        UI.Run(Sub() f.OK_Button.PerformClick())
        Assert.True(UI.Eval(Function() f.Visible))
        UI.Run(Sub()
                   ' Auto conversion is switched on and then off around the resolution changes;
                   ' the saved pair is resolution 9 with conversion time 188, not the refused
                   ' 7000.
                   f.chkAutoTConvert.Checked = True
                   f.nudResolution.Value = 10
                   f.chkAutoTConvert.Checked = False
                   f.nudResolution.Value = 9
                   f.chkEnabled.Checked = False
               End Sub)
        Assert.False(Refused(f))
        UI.Run(Sub() f.OK_Button.PerformClick())
        Dim b As MinMode.DevBranch = Dev("MIN" & Coupler).DevPropertyes
        Assert.Equal({9, 188}, {b.tmpResolution, b.tConv})
        Assert.False(Dev("MIN" & Coupler).enabled)
        Rescan()
    End Sub

    <Fact>
    Public Sub ThermometerPropertiesRefuseTextAndSaveTheCorrection()
        Rescan()
        Props(TRoot)
        Dim f As PropTMP = UI.Eval(Function() UI.Forms.PropTMP)
        UI.Run(Sub() f.txtCorrection.Text = "abc")
        Assert.True(Refused(f))
        UI.Run(Sub() f.OK_Button.PerformClick())
        Assert.True(UI.Eval(Function() f.Visible))
        UI.Run(Sub() f.txtCorrection.Text = "-2")
        Assert.False(Refused(f))
        UI.Run(Sub() f.OK_Button.PerformClick())
        ' convert(0) returning -2.0 shows that the saved correction moves a raw 0 to -2.
        Assert.Equal(-2.0, CType(Dev(TRoot).DevPropertyes, MinMode.DevTMP).convert(0))
        Rescan()
    End Sub

    <Fact>
    Public Sub MonitorPropertiesKeepTheFlagDependenciesAndSaveTheFormula()
        Rescan()
        Props(Monitor)
        Dim f As Prop2438 = UI.Eval(Function() UI.Forms.Prop2438)
        UI.Run(Sub() f.txtKoefficient.Text = "x")
        Assert.True(Refused(f))
        UI.Run(Sub() f.OK_Button.PerformClick())
        Assert.True(UI.Eval(Function() f.Visible))
        UI.Run(Sub()
                   f.txtKoefficient.Text = "3"
                   ' With T off, HIH on and VAD off, the assertion below still expects mTmp and
                   ' mVDD True and mHIH False, so the saved flags follow the dialog's
                   ' dependencies, not the boxes exactly as ticked.
                   f.cbxT.Checked = False
                   f.cbxHIH.Checked = True
                   f.cbxVAD.Checked = False
               End Sub)
        Assert.False(Refused(f))
        UI.Run(Sub() f.OK_Button.PerformClick())
        Dim m As MinMode.Dev2438 = Dev(Monitor).DevPropertyes
        Assert.Equal(3.0, m.koefficient)
        Assert.Equal({True, True, False, False, False}, {m.mTmp, m.mVDD, m.mVAD, m.mHIH, m.mUser})
        Rescan()
    End Sub

    <Fact>
    Public Sub KeyPropertiesRefuseTextAndSaveTheControlDevice()
        Rescan()
        Props(KeyRoot)
        Dim f As Prop2405 = UI.Eval(Function() UI.Forms.Prop2405)
        ' This button opens the node picker, and Choose then selects the monitor in it as the
        ' control device.
        UI.Run(Sub() f.cmdSoursDevChoose.PerformClick())
        UI.Run(Sub() Choose(UI.Forms.tmpTopTree, Monitor))
        UI.Run(Sub()
                   ' This index and the two radio buttons are read back below as controlSourse,
                   ' controlValue and controlModeConst, all 1.
                   f.cbxControlValue.SelectedIndex = 1
                   f.rbtContrSourseExternal.Checked = True
                   f.rbnControlImpuls.Checked = True
                   f.txtOnDeltaOff.Text = "abc"
               End Sub)
        Assert.True(Refused(f))
        UI.Run(Sub() f.OK_Button.PerformClick())
        Assert.True(UI.Eval(Function() f.Visible))
        UI.Run(Sub()
                   f.txtOnDeltaOff.Text = "1"
                   f.txtOnValue.Text = "25"
               End Sub)
        Assert.False(Refused(f))
        UI.Run(Sub() f.OK_Button.PerformClick())
        Dim k As MinMode.Dev2405 = Dev(KeyRoot).DevPropertyes
        Assert.Equal(Monitor, k.controlDevice)
        Assert.Equal({1, 1, 1}, {k.controlSourse, k.controlValue, k.controlModeConst})
        Assert.Equal({25.0, 1.0}, {k.onValue, k.onDeltaOff})
        Rescan()
    End Sub

    <Fact>
    Public Sub PsychrometerPropertiesTakeOnlyThermometersAndRenameTheNodeAndItsRows()
        Rescan()
        ' The node is added with the PS prefix; after OK its key is rebuilt from PS and the chosen
        ' sensors' ids.
        Dim name As String = AddNode(UI.Eval(Function() UI.Forms.frmTopTree.cmbPsihAdd), "PS").Name
        Pick(name)
        ' Rows for the dry and wet thermometers are added before the sensors are chosen, so the
        ' rename must carry both rows with it.
        UI.Run(Sub() UI.Forms.frmTopTree.cmbAddTs.PerformClick())
        UI.Run(Sub() UI.Forms.frmTopTree.cmbAddTm.PerformClick())
        Props(name)
        Dim f As PropPsih = UI.Eval(Function() UI.Forms.PropPsih)
        UI.Run(Sub() f.btnTsChoose.PerformClick())
        Dim n As Integer = UI.Messages.Count
        ' Picking the coupler raises a message and leaves the picker open; only a thermometer is
        ' taken.
        UI.Run(Sub() Choose(UI.Forms.tmpTopTree, Coupler))
        Assert.True(UI.Messages.Count > n And UI.Eval(Function() UI.Forms.tmpTopTree.Visible))
        UI.Run(Sub() Choose(UI.Forms.tmpTopTree, TRoot))
        UI.Run(Sub() f.btnTmChoose.PerformClick())
        UI.Run(Sub() Choose(UI.Forms.tmpTopTree, TMain))
        UI.Run(Sub() f.OK_Button.PerformClick())
        ' After OK the node is keyed PS, then the dry thermometer's id, then the wet one's.
        Dim p As MinMode.DevPsiho = Dev("PS" & TRoot & TMain).DevPropertyes
        Assert.Equal({TRoot, TMain}, {p.TSName, p.TMName})
        ' Both rows of the psychrometer follow its new name.
        Assert.Equal(2, Rows("PS" & TRoot & TMain).Length)
        ' The rows added here are removed so later tests do not see them in the result table.
        UI.Run(Sub() Array.ForEach(Rows("PS" & TRoot & TMain), Sub(r) r.Remove()))
        Rescan()
    End Sub

    <Fact>
    Public Sub PsychrometerOnAHumiditySensorIsNamedAfterItWithItsRows()
        Rescan()
        Dim name As String = AddNode(UI.Eval(Function() UI.Forms.frmTopTree.cmbPsihAdd), "PS").Name
        Pick(name)
        UI.Run(Sub()
                   UI.Forms.frmTopTree.cmbAddHum.PerformClick()
                   ' Humidity and dew point rows are added, and both must follow the node to its
                   ' PS-plus-monitor name.
                   UI.Forms.frmTopTree.cmbAddTRosa.PerformClick()
               End Sub)
        Props(name)
        Dim f As PropPsih = UI.Eval(Function() UI.Forms.PropPsih)
        UI.Run(Sub() f.btn2438Choose.PerformClick())
        UI.Run(Sub()
                   Choose(UI.Forms.tmpTopTree, Monitor)
                   ' rbnHIH picks the monitor's humidity sensor, which TempHIH reads back as 1.
                   f.rbnHIH.Checked = True
                   f.OK_Button.PerformClick()
               End Sub)
        Assert.Equal(1, CType(Dev("PS" & Monitor).DevPropertyes, MinMode.DevPsiho).TempHIH)
        Assert.Equal(2, Rows("PS" & Monitor).Length)
        UI.Run(Sub() Array.ForEach(Rows("PS" & Monitor), Sub(r) r.Remove()))
        Rescan()
    End Sub

    <Fact>
    Public Sub AdcPropertiesRefuseTextAndSaveCoefficientAndScale()
        Rescan()
        Props(Adc)
        Dim f As Prop2450 = UI.Eval(Function() UI.Forms.Prop2450)
        UI.Run(Sub() f.txtChBKoeff.Text = "x")
        Assert.True(Refused(f))
        UI.Run(Sub() f.OK_Button.PerformClick())
        Assert.True(UI.Eval(Function() f.Visible))
        UI.Run(Sub()
                   f.txtChBKoeff.Text = "4"
                   f.nudScaleC.Value = 2.55D
               End Sub)
        Assert.False(Refused(f))
        UI.Run(Sub() f.OK_Button.PerformClick())
        Dim a As MinMode.Dev2450 = Dev(Adc).DevPropertyes
        Assert.Equal(4.0, a.koeficient(1))
        Assert.Equal(2.55D, a.scale(2))
        Rescan()
    End Sub

    <Fact>
    Public Sub IntegratorPropertiesRefuseTextAndSaveTheSourceUnderANewNameWithItsRow()
        Rescan()
        Dim name As String = AddNode(UI.Eval(Function() UI.Forms.frmTopTree.cmbIntegralAdd), "INT").Name
        Pick(name)
        UI.Run(Sub()
                   UI.Forms.frmTopTree.cmbAddResult.PerformClick()
                   ' The history is given two values so that, after OK, its reset to the single
                   ' value -99.0 can be seen.
                   Edit(Of MinMode.DevIntegral)(Node(name), Sub(ByRef h As MinMode.DevIntegral) h.history = {1.0, 2.0})
               End Sub)
        Props(name)
        Dim f As PropIntegral = UI.Eval(Function() UI.Forms.PropIntegral)
        UI.Run(Sub() f.cmdSoursDevChooseInt.PerformClick())
        UI.Run(Sub() Choose(UI.Forms.tmpTopTree, Monitor))
        UI.Run(Sub() f.txtCountTime.Text = "x")
        Assert.True(Refused(f))
        UI.Run(Sub() f.OK_Button.PerformClick())
        Assert.True(UI.Eval(Function() f.Visible))
        UI.Run(Sub()
                   ' Index 2 becomes sourseValue and 30 becomes countTime, as checked below.
                   f.cbxControlValue.SelectedIndex = 2
                   f.txtCountTime.Text = "30"
               End Sub)
        Assert.False(Refused(f))
        UI.Run(Sub() f.OK_Button.PerformClick())
        Dim i As MinMode.DevIntegral = Dev("INT" & Monitor).DevPropertyes
        Assert.Equal({2, 30}, {i.sourseValue, i.countTime})
        Assert.Equal({-99.0}, i.history)
        ' Only the last row under the new name is removed, the one that cmbAddResult added.
        UI.Run(Sub() Rows("INT" & Monitor).Last().Remove())
        Rescan()
    End Sub

    <Fact>
    Public Sub FunctionPropertiesTakeOnlyMeasuredValuesAndSaveTheFormula()
        Rescan()
        Dim name As String = AddNode(UI.Eval(Function() UI.Forms.frmTopTree.cmbFunctionAdd), "FX").Name
        Pick(name)
        ' The properties command is queued with BeginInvoke rather than clicked inside UI.Run, so
        ' UI.Run returns while the dialog is open; WaitFor then polls until the dialog is visible.
        UI.Run(Sub() UI.Forms.frmTopTree.BeginInvoke(New Action(AddressOf UI.Forms.frmTopTree.cmbProperties.PerformClick)))
        Assert.True(UI.WaitFor(Function() UI.Forms.PropFunction.Visible, 10))
        Dim f As PropFunction = UI.Eval(Function() UI.Forms.PropFunction)
        ' The picker form is looked up again on each call, because it may not exist yet when the
        ' lambda is made.
        Dim picker = Function() Application.OpenForms.OfType(Of tmpTopTree)().FirstOrDefault(Function(t) t.Visible)
        Dim n As Integer = UI.Messages.Count
        UI.Run(Sub()
                   f.lstArgs.Items(0).Selected = True
                   ' The double click is queued too, so the picker it opens does not hold up this
                   ' UI.Run call.
                   f.BeginInvoke(New Action(Sub() DoubleClick(f.lstArgs)))
               End Sub)
        Assert.True(UI.WaitFor(Function() picker() IsNot Nothing, 10))
        ' OK with no node chosen only says so, and the picker stays open.
        UI.Run(Sub()
                   picker().trvTop.SelectedNode = Nothing
                   picker().OK_Button.PerformClick()
               End Sub)
        Assert.True(UI.WaitFor(Function() UI.Messages.Count > n AndAlso picker() IsNot Nothing, 10))
        n = UI.Messages.Count
        ' The coupler is not a measured value, so it is refused with a message and the picker
        ' stays open.
        UI.Run(Sub() Choose(picker(), Coupler))
        Assert.True(UI.WaitFor(Function() UI.Messages.Count > n AndAlso picker() IsNot Nothing, 10))
        UI.Run(Sub() Choose(picker(), TRoot))
        ' Once a thermometer is accepted, its id becomes the Tag of the first argument.
        Assert.True(UI.WaitFor(Function() TRoot.Equals(f.lstArgs.Items(0).Tag), 10))
        UI.Run(Sub()
                   f.txtFormula.Text = "X[0]*2"
                   f.OK_Button.PerformClick()
               End Sub)
        Dim fx As MinMode.DevFunction = Dev(name).DevPropertyes
        Assert.Equal("X[0]*2", fx.Fx)
        Assert.Equal({TRoot}, fx.sourceDevices)
        ' The test waits for the main window to be enabled again, so the next test does not start
        ' against a disabled window.
        Assert.True(UI.WaitFor(Function() UI.Forms.mdiMain.Enabled, 5))
        Rescan()
    End Sub

    <Fact>
    Public Sub ComputedNodesAreAddedUnderRootOnly()
        Rescan()
        Dim t As frmTopTree = UI.Eval(Function() UI.Forms.frmTopTree)
        For Each add As ToolStripMenuItem In {t.cmbPsihAdd, t.cmbIntegralAdd, t.cmbFunctionAdd}
            ' Each add item's own name is used as the node prefix, so the loop makes three
            ' separate nodes.
            Dim name As String = AddNode(add, add.Name).Name
            Assert.Equal("Root", UI.Eval(Function() Node(name).Parent.Name))
        Next
        ' Root's first four children are the scanned devices; the three added after them have
        ' device types 7, 10 and 11, in the order of the loop.
        Assert.Equal({7, 10, 11}, UI.Eval(Function() t.trvTop.Nodes(0).Nodes.Cast(Of TreeNode).Skip(4).Select(Function(x) CType(x.Tag, MinMode.TMDevice).devType).ToArray()))
        Pick(TRoot)
        ' With a device node selected, none of the three add commands is enabled, so computed
        ' nodes can only go under Root.
        Assert.False(UI.Eval(Function() t.cmbPsihAdd.Enabled Or t.cmbIntegralAdd.Enabled Or t.cmbFunctionAdd.Enabled))
        Rescan()
    End Sub

    <Fact>
    Public Sub RemoveDropsTheNodeAfterConfirmation()
        Rescan()
        Pick(Coupler)
        ' Removing the coupler also removes the monitor below it, and Node then finds neither.
        UI.Run(Sub() UI.Forms.frmTopTree.cmbRemove.PerformClick())
        Assert.Null(Node(Coupler))
        Assert.Null(Node(Monitor))
        Rescan()
    End Sub

    <Fact>
    Public Sub TheMenuDoesNotOpenWithNoNodeSelected()
        Rescan()
        Pick(TRoot)
        Dim t As frmTopTree = UI.Eval(Function() UI.Forms.frmTopTree)
        ' A click on empty space clears the selection, and then the menu has no node to act on.
        UI.Run(Sub()
                   t.trvTop.SelectedNode = Nothing
                   t.cmnuTreeNodeProp.Show(t.trvTop, New Point(100, 300))
               End Sub)
        Assert.False(UI.Eval(Function() t.cmnuTreeNodeProp.Visible))
    End Sub

    <Fact>
    Public Sub AddToTableAddsTheChosenValueOfTheNode()
        Rescan()
        Pick(Monitor)
        Dim t As frmTopTree = UI.Eval(Function() UI.Forms.frmTopTree)
        ' For the monitor, the VDD item is offered and the channel A item is hidden.
        Assert.Equal({True, False}, UI.Eval(Function() {t.cmbAddVDD.Available, t.cmbAddChA.Available}))
        UI.Run(Sub() t.cmbAddVDD.PerformClick())
        Dim row As ListViewItem = Rows(Monitor).Last()
        ' The new row's Tag is 2 and its ValType sub-item reads VDD.
        Assert.Equal({"2", "VDD"}, UI.Eval(Function() {row.Tag.ToString, row.SubItems("ValType").Text}))
        UI.Run(Sub() row.Remove())
    End Sub

    <Fact>
    Public Sub LabelEditRenamesTheNodeAndItsRows()
        Rescan()
        Pick(TRoot)
        ' A temperature row is added first so the rename can be seen reaching the result table.
        UI.Run(Sub() UI.Forms.frmTopTree.cmbAddTemp.PerformClick())
        Rename("Улица")
        ' Both the node text and the newest row's text take the new name.
        Assert.Equal({"Улица", "Улица"}, UI.Eval(Function() {Node(TRoot).Text, Rows(TRoot).Last().Text}))
        ' An empty text leaves the node as it was.
        Rename("")
        Assert.Equal("Улица", UI.Eval(Function() Node(TRoot).Text))
        UI.Run(Sub() Rows(TRoot).Last().Remove())
        Rescan()
    End Sub

    ''' <summary>Types the text into the thermometer's label editor and ends the edit.</summary>
    Private Shared Sub Rename(ByVal text As String)
        UI.Run(Sub()
                   Node(TRoot).BeginEdit()
                   ' While the label is being edited, the tree holds exactly one TextBox; Single
                   ' fails the test if there is none or more than one.
                   UI.Forms.frmTopTree.trvTop.Controls.OfType(Of TextBox)().Single().Text = text
                   ' EndEdit(False) commits the edit rather than cancelling it, so the typed text,
                   ' even an empty one, reaches the label-edit handling.
                   Node(TRoot).EndEdit(False)
               End Sub)
    End Sub
End Class
