Option Compare Text

Module NetworkService

    ''' <summary>
    ''' Проверить на долгие промежутки времени
    ''' Вызывается для обновления сети
    ''' </summary>
    ''' <remarks></remarks>
    Public Function NetScan() As Integer
        Dim intErr As Integer
        Dim tempErr As Short
        ' The tree is rebuilt from a single root on every scan, so every device is rediscovered
        ' and gets only default settings.
        TopTreeReset()
        ' Shan is the module-wide session handle that every later TMEXLIB call uses, up to
        ' TMEndSession below.
        Shan = TMEXLIB.TMExtendedStartSession(PN, PT, Nothing)
        If ErrChShan() = -1 Then Exit Function
        tempErr = TMEXLIB.TMSetup(Shan)
        If ErrChSetup(tempErr) = -1 Then tempErr = TMEXLIB.TMEndSession(Shan) : Exit Function
        'устанавливаем вначальное состояние открытых устройств
        intErr = NodeScan(frmTopTree.trvTop.Nodes(0))

        tempErr = TMEXLIB.TMClose(Shan)
        tempErr = TMEXLIB.TMEndSession(Shan)
    End Function

    ''' <summary>
    ''' Обходит все ветки и открывает их пока не набирает все элементы по разу
    ''' </summary>
    ''' <param name="xNode">Текущий тест которого обходим</param>
    ''' <returns>-1 - уустройство с ошибкой</returns>
    ''' <remarks></remarks>
    Public Function NodeScan(ByVal xNode As TreeNode) As Integer
        Dim dev As TMDevice
        ' The known-device table is reset only at the root, so it spans the whole scan. A ROM
        ' found again from another branch is not added twice.
        If xNode Is frmTopTree.trvTop.Nodes(0) Then devColl = New Hashtable
        dev = CType(xNode.Tag, TMDevice)
        Dim childNode As TreeNode
        Dim tempInt As Integer
        Dim searchResult As Hashtable
        Dim devCp As Integer
        With dev
            Select Case .devType
                Case 1
                    '1 Коренная ветка
                    'открыть всё
                    'найти все свободные
                    'отфильтровать по существующим
                    'занести все в список
                    tempInt = OpenAll()
                    If tempInt = -1 Then Return -1
                    searchResult = Search()
                    If ErrChSearch(searchResult) = -1 Then Return -1
                    Filtr(searchResult)
                    DevAdd(searchResult, xNode)
                Case 2
                    '2 Ветвитель
                    'Do nothing

                Case 3
                    '3 Ветка внутри ветвителя
                    'обратиться к ветвителю и выключить М1 и М2
                    'открыть всё
                    'найти все свободные
                    'отфильтровать по существующим
                    'занести все в список
                    devCp = CoupWorks(xNode)
                    If ErrChCoupWorks(devCp, xNode) = -1 Then Return -1
                    tempInt = OpenAll()
                    If tempInt = -1 Then Return -1

                    ' OpenAll has just sent &H66 to every coupler, so the whole path from the root
                    ' down to this branch is switched again before the search.
                    tempInt = Access(xNode)
                    If ErrChAccess(tempInt, xNode) = -1 Then Return -1
                    searchResult = Search()
                    If ErrChSearch(searchResult) = -1 Then Return -1
                    Filtr(searchResult)
                    DevAdd(searchResult, xNode)
                Case Else
                    Exit Function
            End Select

            ' The children include the devices DevAdd has just attached, so newly found couplers
            ' have their Main and Aux scanned in the same pass.
            For Each childNode In xNode.Nodes

                tempInt = NodeScan(childNode)
                If tempInt = -1 Then Return -1
            Next
            'Обратившись к ветвителю выключить М1 и М2
            If .devType = 3 Then
                ' Once this branch and everything below it is scanned, the parent coupler gets
                ' &H66 (devType 2 in CoupWorks) before the next sibling branch is opened.
                devCp = CoupWorks(xNode.Parent)
                If ErrChCoupWorks(devCp, xNode.Parent) = -1 Then Return -1
            End If
        End With

    End Function

    ''' <summary>
    ''' Сбросить дерево до начальных значений
    ''' Отсуствующие устройства не удаляются, а просто обозначаются серым
    ''' цветом в дереве
    ''' </summary>
    ''' <remarks></remarks>
    Public Function TopTreeReset() As Integer
        Dim RootNode As New TreeNode            'Для формирования коренной ветки
        Dim rootBr As DevBranch
        Dim rootDev As TMDevice
        'Заполняем коренную ветку
        With rootBr
            .autoTConv = True
            .branchType = 2
            .tConv = 750
            .timeToRead = Now
            .tmpResolution = 12
        End With
        frmTopTree.trvTop.Nodes.Clear()
        RootNode.Text = "Root"
        RootNode.Name = "Root"
        rootDev.DevPropertyes = rootBr
        Dim rootROM(0) As Short 'Массив правильно проинициализирован
        With rootDev
            .arrROM = rootROM
            .strROM = ""
            .devType = 1
            .enabled = True
            .online = True
        End With
        RootNode.Tag = rootDev
        frmTopTree.trvTop.Nodes.Add(RootNode)
    End Function

    ''' <summary>
    ''' Открываем все ADG и ждем ответа на FF
    ''' </summary>
    ''' <returns>Отрицательный код ошибки или количество
    ''' отвторений к устройству</returns>
    ''' <remarks></remarks>
    Public Function OpenAll() As Integer
        Dim funcResult As Integer
        Dim intErr As Short
        Dim returnCode, errCount As Short
        Dim cmd(1) As Byte
        intErr = 0
        ' Repeats until both bytes went out (TMBlockIO returns 2) and the byte read back is &H66
        ' or &HFF. errCount is checked before each send, so Retry = 3 allows three sends and the
        ' fourth pass returns -1. On success funcResult is never set, so the result is 0, and
        ' callers only test for -1.
        While intErr <> 2 Or (returnCode <> &H66 And returnCode <> &HFF)
            If errCount > 0 Then
                AlertAdd("Не удается отправить OPENALL " & errCount.ToString & " раз", False, False)
                If errCount >= ProjSett.Retry Then Return -1
            End If
            cmd(0) = &HCC
            cmd(1) = &H66
            intErr = TMEXLIB.TMBlockIO(Shan, cmd(0), 2)
            returnCode = TMEXLIB.TMTouchByte(Shan, &HFF)
            errCount += 1
        End While
        Return funcResult
    End Function

    ''' <summary>
    ''' Отфильтровывет устройства и возвращает строку для добавления 
    ''' в коллекцию
    ''' </summary>
    ''' <returns>Строка, которая содержит </returns>
    ''' <remarks>Все dev в коллекции должны существовать. Все новые
    ''' существующие дев вносим в строку</remarks>
    Public Function Filtr(ByVal searchResult As Hashtable) As Integer
        'Подчищаем список. Действие на список. Убираем, то что есть
        For Each elem As String In devColl.Keys
            ' Every ROM already known is dropped from the search result, leaving only new devices.
            ' These are then recorded in devColl so that later branches skip them.
            If devColl.ContainsKey(elem) Then
                searchResult.Remove(elem)
            End If
        Next
        For Each elem As String In searchResult.Keys
            devColl.Add(elem, searchResult(elem))
        Next
    End Function

    ''' <summary>
    ''' Находит ROM всех устройств 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Search() As Hashtable
        Dim intErr As Integer
        Dim searchDev As New Hashtable 'Список искомых устройств
        Dim arrROM(7) As Short
        Dim strROM As String = ""
        Dim i As Integer
        intErr = TMEXLIB.TMFirst(Shan, SBuf(0))
        While intErr <> 0
            intErr = TMEXLIB.TMRom(Shan, SBuf(0), arrROM(0))
            ' Any driver error discards everything found so far and returns an empty table.
            If intErr < 0 Then Return New Hashtable
            ' The ROM is read before TMNext advances, so the last device is still added when
            ' TMNext returns 0 and ends the loop.
            intErr = TMEXLIB.TMNext(Shan, SBuf(0))
            If intErr < 0 Then Return New Hashtable
            ' Bytes are written from 7 down to 0, each as two hex digits, so the family byte
            ' arrROM(0) ends the key. For example, arrROM(7) = &H5 and arrROM(0) = &H28 give
            ' "05…28".
            For i = 7 To 0 Step -1
                If arrROM(i) < 16 Then
                    strROM += "0" + Hex(arrROM(i))
                Else
                    strROM += Hex(arrROM(i))
                End If
            Next
            Try
                ' Clone keeps a separate copy because arrROM is reused for the next device. Add
                ' throws on a ROM already seen in this search, and in that case the devices
                ' collected so far are returned.
                searchDev.Add(strROM, arrROM.Clone)
            Catch ex As Exception
                Return searchDev
            End Try
            strROM = ""
            arrROM(0) = 0
        End While
        Return searchDev
    End Function

    ''' <summary>
    ''' Вводит найденные устройства в дерево
    ''' </summary>
    ''' <param name="filtResult">Список устройств, подлежащих вводу </param>
    ''' <param name="ParentObj">Объект, к которому подключаем устройство</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DevAdd(ByVal filtResult As Hashtable, ByVal ParentObj As TreeNode) As Integer
        Dim newDev As New TMDevice
        Dim KeyDev As New Dev2405
        Dim MonitorDev As New Dev2438
        Dim ADCDev As New Dev2450
        'Параметры по умолчанию
        Dim coup As New DevCoup
        coup.Zaglushka = 0
        Dim brPr As New DevBranch
        With brPr
            .tConv = 750
            .autoTConv = True
            .timeToRead = Now
            .tmpResolution = 12
        End With
        Dim other As New DevOthers
        Dim tmp As New DevTMP
        With tmp
            ReDim .descript(0)
            .descript(0) = "t'C"
            .convertSent = False
            .setResolution = False
        End With

        With MonitorDev
            .mTmp = True
            .mVAD = True
            .mVDD = True
            .mVsens = True
            .mHIH = True
            .mUser = True
            .koefficient = 1
            .constanta = 0
            ReDim .descript(5)
            .descript(0) = "t'C"
            .descript(1) = "VAD"
            .descript(2) = "VDD"
            .descript(3) = "Vsens"
            .descript(4) = "HIH"
            .descript(5) = "User"
        End With
        'Исходное состояние Выходного сигнала 0
        'Для этого ключа слава берет две временных точки 
        'время проверки на уменьшение сигнала на DeltaOnOff
        'время подачи отрицательного импульса
        With KeyDev
            .controlDevice = Nothing
            .controlValue = 0
            .controlModeConst = 0
            .controlSourse = 2
            .impulsLenthS = 0
            .impulsPauseS = 0
            .onValue = 0
            .onDeltaOff = 0
            .over = 1
            .state = 0
            .lastImpuls = Now
            .impulsOn = Now
        End With
        With ADCDev
            ReDim .descript(3)
            .descript(0) = "Ch A"
            .descript(1) = "Ch B"
            .descript(2) = "Ch C"
            .descript(3) = "Ch D"
            .config = False
        End With
        With other
            .Zaglushka = 0
        End With
        Dim TreeParent As TreeView = frmTopTree.trvTop
        Dim mainNode, auxNode, coupNode, tmpNode, monNode, keyNode, adcNode, otherNode As TreeNode
        For Each ROMstr As String In filtResult.Keys
            newDev.strROM = ROMstr
            newDev.arrROM = filtResult(ROMstr)
            newDev.enabled = True
            newDev.online = True
            ' The family byte, which is the key's last two hex digits, picks the devType: 2
            ' coupler, 3 Main/Aux branch, 4 thermometer, 5 monitor, 6 key, 8 ADC, 9 unknown. The
            ' root is 1.
            Select Case newDev.arrROM(0)
                Case &H1F 'Ветвитель
                    'Добавляем Ветвь и две ветки
                    auxNode = New TreeNode
                    mainNode = New TreeNode
                    coupNode = New TreeNode
                    ' The number is the parent's child count at the time of adding, so the third
                    ' child added gets index 2.
                    coupNode.Text = "Ветвитель " & ParentObj.Nodes.Count.ToString
                    coupNode.Name = ROMstr
                    newDev.DevPropertyes = coup
                    newDev.devType = 2
                    coupNode.Tag = newDev
                    mainNode.Text = "Main"
                    ' The "MIN" and "AUX" prefixes keep branch node names distinct from the
                    ' coupler node, which is named by the bare ROM.
                    mainNode.Name = "MIN" & ROMstr
                    brPr.branchType = 0
                    newDev.DevPropertyes = brPr
                    newDev.devType = 3
                    mainNode.Tag = newDev
                    auxNode.Text = "Aux"
                    auxNode.Name = "AUX" & ROMstr
                    brPr.branchType = 1
                    newDev.DevPropertyes = brPr
                    newDev.devType = 3
                    auxNode.Tag = newDev
                    coupNode.Nodes.Add(mainNode)
                    coupNode.Nodes.Add(auxNode)
                    ParentObj.Nodes.Add(coupNode)

                Case &H28 'Термометр
                    tmpNode = New TreeNode
                    tmpNode.Text = "Термометр " & ParentObj.Nodes.Count.ToString
                    tmpNode.Name = ROMstr
                    ReDim tmp.result(0)
                    ReDim tmp.convert(0)
                    newDev.DevPropertyes = tmp
                    newDev.devType = 4
                    tmpNode.Tag = newDev
                    ParentObj.Nodes.Add(tmpNode)
                Case &H26 'Монитор
                    'Добавляем устройство монитора.
                    monNode = New TreeNode
                    monNode.Text = "Монитор" & ParentObj.Nodes.Count.ToString
                    monNode.Name = ROMstr
                    ReDim MonitorDev.result(5)
                    ReDim MonitorDev.convert(5)
                    newDev.DevPropertyes = MonitorDev
                    newDev.devType = 5
                    monNode.Tag = newDev
                    ParentObj.Nodes.Add(monNode)
                Case &H5 'Ключ
                    keyNode = New TreeNode
                    keyNode.Text = "Ключ " & ParentObj.Nodes.Count.ToString
                    keyNode.Name = ROMstr
                    newDev.DevPropertyes = KeyDev
                    newDev.devType = 6
                    keyNode.Tag = newDev
                    ParentObj.Nodes.Add(keyNode)
                Case &H20 'АЦП
                    adcNode = New TreeNode
                    adcNode.Text = "АЦП " & ParentObj.Nodes.Count.ToString
                    adcNode.Name = ROMstr
                    ReDim ADCDev.result(3)
                    ReDim ADCDev.constanta(3)
                    ReDim ADCDev.koeficient(3)
                    ReDim ADCDev.scale(3)
                    ' Each of the four channels starts with scale 5.1 and coefficient 1. constanta
                    ' keeps the zeros of its new array.
                    ADCDev.scale(0) = 5.1D
                    ADCDev.scale(1) = 5.1D
                    ADCDev.scale(2) = 5.1D
                    ADCDev.scale(3) = 5.1D
                    ADCDev.koeficient(0) = 1
                    ADCDev.koeficient(1) = 1
                    ADCDev.koeficient(2) = 1
                    ADCDev.koeficient(3) = 1
                    newDev.DevPropertyes = ADCDev
                    newDev.devType = 8
                    adcNode.Tag = newDev
                    ParentObj.Nodes.Add(adcNode)
                Case Else 'Неизвестное устройство
                    otherNode = New TreeNode
                    otherNode.Text = ROMstr
                    otherNode.Name = ROMstr
                    newDev.DevPropertyes = other
                    newDev.devType = 9
                    otherNode.Tag = newDev
                    ParentObj.Nodes.Add(otherNode)
            End Select
        Next

        TreeParent.ExpandAll()
        TreeParent.Update()
    End Function

    ''' <summary>
    ''' Входит во все подключенные ветки и производит вход во все ветвители, обходя дерево
    ''' до коренной ветви. Найдя ветвь понижает уровень и обращается к ветвителю.
    ''' </summary>
    ''' <param name="trBranch">Ветка, из которой следует выйти</param>
    ''' <remarks></remarks>
    Public Function Access(ByVal trBranch As TreeNode) As Integer
        ' With no node, nothing is addressed and success is returned.
        If trBranch Is Nothing Then Return 1
        Dim arrPath As ArrayList = New ArrayList
        Dim tempAnsver As Integer
        Dim TrVar As TMDevice = CType(trBranch.Tag, TMDevice)
        Dim startType As Integer = TrVar.devType
        ' Climbs two levels per step, from branch to coupler to the enclosing branch, and collects
        ' only branch nodes. Example: Root(0) > coupler(1) > Main(2) > coupler(3) > Aux(4)
        ' collects Aux, then Main. The root at level 0 is never added.
        While trBranch.Level > 0
            arrPath.Add(trBranch)
            trBranch = trBranch.Parent
            trBranch = trBranch.Parent
            If trBranch Is Nothing Then Exit While
        End While
        'возможно при заходе из Aux в Main в Main заходить не нужно.
        If startType = 3 Then arrPath.Reverse()
        For i As Integer = 0 To arrPath.Count - 1
            tempAnsver = CoupWorks(CType(arrPath(i), TreeNode))
            ' A failure aborts only when the start node is a branch. For other start types
            ' failures are ignored and 1 is returned.
            If tempAnsver = -1 And startType = 3 Then Return -1
        Next
        Return 1
    End Function

    ''' <summary>
    ''' Обращение к ветвителю
    ''' Метод касается DS от ветвителя
    ''' В случае если значение не устанавливается > ProjSett.Retry раз
    ''' процедура прерывается и возвращает ош код -1
    ''' </summary>
    ''' <param name="trBranch">Родительская нода ветвителя</param>
    ''' <returns>Код -1 в случае если не удается выполнить ProjSett.Retry раз
    ''' касание</returns>
    ''' <remarks>Невозможно проверять ответ пришедший т.к. светодиоды мешают
    ''' 102 коды выхода 66 ошибка или 255 если всё знорм
    ''' 31 7 4 1 коды входа</remarks>
    Public Function CoupWorks(ByVal trBranch As TreeNode) As Integer
        Dim arrROM() As Short
        Dim TrVar As TMDevice = CType(trBranch.Tag, TMDevice)
        Dim OpenModeSet As Byte = 1
        Dim ReturnCode As Short
        Dim ErrCount As Integer = 0
        Dim CoupCom As DevBranch
        'Пока не выполниться команда OPENMODE
        While ReturnCode <> OpenModeSet
            'ProjSett.Retry раз не обращается - выходим
            If ErrCount > 0 Then
                AlertAdd("Ошибка обращения к ветвителю " & TrVar.strROM & " " & ErrCount.ToString & " раз. Ветка " & trBranch.Name, False, False)
                ' Unlike OpenAll, this test is strictly greater, so Retry = 3 allows four attempts
                ' before -1 is returned.
                If ErrCount > ProjSett.Retry Then Return -1
            End If
            ErrCount = ErrCount + 1
            ' Main and Aux nodes carry the coupler's own ROM, so both branch types address the
            ' same coupler and differ only by the command byte.
            arrROM = TrVar.arrROM

            Select Case TrVar.devType
                Case 3
                    CoupCom = TrVar.DevPropertyes
                    ' branchType 0 (Main) sends &HCC and any other value sends &H33. DevAdd sets 0
                    ' for Main and 1 for Aux.
                    If CoupCom.branchType = 0 Then
                        'Команда М1
                        OpenModeSet = &HCC
                        ReturnCode = TMEXLIB.TMRom(Shan, SBuf(0), arrROM(0))
                        ReturnCode = TMEXLIB.TMAccess(Shan, SBuf(0))
                        ReturnCode = TMEXLIB.TMTouchByte(Shan, OpenModeSet)
                        ReturnCode = TMEXLIB.TMTouchByte(Shan, &HFF)
                        ReturnCode = TMEXLIB.TMTouchByte(Shan, &HFF)
                        ReturnCode = TMEXLIB.TMTouchByte(Shan, &HFF)
                    Else
                        'Команда М2
                        OpenModeSet = &H33
                        ReturnCode = TMEXLIB.TMRom(Shan, SBuf(0), arrROM(0))
                        ReturnCode = TMEXLIB.TMAccess(Shan, SBuf(0))
                        ReturnCode = TMEXLIB.TMTouchByte(Shan, OpenModeSet)
                        ReturnCode = TMEXLIB.TMTouchByte(Shan, &HFF)
                        ReturnCode = TMEXLIB.TMTouchByte(Shan, &HFF)
                        ReturnCode = TMEXLIB.TMTouchByte(Shan, &HFF)
                    End If
                Case 2
                    OpenModeSet = &H66
                    ReturnCode = TMEXLIB.TMRom(Shan, SBuf(0), arrROM(0))
                    ReturnCode = TMEXLIB.TMAccess(Shan, SBuf(0))
                    ReturnCode = TMEXLIB.TMTouchByte(Shan, OpenModeSet)
                    ReturnCode = TMEXLIB.TMTouchByte(Shan, &HFF)
            End Select


        End While
        Return 1

    End Function

    ''' <summary>
    ''' Проверяет существуют ли устройство на линии. Обновляет поле On Line
    ''' и свойство цвет в дереве
    ''' </summary>
    ''' <param name="xNode">Текущий тест которого обходим</param>
    ''' <returns>-1 - уустройство с ошибкой</returns>
    ''' <remarks></remarks>
    Public Function CheckExist(ByVal xNode As TreeNode) As Integer
        Dim childNode As TreeNode
        Dim dev As TMDevice
        Dim tempShort As Short
        ' The root has no ROM to access and is always marked online.
        If xNode.Name = "Root" Then
            dev = xNode.Tag
            dev.online = True
            xNode.Tag = dev
        End If
        For Each childNode In xNode.Nodes
            dev = childNode.Tag
            'Обращение к камбинированной ветке не требуется
            'а должна быть опрошена её MIN
            If dev.devType = 7 Or dev.devType = 10 Or dev.devType = 11 Then
                ' A value of 1 marks these types online without addressing them.
                tempShort = 1
            Else
                'Обращаемся к ADG
                tempShort = TMEXLIB.TMRom(Shan, SBuf(0), dev.arrROM(0))
                tempShort = TMEXLIB.TMStrongAccess(Shan, SBuf(0))
                ' One retry is made, so a device is marked missing only after two failed strong
                ' accesses in a row.
                If tempShort = 0 Then tempShort = TMEXLIB.TMStrongAccess(Shan, SBuf(0))
            End If
            If tempShort = 0 Then
                ' OnLine applies the state to the whole subtree, so a missing coupler turns its
                ' branches and everything below them red.
                OnLine(childNode, False)
            Else
                OnLine(childNode, True)
            End If
        Next

        ' The second pass descends only into couplers and branches found online, so nothing behind
        ' a missing coupler is addressed. For a branch, the coupler is switched to it, the branch
        ' is checked, and then the coupler gets &H66 again.
        For Each childNode In xNode.Nodes
            dev = childNode.Tag
            If dev.online Then
                Select Case dev.devType
                    Case 2
                        tempShort = CheckExist(childNode)
                        If tempShort = -1 Then Return -1
                    Case 3
                        tempShort = CoupWorks(childNode)
                        If tempShort = -1 Then Return -1
                        tempShort = CheckExist(childNode)
                        If tempShort = -1 Then Return -1
                        tempShort = CoupWorks(childNode.Parent)
                        If tempShort = -1 Then Return -1
                End Select
            End If
        Next
    End Function

    Private Function OnLine(ByVal xNode As TreeNode, ByVal state As Boolean) As Integer
        Dim childNode As TreeNode
        Dim dev As TMDevice = xNode.Tag
        dev.online = state
        xNode.Tag = dev
        If state Then
            xNode.BackColor = Color.White
        Else
            xNode.BackColor = Color.Red
        End If
        For Each childNode In xNode.Nodes
            OnLine(childNode, state)
        Next
    End Function
    ''' <summary>
    ''' NetListing обход всего дерева и вычитывание параметров  
    ''' </summary>
    ''' <param name="xNode">Текущая нода</param>
    ''' <returns>
    ''' -1 Ошибка
    ''' 1 всё знорм
    ''' </returns>
    ''' <remarks></remarks>
    Public Function NetListing(ByVal xNode As TreeNode) As Integer
        Dim tempInt As Integer
        Dim dev As TMDevice
        ' Green marks the node being visited. Update repaints at once, so the highlight shows
        ' while the traversal runs.
        xNode.BackColor = Color.Green
        xNode.TreeView.Update()
        For Each curNode As TreeNode In xNode.Nodes
            dev = CType(curNode.Tag, TMDevice)
            Select Case dev.devType
                Case 2
                    '2 Ветвитель
                    tempInt = NetListing(curNode)
                    If tempInt = -1 Then Return -1
                Case 3
                    '3 Ветка внутри ветвителя
                    'обратиться к ветвителю и выключить М1 и М2
                    tempInt = CoupWorks(curNode)
                    If ErrChCoupWorks(tempInt, curNode) = -1 Then Return -1
                    'Обходим всю ветвь 
                    tempInt = NetListing(curNode)
                    If tempInt = -1 Then Return -1
                    ' xNode here is the coupler that holds curNode, so it gets &H66 once the
                    ' branch has been read.
                    tempInt = CoupWorks(xNode)
                    If ErrChCoupWorks(tempInt, xNode) = -1 Then Return -1

                Case 4
                    tempInt = NetListing(curNode)
                    If tempInt = -1 Then Return -1
                    'Вычитывание термометра. 
                Case 5
                    tempInt = NetListing(curNode)
                    If tempInt = -1 Then Return -1
                    'Вычитывание монитора.
                Case Else
                    tempInt = NetListing(curNode)
                    If tempInt = -1 Then Return -1
            End Select
        Next
        xNode.BackColor = Color.White
        xNode.TreeView.Update()
        Return 1
    End Function


End Module
