Option Compare Text

Module ds18b20mod
    ' ============================
    Private Enum ReadErrorCase
        READ_SEND_ERROR = 0
        CRC_ERROR = 1
        FAILED_TO_READ = 2
        ThTl_FAILED = 3
        ACCESS = 5
    End Enum

    Private Enum ConvertErrorCase
        ErrConfigSend = 1
        ErrToRead = 2
        ErrSetConfig = 3
        ErrThTl = 4
        ErrConvertSend = 5
        ErrReadVerification = 6
        ACCESS = 7
    End Enum
    ' ============================
    ''' <summary>
    ''' Отправка команды конвертации температуры всем DS18B20 устройствам
    ''' </summary>
    ' ============================
    Public Sub startToConvert()
        Call DS18b20ConvertListing(varFrmTopTree.trvTop.Nodes(0))
    End Sub

    ' ============================
    Private Function DS18b20ConvertListing(ByVal xNode As TreeNode) As Integer
        If xNode.Name = "Root" Then
            Dim xxTMDev As TMDevice = xNode.Tag ' класс tmdevice из nod.tag корневого узла
            Dim xDevBranch As DevBranch = xxTMDev.DevPropertyes ' класс devbranch из xxtmdev.propts
            xDevBranch.timeToRead = Now()
            For Each xNODp As TreeNode In xNode.Nodes
                Dim xBufDev As TMDevice = CType(xNODp.Tag, TMDevice)
                If xBufDev.devType = DevTypes.TMP Then 'если термометр только, то после него выставляется таймер для его чтения
                    ' The read time is now plus tConv, taken before the convert commands below. It
                    ' is set only if the branch holds a thermometer directly; otherwise it stays
                    ' Now.
                    xDevBranch.timeToRead = Now.AddMilliseconds(xDevBranch.tConv)
                    Exit For
                End If
            Next
            xxTMDev.DevPropertyes = xDevBranch ' обновляется поле DevPropertyes в xtmdev
            ' The updated value is written back to the node Tag so the poller sees the new
            ' timeToRead.
            xNode.Tag = xxTMDev
            For Each xNODp As TreeNode In xNode.Nodes ' цикл по всем узлам текущего коупла
                Dim xBufDev As TMDevice = CType(xNODp.Tag, TMDevice)
                If xBufDev.devType <> 2 Then
                    ' Each call registers a branch for reading only once, and only if it has a
                    ' direct child whose type is not 2.
                    branchHash.Add(xDevBranch.timeToRead, xNode)
                    branchArray.Add(xDevBranch.timeToRead)
                    Exit For
                End If
            Next
        End If
        ' Every thermometer on this branch gets its convert before any sub-branch is entered, so
        ' they all measure in parallel while the bus moves on.
        For j As Integer = 0 To xNode.Nodes.Count - 1
            ' Clearing Swich aborts the whole pass, and -1 is passed up through every recursion
            ' level.
            If Swich = False Then Return -1
            Dim xxTMDevi As TMDevice = CType(xNode.Nodes(j).Tag, TMDevice) 'объявление TMdevice индекса xnode.nodes(j)
            If xxTMDevi.enabled = False Then Continue For
            If xxTMDevi.online = False Then Continue For
            If xxTMDevi.devType = DevTypes.TMP Then
                Call ConvertSend(xNode.Nodes(j)) ' отправка конвертирующей команды всем термометрам в текущем узле
            End If
        Next
        For Each xxNode As TreeNode In xNode.Nodes ' рекурсивный цикл
            If Swich = False Then Return -1
            Dim xxTMDev As TMDevice = CType(xxNode.Tag, TMDevice) 'объявление TMDevice для текущей
            If xxTMDev.enabled = False Then Continue For
            If xxTMDev.online = False Then Continue For
            Select Case xxTMDev.devType ' which type of node
                Case 2
                    If DS18b20ConvertListing(xxNode) = -1 Then
                        Return -1
                    End If
                Case 3 ' if it is a switch
                    ' If switching fails, the whole sub-branch is skipped and gets neither a read
                    ' timer nor converts.
                    If NetworkService.CoupWorks(xxNode) = -1 Then Continue For ' switching the coupler branch to comand branch. Если коммутация не прошла прерывание цикла для индекса i
                    Dim xDevBranch As DevBranch = xxTMDev.DevPropertyes 'выставление дефолтного таймера чтения для коупла
                    xDevBranch.timeToRead = Now()
                    For Each xNODp As TreeNode In xxNode.Nodes ' Нахождение первого термометра в ветке и выставление таймера соответстующего этого термометра. Таймер необходим данному коуплу для отчитывания номера канала в функции поллинга
                        Dim xBufDev As TMDevice = CType(xNODp.Tag, TMDevice)
                        If xBufDev.devType = DevTypes.TMP Then
                            xDevBranch.timeToRead = Now.AddMilliseconds(xDevBranch.tConv)
                            Exit For
                        End If
                    Next
                    xxTMDev.DevPropertyes = xDevBranch
                    xxNode.Tag = xxTMDev
                    For Each xNODp As TreeNode In xxNode.Nodes
                        Dim xBufDev As TMDevice = CType(xNODp.Tag, TMDevice)
                        If xBufDev.devType <> 2 Then ' the dumb check dont realy need
                            branchHash.Add(xDevBranch.timeToRead, xxNode) ' also we can check if alread have this nod somewhere in array, but i dont know if it will change something cause there is no possibility to make two nods in one place with different interval. the shortest interval is uploadet from config.with the min interval i dont know.
                            branchArray.Add(xDevBranch.timeToRead)
                            Exit For
                        End If
                    Next
                    Dim i As Integer = DS18b20ConvertListing(xxNode) 'вызов рекурсивной функции со вложеного в коупл узла
                    ' The coupler is switched back to the parent branch before the -1 is passed
                    ' up, so an aborted pass does not leave the bus on the sub-branch.
                    NetworkService.CoupWorks(xxNode.Parent) ' switching back to normale branch of the coupler. коммуникация возвращена на основную ветку коупла
                    If i = -1 Then Return -1 ' если результат рекурсивного вызова функции DS18b20ConvertListing -1 то сразу вернуть -1. Фактически чтобы остановить цикл конвертации если это необходимо
            End Select

        Next
    End Function
    ' ============================'это уже срабатывает функция конвертации именно для текущего устройства
    Private Function ConvertSend(ByVal xNode As TreeNode) As Integer
        Dim xDev As TMDevice = xNode.Tag 'класс для конвертирующего устройства
        Dim xTMP As DevTMP = xDev.DevPropertyes 'xTMP.. это его метки
        Dim i As Integer
        Dim rslt As Short
        Dim eD(4) As Short 'массив для получения верификационных преходящих данных
        ' One counter i covers every phase of this function. ProjSett.Retry therefore caps the
        ' total failures across all steps, not per step, and the count reported in alerts is
        ' cumulative.
        i = 0
        ' The parent node's DevBranch supplies tmpResolution, so a thermometer must hang under a
        ' node carrying a DevBranch.
        Dim xxTMDev As TMDevice = xNode.Parent.Tag 'обявление переменной TMdevice для коупла. То есть это коупл в который входит конвертируемое устройство
        Dim xDevBranch As DevBranch = xxTMDev.DevPropertyes 'обявление DevBranch для коупла. То есть настройки для коупла в котором висит это устройство
        ' TMRom loads this sensor's ROM into SBuf. Every TMAccess below selects the sensor by it,
        ' so this call must come first.
        rslt = TMEXLIB.TMRom(Shan, SBuf(0), xDev.arrROM(0)) ' выбор устройства по ROM для которого вызвана конвертация
        If xTMP.setResolution = True Then
            Do While i < ProjSett.Retry
                rslt = TMEXLIB.TMTouchReset(Shan)
                If TMEXLIB.TMAccess(Shan, SBuf(0)) <> 1 Then
                    i = i + 1
                    ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ACCESS, i)
                    Continue Do
                End If
                If TMEXLIB.TMTouchByte(Shan, &H4E) <> &H4E Then 'write scratch pad
                    i = i + 1
                    ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrConfigSend, i)
                    Continue Do
                End If
                If TMEXLIB.TMTouchByte(Shan, 0) <> 0 Then 'write scratch pad - Th
                    i = i + 1
                    ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrConfigSend, i)
                    Continue Do
                End If
                If TMEXLIB.TMTouchByte(Shan, 0) <> 0 Then 'write scratch pad - Tl
                    i = i + 1
                    ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrConfigSend, i)
                    Continue Do
                End If
                ' The DS18B20 config byte is 32*(res-8)-1, which puts the resolution in bits 5-6
                ' with the low bits set. For 12 bits this gives 127 (0x7F), and for 9 bits it
                ' gives 31 (0x1F). Convert.ToByte throws OverflowException outside 9..16, so
                ' tmpResolution must stay in that range.
                Dim b As Byte = Convert.ToByte(-1 + 32 * (xDevBranch.tmpResolution - 8)) 'ds18b20 config byte 32*(res-8)-1
                If TMEXLIB.TMTouchByte(Shan, b) <> b Then 'а здесь отправляется значение b
                    i = i + 1
                    ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrConfigSend, i)
                    Continue Do
                End If
                Do While i < ProjSett.Retry ' верификация отправленного config byte
                    rslt = TMEXLIB.TMTouchReset(Shan)
                    If TMEXLIB.TMAccess(Shan, SBuf(0)) <> 1 Then
                        i = i + 1
                        ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ACCESS, i)
                        Continue Do
                    End If
                    If TMEXLIB.TMTouchByte(Shan, &HBE) <> &HBE Then
                        i = i + 1
                        ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrToRead, i)
                        Continue Do
                    Else
                        Exit Do
                    End If
                Loop
                If i >= ProjSett.Retry Then GoTo ConvertFailed
                ' Read scratchpad returns temperature LSB, MSB, TH, TL and config in that order;
                ' only these first five bytes are read.
                For j As Integer = 0 To 4 'чтение значений
                    eD(j) = TMEXLIB.TMTouchByte(Shan, &HFF)
                Next
                ' Scratchpad byte 4 is the config byte. The whole write is repeated until the
                ' read-back equals b.
                If eD(4) <> b Then
                    i = i + 1
                    ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrReadVerification, i)
                    Continue Do
                Else
                    Exit Do
                End If
            Loop
            If i >= ProjSett.Retry Then GoTo ConvertFailed
            Do While i < ProjSett.Retry
                rslt = TMEXLIB.TMTouchReset(Shan)
                If TMEXLIB.TMAccess(Shan, SBuf(0)) <> 1 Then
                    i = i + 1
                    ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ACCESS, i)
                    Continue Do
                End If
                ' 0x48 copies TH, TL and the config byte to EEPROM so the resolution survives a
                ' power cycle. This runs only after the read-back matched.
                If TMEXLIB.TMTouchByte(Shan, &H48) <> &H48 Then
                    i = i + 1
                    ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrSetConfig, i)
                    Continue Do
                Else
                    Exit Do
                End If
            Loop
            If i >= ProjSett.Retry Then GoTo ConvertFailed
            ' This flag is cleared only after the config write, verify and EEPROM copy all
            ' succeeded. A failure leaves it set, so the next pass tries again.
            xTMP.setResolution = False ' разрешение настроено
        End If
        Do While i < ProjSett.Retry
            rslt = TMEXLIB.TMTouchReset(Shan)
            If TMEXLIB.TMAccess(Shan, SBuf(0)) <> 1 Then
                i = i + 1
                ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ACCESS, i)
                Continue Do
            End If
            If TMEXLIB.TMTouchByte(Shan, &H4E) <> &H4E Then
                i = i + 1
                ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrThTl, i)
                Continue Do
            End If
            ' TH is set to 0xFF as a power-loss marker. It is read back below and again in
            ' ReadTemperature. The sensor takes TH, TL and config before a reset, so TL and the
            ' config byte follow as the resolution setup above writes them.
            If TMEXLIB.TMTouchByte(Shan, &HFF) <> &HFF Then
                i = i + 1
                ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrThTl, i)
                Continue Do
            End If
            Dim b As Byte = Convert.ToByte(-1 + 32 * (xDevBranch.tmpResolution - 8))
            If TMEXLIB.TMTouchByte(Shan, 0) <> 0 OrElse TMEXLIB.TMTouchByte(Shan, b) <> b Then
                i = i + 1
                ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrThTl, i)
                Continue Do
            End If
            If TMEXLIB.TMAccess(Shan, SBuf(0)) <> 1 Then
                i = i + 1
                ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ACCESS, i)
                Continue Do
            End If
            If TMEXLIB.TMTouchByte(Shan, &HBE) <> &HBE Then
                i = i + 1
                ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrThTl, i)
                Continue Do
            End If
            For j As Integer = 0 To 2
                eD(j) = TMEXLIB.TMTouchByte(Shan, &HFF)
            Next
            If eD(2) <> &HFF Then
                i = i + 1
                ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrThTl, i)
                Continue Do
            Else
                Exit Do
            End If
        Loop
        If i >= ProjSett.Retry Then GoTo ConvertFailed
        Do While i < ProjSett.Retry
            rslt = TMEXLIB.TMTouchReset(Shan)
            If TMEXLIB.TMAccess(Shan, SBuf(0)) <> 1 Then
                i = i + 1
                ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ACCESS, i)
                Continue Do
            End If
            If TMEXLIB.TMTouchByte(Shan, &H44) <> &H44 Then
                i = i + 1
                ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrConvertSend, i)
                Continue Do
            End If
            ' After Convert T, an externally powered sensor answers 0 while the conversion is
            ' running, so a 0 here confirms that converting started.
            If TMEXLIB.TMTouchByte(Shan, &HFF) <> 0 Then
                i = i + 1
                ConvertAlertAdd(xDev.strROM, ConvertErrorCase.ErrConvertSend, i)
                Continue Do
            Else
                Exit Do
            End If
        Loop
        If i >= ProjSett.Retry Then GoTo ConvertFailed

        rslt = TMEXLIB.TMTouchReset(Shan)
        ' The outcome is kept only in convertSent, which ReadTemperature checks; the return value
        ' is 0 on both paths.
        xTMP.convertSent = True
        xDev.DevPropertyes = xTMP ' записать в xdev(.strrom & xtmp) последние обновления(.converted)
        xNode.Tag = xDev 'записать все что есть в xdev  в try node по которому конвертировали
        Exit Function
ConvertFailed:
        rslt = TMEXLIB.TMTouchReset(Shan)
        xTMP.convertSent = False
        xDev.DevPropertyes = xTMP
        xNode.Tag = xDev
        AlertAdd("Не удалось отправить Convert устройству " & xDev.strROM, False, False)
    End Function
    ' ============================
    Friend Function ReadTemperature(ByVal xNode As TreeNode) As Integer
        Dim xDev As TMDevice = xNode.Tag
        Dim xTMP As DevTMP = xDev.DevPropertyes
        ' Without a successful convert, no reading is attempted and the result becomes -99.
        If xTMP.convertSent = False Then
            GoTo ReadFailed
        End If
        Dim i As Integer 'переменная для счета ретраев
        i = 0
        Dim rslt As Short
        Dim td() As Short
        rslt = TMEXLIB.TMRom(Shan, SBuf(0), xDev.arrROM(0))
        Do While i < ProjSett.Retry
            rslt = TMEXLIB.TMTouchReset(Shan)
            If TMEXLIB.TMAccess(Shan, SBuf(0)) <> 1 Then
                i = i + 1
                ReadAlertAdd(xDev.strROM, ReadErrorCase.ACCESS, i)
                Continue Do
            End If
            If TMEXLIB.TMTouchByte(Shan, &HBE) <> &HBE Then
                i = i + 1
                ReadAlertAdd(xDev.strROM, ReadErrorCase.READ_SEND_ERROR, i)
                Continue Do
            End If
            Dim crcServ1 As Short = 0
            Dim crcServ2 As Short = 0
            ReDim td(7)
            Dim j As Short = 0

            Do
                td(j) = TMEXLIB.TMTouchByte(Shan, &HFF)

                ' TMTouchByte reports errors as values outside 0..255. Reading stops at that
                ' point, the remaining bytes stay 0, and the CRC check below decides the outcome.
                If td(j) > 255 Or td(j) < 0 Then Exit Do
                crcServ1 = TMEXLIB.TMCRC(1, Convert.ToByte(td(j)), crcServ1, 0)
                j = j + 1
            Loop While j <= 7
            crcServ2 = TMEXLIB.TMTouchByte(Shan, &HFF)
            If crcServ2 > 255 Or crcServ2 < 0 Then
                i = i + 1
                ReadAlertAdd(xDev.strROM, ReadErrorCase.CRC_ERROR, i)
                Continue Do
            End If
            ' The CRC runs over scratchpad bytes 0..7. Folding in the ninth byte, the device's own
            ' CRC, leaves 0 only when all nine bytes arrived intact.
            If TMEXLIB.TMCRC(1, Convert.ToByte(crcServ2), crcServ1, 0) = 0 Then
                Exit Do
            Else
                i = i + 1
                ReadAlertAdd(xDev.strROM, ReadErrorCase.CRC_ERROR, i)
                Continue Do
            End If
        Loop
        If i >= ProjSett.Retry Then GoTo ReadFailed
        ' Byte 2 is TH, which ConvertSend sets to 0xFF before each conversion. A power loss
        ' reloads TH from EEPROM, which holds 0 after a resolution write. Any other value means
        ' the sensor was reset between convert and read.
        If td(2) <> &HFF Then
            ReadAlertAdd(xDev.strROM, ReadErrorCase.ThTl_FAILED, i)
            GoTo ReadFailed
        End If

        ' The raw value is 16-bit two's complement at 1/16 degree per step. For example, 0x0191 =
        ' 401 gives 25.0625, and 0xFF5E = 65374 gives -(65536-65374)*0.0625 = -10.125.
        Dim tmp As Double = td(1) * &H100 + td(0)
        If tmp <= 32768 Then
            tmp *= 0.0625
        Else
            tmp = (65536.0# - tmp) * 0.0625 * -1
        End If

        ' This inverts the config byte formula: res = (config+257)/32. So 127 gives 384/32 = 12,
        ' and 31 gives 288/32 = 9. If the result differs from the branch setting, the next
        ' ConvertSend rewrites the config.
        Dim resolution As Integer = Convert.ToInt32((td(4) + 257) / 32)

        Dim xTMDevRoot As TMDevice = xNode.Parent.Tag
        Dim xDevBranch As DevBranch = xTMDevRoot.DevPropertyes
        If resolution <> xDevBranch.tmpResolution Then
            xTMP.setResolution = True
        End If

        ' convert(0) is added to the measured value as an offset.
        xTMP.result(0) = tmp + xTMP.convert(0)
        xDev.DevPropertyes = xTMP

        xNode.Tag = xDev
        Exit Function
ReadFailed:
        ReadAlertAdd(xDev.strROM, ReadErrorCase.FAILED_TO_READ, 0)
        ' -99 marks a failed reading, and no offset is added to it.
        xTMP.result(0) = -99
        xDev.DevPropertyes = xTMP
        xNode.Tag = xDev
    End Function
    ' ============================
    Private Sub ConvertAlertAdd(ByVal strRom As String, ByVal caseN As ConvertErrorCase, ByVal cnt As Integer)
        strRom = "Термометр " & strRom

        Select Case caseN
            Case ConvertErrorCase.ErrConfigSend
                AlertAdd("Ошибка отправки Config байта устройству " & strRom & " ; " & cnt.ToString & " Раз", False, False)
            Case ConvertErrorCase.ErrToRead
                AlertAdd("Ошибка при попытке верификации чтением Config байта устройства " & strRom & " ; " & cnt.ToString & " Раз", False, False)
            Case ConvertErrorCase.ErrSetConfig
                AlertAdd("Ошибка при попытке записи Config байта в постоянную память устройства" & strRom & " ; " & cnt.ToString & " Раз", False, False)
            Case ConvertErrorCase.ErrThTl
                AlertAdd("Ошибка при попытке записи контрольных значений ThTl устройства" & strRom & " ; " & cnt.ToString & " Раз", False, False)
            Case ConvertErrorCase.ErrConvertSend
                AlertAdd("Ошибка при попытке отправки команды cnovert устройства" & strRom & " ; " & cnt.ToString & " Раз", False, False)
            Case ConvertErrorCase.ErrReadVerification
                AlertAdd("Верификация чтением отправленного config байта показала ошибку. Будет произведена повторная запись " & strRom & " ; " & cnt.ToString & " Раз", False, False)
            Case ConvertErrorCase.ACCESS
                AlertAdd("Ошибка при попытке выполнить команду TMAccess устройству" & strRom & " ; " & cnt.ToString & " Раз", False, False)
            ' Codes not listed here produce no alert.
            Case Else
                Exit Sub
        End Select
    End Sub
    ' ============================
    Private Sub ReadAlertAdd(ByVal strROM As String, ByVal errCase As ReadErrorCase, ByVal cnt As Integer)
        strROM = "Термометр " & strROM

        Select Case errCase
            Case ReadErrorCase.CRC_ERROR
                AlertAdd("CRC ошибка чтения температуры с устройства " & strROM & " " & cnt.ToString & "раз", False, False)
            Case ReadErrorCase.FAILED_TO_READ
                AlertAdd("Не удалось прочесть температуру с устройства " & strROM, True, False)
            Case ReadErrorCase.READ_SEND_ERROR
                AlertAdd("Ошибка отправки команды чтения устройству " & strROM & " " & cnt.ToString & "раз", False, False)
            Case ReadErrorCase.ThTl_FAILED
                AlertAdd("Между отправкой команды конвертации и командой чтения на устройстве " & strROM & " небыло питания либо устройство неисправно. Проверьте подключение питания", False, False)
            Case ReadErrorCase.ACCESS
                AlertAdd("Ошибка при попытке выполнить команду TMAccess устройству" & strROM & " ; " & cnt.ToString & " Раз", False, False)
            ' Codes not listed here produce no alert.
            Case Else
                Exit Sub
        End Select
    End Sub
    ' ============================
End Module
