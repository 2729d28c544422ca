' Walks the device tree in varFrmTopTree, starting from its first root node, and acts on every
' node whose TMDevice has devType 6, which the code treats as a key. For each key it can
' recalculate the on/off state from a value read from another device, push that state to the
' hardware, or clear it. The four public entry points differ only in the mode code they hand to
' KeysListing, which visits nodes depth-first and always descends into children. KeyCalculate
' writes the state into the Dev2405 properties held in each node's Tag, and KeyOperate later reads
' that same stored state to drive the hardware. Problems are reported as alerts through KeyAllAdd,
' and Option Compare Text makes string tests here, such as the "Root" name check, ignore case.
Option Compare Text
Module ds2405mod
    Public Sub CountKeysState()
        ' An empty tree does nothing, and only Nodes(0) is walked, so any further top-level nodes
        ' are skipped.
        If varFrmTopTree.trvTop.Nodes.Count > 0 Then
            KeysListing(varFrmTopTree.trvTop.Nodes(0), 0)
        End If
    End Sub

    Public Sub ChangeKeyState()
        If varFrmTopTree.trvTop.Nodes.Count > 0 Then
            KeysListing(varFrmTopTree.trvTop.Nodes(0), 1)
        End If
    End Sub

    ''' <summary>
    ''' WO selects the action: 0 recalculates, 1 writes to hardware, 2 clears the state, and 3
    ''' clears it only for impulse-mode keys. Nodes that are not keys are passed over, but their
    ''' children are still visited.
    ''' </summary>
    Private Function KeysListing(ByVal xNode As TreeNode, ByVal WO As Integer) As Integer
        Dim tNode As TreeNode
        Dim rTMDevice As TMDevice
        Dim prTMDev As Dev2405
        rTMDevice = xNode.Tag
        Select Case WO
            'Пересчитать ключи
            Case 0
                If rTMDevice.devType = 6 Then
                    Call KeyCalculate(xNode)
                End If
            Case 1
                If rTMDevice.devType = 6 Then
                    Call KeyOperate(xNode)
                End If
            Case 2
                'Выключить все ключи
                If rTMDevice.devType = 6 Then
                    prTMDev = rTMDevice.DevPropertyes
                    ' Only the stored state is cleared and no hardware is touched, so the key
                    ' changes physically only on a later mode-1 pass.
                    prTMDev.state = 0
                    ' The properties go back into the device, and the device goes back into the
                    ' Tag, so later passes read the cleared state.
                    rTMDevice.DevPropertyes = prTMDev
                    xNode.Tag = rTMDevice
                End If
            Case 3
                'Выключить все ключи в импульсном режиме
                If rTMDevice.devType = 6 Then
                    prTMDev = rTMDevice.DevPropertyes
                    ' controlModeConst 1 marks impulse mode. Other keys are written back with
                    ' their state unchanged.
                    If prTMDev.controlModeConst = 1 Then
                        prTMDev.state = 0
                    End If
                    rTMDevice.DevPropertyes = prTMDev
                    xNode.Tag = rTMDevice
                End If
        End Select

        'Передвинулись по дереву дальше
        For Each tNode In xNode.Nodes
            ' Children are visited after their parent, with the same mode.
            Call KeysListing(tNode, WO)
        Next
    End Function

    'Вычисляет изменения в состоянии ключей по уставкам
    Private Sub KeyCalculate(ByVal xNode As TreeNode)
        Dim rTMDevice As TMDevice
        Dim prTMDev As Dev2405
        Dim nTNode As TreeNode
        Dim rCrtl As TMDevice    'TMDevice соответствующий устройству управления
        Dim De As Double
        Dim LastPos As String = ""

        ' Every failure path sets state 0, so a disabled or offline key, or one whose control
        ' device is unset, missing, disabled, offline or unreadable, ends up off. A controlSourse
        ' other than 0 also yields 0.
        rTMDevice = CType(xNode.Tag, TMDevice)
        prTMDev = rTMDevice.DevPropertyes
        If Not rTMDevice.enabled Then
            prTMDev.state = 0
        ElseIf Not rTMDevice.online Then
            prTMDev.state = 0
        Else
            If prTMDev.controlSourse = 0 Then
                If prTMDev.controlDevice = "" Then
                    Call KeyAllAdd(xNode.Name, ErrTypes.UNDEF_CONTR_DEV)
                    prTMDev.state = 0
                Else
                    ' The control device is looked up by searching the whole tree from the root
                    ' for controlDevice.
                    nTNode = nodeSearch(varFrmTopTree.trvTop.Nodes(0), prTMDev.controlDevice)
                    If (nTNode Is Nothing) Then
                        Call KeyAllAdd(xNode.Name, ErrTypes.FNDNODE_IS_NOTHING)
                        prTMDev.state = 0
                    Else
                        rCrtl = nTNode.Tag
                        'Контролируемое устройство привязки ВЫКЛЮЧЕННО
                        If Not rCrtl.enabled Then
                            Call KeyAllAdd(xNode.Name, ErrTypes.FNDNODE_DISABLED)
                            prTMDev.state = 0
                            'Контролируемое устройство привязки НЕ НА ШИНЕ
                        ElseIf Not rCrtl.online Then
                            Call KeyAllAdd(xNode.Name, ErrTypes.FNDNODE_OFFLINE)
                            prTMDev.state = 0
                            'подчиненное устройство привязки
                        Else
                            ' lstFill returns the monitored value, and -99 is treated as a read
                            ' error. LastPos goes in empty.
                            De = lstFill(prTMDev.controlDevice, prTMDev.controlValue, LastPos)
                            If De = -99 Then
                                Call KeyAllAdd(xNode.Name, ErrTypes.VALUE_ERROR)
                                prTMDev.state = 0
                            Else    'Расчет 
                                ' Hysteresis in UP mode: with onValue 20 and onDeltaOff 2, an off
                                ' key turns on above 20 and an on key turns off below 18. Between
                                ' 18 and 20 the state is held.
                                Select Case prTMDev.over
                                    Case O_over.UP
                                        Select Case prTMDev.state
                                            Case 0
                                                If De > prTMDev.onValue Then
                                                    prTMDev.state = 1
                                                End If
                                            Case 1
                                                If De < (prTMDev.onValue - prTMDev.onDeltaOff) Then
                                                    prTMDev.state = 0
                                                End If
                                        End Select
                                    ' DOWN mirrors this: with onValue 20 and onDeltaOff 2, the key
                                    ' turns on below 20 and off above 22.
                                    Case O_over.DOWN
                                        Select Case prTMDev.state
                                            Case 0
                                                If De < prTMDev.onValue Then
                                                    prTMDev.state = 1
                                                End If
                                            Case 1
                                                If De > (prTMDev.onValue + prTMDev.onDeltaOff) Then
                                                    prTMDev.state = 0
                                                End If
                                        End Select
                                End Select
                            End If
                        End If
                    End If
                End If
            Else
                prTMDev.state = 0
            End If
        End If
        ' Every branch reaches this write-back, so the computed state is what KeyOperate later
        ' reads from the Tag.
        rTMDevice.DevPropertyes = prTMDev
        xNode.Tag = rTMDevice
    End Sub

    'Изменяет состояние ключа если надо
    Sub KeyOperate(ByVal xNode As TreeNode)
        Dim rTMDevice As TMDevice
        Dim prTMDev As Dev2405
        Dim ErrCon As Short
        Dim res As Integer
        Dim j As Integer

        rTMDevice = CType(xNode.Tag, TMDevice)
        prTMDev = CType(rTMDevice.DevPropertyes, Dev2405)

        ' A session is opened for each key. If the start fails, the method returns at once. If
        ' setup fails, it jumps to CloseSession and skips writing the properties back.
        Shan = TMExtendedStartSession(PN, PT, vbNullString)
        If ErrChShan() = -1 Then Exit Sub
        ErrCon = TMSetup(Shan)
        If ErrChSetup(ErrCon) = -1 Then GoTo CloseSession

        ' For a key whose parent node is not named Root, the parent is passed to
        ' NetworkService.Access before the key is addressed.
        If xNode.Parent.Name <> "Root" Then Call NetworkService.Access(xNode.Parent)
        ' TMRom loads arrROM into SBuf, TMStrongAccess addresses that device, and the bit read
        ' into res is the output reading both branches below start from.
        ErrCon = TMRom(Shan, SBuf(0), rTMDevice.arrROM(0))
        ErrCon = TMTouchReset(Shan)
        ErrCon = TMStrongAccess(Shan, SBuf(0))
        res = TMTouchBit(Shan, &H1)
        ErrCon = TMTouchReset(Shan)

        ' A key that should be off, and any key in constant mode, go through the same retry loop.
        If prTMDev.state = 0 OrElse prTMDev.controlModeConst = 0 Then
            'Режим "постоянное включение"
            j = 0
            ' The loop runs at most Retry+1 rounds. While the read bit equals state, it accesses
            ' the device again, re-reads, logs TOGGLE_FAIL and retries. It exits as soon as the
            ' bit differs from state. With Retry 2, three matching reads give three alerts before
            ' it gives up.
            Do
                If j > ProjSett.Retry Then Exit Do
                If res = prTMDev.state Then
                    ErrCon = TMAccess(Shan, SBuf(0))
                    res = TMTouchBit(Shan, &H1) 'Считывание состояния выхода
                    Call TMTouchReset(Shan)
                    ' lastImpuls is stamped with the current time on each re-read of a key whose
                    ' state is 0.
                    If prTMDev.state = 0 Then
                        prTMDev.lastImpuls = Now
                    End If
                End If
                If res <> prTMDev.state Then
                    Exit Do
                Else
                    j = j + 1
                    Call KeyAllAdd(xNode.Name, ErrTypes.TOGGLE_FAIL)
                End If
            Loop
        ElseIf prTMDev.controlModeConst = 1 Then
            'Импульсный режим
            Select Case res
                Case 0
                    ' In impulse mode with the output read as 0, nothing happens until
                    ' impulsLenthS seconds have passed since impulsOn. With a length of 5, that
                    ' means any time after impulsOn plus 5 s. The device is then accessed until
                    ' the bit reads 1.
                    If prTMDev.impulsOn.AddSeconds(prTMDev.impulsLenthS) < Now Then
                        'Можно выключать
                        j = 0
                        Do
                            If j > ProjSett.Retry Then Exit Do
                            ErrCon = TMAccess(Shan, SBuf(0))
                            res = TMTouchBit(Shan, &H1) 'Считывание состояния выхода
                            ErrCon = TMTouchReset(Shan)
                            If res = &H1 Then
                                Exit Do
                            Else
                                j += 1
                                Call KeyAllAdd(xNode.Name, ErrTypes.TOGGLE_FAIL)
                            End If
                        Loop
                        ' lastImpuls is stamped even when the retries ran out, and this starts the
                        ' pause timer.
                        prTMDev.lastImpuls = Now
                    End If
                Case 1
                    ' With the output read as 1, the device is accessed until the bit reads 0, but
                    ' only after impulsPauseS seconds have passed since lastImpuls.
                    If prTMDev.lastImpuls.AddSeconds(prTMDev.impulsPauseS) < Now Then
                        'Можно включать
                        j = 0
                        Do
                            If j > ProjSett.Retry Then Exit Do
                            ErrCon = TMAccess(Shan, SBuf(0))
                            res = TMTouchBit(Shan, &H1) 'Считывание состояния выхода
                            ErrCon = TMTouchReset(Shan)
                            If res = &H0 Then
                                Exit Do
                            Else
                                j += 1
                                Call KeyAllAdd(xNode.Name, ErrTypes.TOGGLE_FAIL)
                            End If
                        Loop
                        ' impulsOn is stamped here, and this starts the next length timer.
                        prTMDev.impulsOn = Now
                    End If
            End Select
        End If
        rTMDevice.DevPropertyes = prTMDev
        xNode.Tag = rTMDevice

        ' After the properties are stored, the grandparent node is passed to
        ' NetworkService.Access, under the same Root test used before addressing the key.
        If xNode.Parent.Name <> "Root" Then Call NetworkService.Access(xNode.Parent.Parent)
CloseSession:
        ' Both the normal path and a failed setup reach this point, so the session is closed and
        ' ended in both cases.
        ErrCon = TMClose(Shan)
        ErrCon = TMEndSession(Shan)
    End Sub

    ''' <summary>
    ''' These values are used only to pick the alert text in KeyAllAdd.
    ''' </summary>
    Private Enum ErrTypes
        FNDNODE_IS_NOTHING      '"Контролируемое устройство привязки ненайденно в сети"
        FNDNODE_OFFLINE         '"Контролируемое устройство привязки OffLine"
        FNDNODE_DISABLED        '"Контролируемое устройство привязки выключенно"
        VALUE_ERROR             '"Контролируемое устройство привязки содержит ошибочное значение -99"
        UNDEF_CONTR_DEV         '"Контролируемое устройство привязки не определенно"
        TOGGLE_FAIL
    End Enum

    Private Sub KeyAllAdd(ByVal ROM As String, ByVal ErrCase As ErrTypes)
        ' The node name is prefixed so that each alert ends with the key's label.
        ROM = "Ключ " + ROM
        Select Case ErrCase
            Case ErrTypes.FNDNODE_DISABLED
                Call AlertAdd("Контролируемое устройство привязки выключенно " + ROM, False, True)
            Case ErrTypes.FNDNODE_IS_NOTHING
                Call AlertAdd("Контролируемое устройство привязки ненайденно в сети " + ROM, False, True)
            Case ErrTypes.FNDNODE_OFFLINE
                Call AlertAdd("Контролируемое устройство привязки OffLine " + ROM, False, True)
            Case ErrTypes.UNDEF_CONTR_DEV
                Call AlertAdd("Контролируемое устройство привязки не определенно " + ROM, False, True)
            Case ErrTypes.VALUE_ERROR
                Call AlertAdd("Контролируемое устройство привязки содержит ошибочное значение -99 " + ROM, False, True)
            Case ErrTypes.TOGGLE_FAIL
                Call AlertAdd("Неудалось изменить состояние ключа" + ROM, False, True)
        End Select
    End Sub

    'Только выключает все ключи
    Public Sub AllKeysOff()
        ' Mode 2 changes only the stored state. The hardware follows on the next ChangeKeyState.
        If varFrmTopTree.trvTop.Nodes.Count > 0 Then
            KeysListing(varFrmTopTree.trvTop.Nodes(0), 2)
        End If
    End Sub

    'Выключает все ключи у которых импульсный режим 
    Public Sub ImpulsKeysOff()
        ' Mode 3 clears the stored state only for keys with controlModeConst 1.
        If varFrmTopTree.trvTop.Nodes.Count > 0 Then
            KeysListing(varFrmTopTree.trvTop.Nodes(0), 3)
        End If
    End Sub
End Module
