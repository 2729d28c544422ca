' Reads the four input channels of a DS2450 converter over the bus through the TMEX library and
' stores scaled readings in the node's properties. ReadDS2450 selects the device by its ROM and
' rewrites the channel configuration only while the config flag asks for it. It then starts a
' conversion, reads an 18-byte block, reads it a second time to verify it, and turns its first
' eight bytes into four values. Each failed step is logged through ReadAllAdd and retried from the
' start of its phase, with one failure counter shared by all phases. Once that counter passes
' ProjSett.Retry, all four results become -99.
Imports TMEX.LIB.TMEXLIB

Imports TelroFen.MinMode

Module ds2450mod
#Region "ДС2450"
    ''' <summary>
    ''' Чтение значений с АЦП ДС2450
    ''' </summary>
    ''' <param name="xNode">Узел</param>
    Friend Function ReadDS2450(ByVal xNode As TreeNode) As Integer
        Dim CurrDev As TMDevice = xNode.Tag
        Dim p1 As New Dev2450
        p1 = CurrDev.DevPropertyes
        '=== код возврата 
        Dim lRet As Short
        Dim cnt As Integer = 0
        Dim STATUS(7) As Short
        Dim i As Integer
        Dim REG(3) As Byte
        ' REG(i) is the range byte for channel i: 1 when its scale is exactly 5.1, otherwise 0. It
        ' is written and echo-checked during setup, compared with the block read later, and halves
        ' the divisor in the voltage formula.
        For i = 0 To 3
            If p1.scale(i) = 5.1 Then
                REG(i) = 1
            Else
                REG(i) = 0
            End If
        Next i
        '=== переинициализация и выбор устройства
        lRet = TMRom(Shan, SBuf(0), CurrDev.arrROM(0))
        'показания
        Dim r0, r1, r2, r3 As Double
        ' mV is the factor applied to each 16-bit raw reading in the voltage formula below.
        Dim mV As Double = 0.07812347412109374#
        ' Setup runs only while p1.config is True. The flag is cleared only after all four
        ' channels are written and echoed, so a setup that ends in Fault is tried again on the
        ' next call. p1 reaches the node only at the end, on either path.
        If p1.config = True Then
            '=== команда настройки АЦП
REDOsetup:
            ' cnt counts failures of every phase together and is never reset. With ProjSett.Retry
            ' = 3, the fourth failure anywhere in the read jumps to Fault.
            If cnt > ProjSett.Retry Then GoTo Fault
            ' Every attempt starts with a bus reset and TMAccess on the device chosen by TMRom;
            ' TMAccess must return 1.
            lRet = TMTouchReset(Shan)
            If TMAccess(Shan, SBuf(0)) <> 1 Then
                cnt += 1
                ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                GoTo REDOsetup
            End If

            ' The header bytes 0x55, 0x08 and 0x00 must each come back unchanged; otherwise the
            ' whole setup restarts from the reset.
            If (TMTouchByte(Shan, &H55) <> &H55) Then
                cnt += 1
                ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                GoTo REDOsetup
            End If
            If (TMTouchByte(Shan, &H8) <> &H8) Then
                cnt += 1
                ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                GoTo REDOsetup
            End If
            If (TMTouchByte(Shan, 0) <> 0) Then
                cnt += 1
                ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                GoTo REDOsetup
            End If

            ' Each channel gets two written bytes, 0 and then REG(i). After each one, two returned
            ' bytes are discarded and the third must equal the byte just written. Any mismatch
            ' restarts setup and rewrites all four channels.
            For i = 0 To 3
                If (TMTouchByte(Shan, 0) <> 0) Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                    GoTo REDOsetup
                End If

                TMTouchByte(Shan, &HFF)
                TMTouchByte(Shan, &HFF)

                If TMTouchByte(Shan, &HFF) <> 0 Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                    GoTo REDOsetup
                End If
                If TMTouchByte(Shan, REG(i)) <> REG(i) Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                    GoTo REDOsetup
                End If

                TMTouchByte(Shan, &HFF)
                TMTouchByte(Shan, &HFF)

                If TMTouchByte(Shan, &HFF) <> REG(i) Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                    GoTo REDOsetup
                End If
            Next i
            p1.config = False
        End If
        '=== команда конвертировать
REDOconv:
        ' Conversion phase: the three bytes sent must echo. A failure retries only this phase,
        ' still adding to the shared counter.
        If cnt > ProjSett.Retry Then GoTo Fault
        lRet = TMTouchReset(Shan)
        If TMAccess(Shan, SBuf(0)) <> 1 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
            GoTo REDOconv
        End If

        If TMTouchByte(Shan, &H3C) <> &H3C Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.CONVERT, cnt)
            GoTo REDOconv
        End If
        If TMTouchByte(Shan, &HFF) <> &HFF Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.CONVERT, cnt)
            GoTo REDOconv
        End If
        If TMTouchByte(Shan, &H0) <> &H0 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.CONVERT, cnt)
            GoTo REDOconv
        End If
        '=== команда чтения состояния и отладки
        TMTouchByte(Shan, &HFF)
        ' The bytes returned here are not checked; tmpRead clocks a third one at this point.
        TMTouchByte(Shan, &HFF)
        '=== команда чтения данных
REDOdta:
        If cnt > ProjSett.Retry Then GoTo Fault
        ' ReDim without Preserve grows STATUS from 8 to 18 elements and clears it. Each pass,
        ' including a return after a failed verification, therefore refills the whole block.
        ReDim STATUS(17)
        lRet = TMTouchReset(Shan)
        If TMAccess(Shan, SBuf(0)) <> 1 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
            GoTo REDOdta
        End If
        If TMTouchByte(Shan, &HAA) <> &HAA Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
            GoTo REDOdta
        End If
        If TMTouchByte(Shan, &H0) <> &H0 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
            GoTo REDOdta
        End If
        If TMTouchByte(Shan, &H0) <> &H0 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
            GoTo REDOdta
        End If
        ' Bytes 0 to 7 hold the four channel readings, low byte first. Bytes 10 to 17 are checked
        ' against the configuration below.
        For i = 0 To 17
            STATUS(i) = TMTouchByte(Shan, &HFF)
        Next i
        '=== верификация данных
VERIREDO:
        ' The same block is read again and compared byte by byte with STATUS. A header failure
        ' retries only this second read, but a data mismatch goes back to REDOdta for a fresh
        ' first read.
        If cnt > ProjSett.Retry Then GoTo Fault
        lRet = TMTouchReset(Shan)
        If TMAccess(Shan, SBuf(0)) <> 1 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
            GoTo VERIREDO
        End If
        If TMTouchByte(Shan, &HAA) <> &HAA Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
            GoTo VERIREDO
        End If
        If TMTouchByte(Shan, &H0) <> &H0 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
            GoTo VERIREDO
        End If
        If TMTouchByte(Shan, &H0) <> &H0 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
            GoTo VERIREDO
        End If
        For i = 0 To 17
            If STATUS(i) <> TMTouchByte(Shan, &HFF) Then
                cnt += 1
                ReadAllAdd(xNode.Name, ErrorTypes.VERIFICATION, cnt)
                GoTo REDOdta
            End If
        Next i
        ' The final reset ends the exchange with the device before the values are computed.
        lRet = TMTouchReset(Shan)
        'переcчитать напряжения
        For i = 0 To 3
            ' Bytes 10, 12, 14 and 16 must be 0, and bytes 11, 13, 15 and 17 must equal REG. Any
            ' disagreement sets config so the next call rewrites the setup; this call's readings
            ' are still computed and stored.
            If STATUS(i * 2 + 10) <> 0 Then  '0 бит регистров конфигурации(С111,С113,С115,С117)

                p1.config = True
                Exit For
            End If
            If STATUS(i * 2 + 10 + 1) <> REG(i) Then   'проверка установки максимального напряжения
                p1.config = True
                Exit For
            End If
        Next i
        ' Each raw value is low + high * 256, times mV, divided by 2000 when REG is 0 or by 1000
        ' when REG is 1. Example: bytes 0x00 and 0x80 give 32768, and times mV that is 2559.95. So
        ' r0 is 1.279975 with REG 0, or 2.55995 with REG 1.
        r0 = (((STATUS(0)) + (STATUS(1) * 256)) * mV / (2000 / (REG(0) + 1)))
        r1 = (((STATUS(2)) + (STATUS(2 + 1) * 256)) * mV / (2000 / (REG(1) + 1)))
        r2 = (((STATUS(4)) + (STATUS(4 + 1) * 256)) * mV / (2000 / (REG(2) + 1)))
        r3 = (((STATUS(6)) + (STATUS(6 + 1) * 256)) * mV / (2000 / (REG(3) + 1)))
        ' Each result is calibrated linearly: with r0 = 1.28, koeficient(0) = 10 and constanta(0)
        ' = -2, result(0) is 10.8.
        p1.result(0) = r0 * p1.koeficient(0) + p1.constanta(0)
        p1.result(1) = r1 * p1.koeficient(1) + p1.constanta(1)
        p1.result(2) = r2 * p1.koeficient(2) + p1.constanta(2)
        p1.result(3) = r3 * p1.koeficient(3) + p1.constanta(3)
        '=== публикуем результат
        CurrDev.DevPropertyes = p1
        ' Writing the copy back into Tag is what makes the new results and config flag visible to
        ' later readers of the node.
        xNode.Tag = CurrDev

        Exit Function
' Reached only from a retry check once cnt exceeds ProjSett.Retry. It logs the final failure and
' overwrites all four results with -99, the same value Calculate returns on failure.
Fault:
        '=== запоминаем ошибки чтения этого устройства
        ReadAllAdd(xNode.Name, ErrorTypes.FAIL, cnt)
        '=== публикуем отказ
        p1.result(0) = -99
        p1.result(1) = -99
        p1.result(2) = -99
        p1.result(3) = -99
        '=== публикуем результат
        CurrDev.DevPropertyes = p1
        xNode.Tag = CurrDev
    End Function
    ''' <summary>
    ''' Чтение значений с АЦП ДС2450
    ''' </summary>
    ''' <param name="xNode">Узел</param>
    Private Function tmpRead(ByVal xNode As TreeNode) As Integer
        ' Runs the same setup, conversion, read, verification and scaling sequence as ReadDS2450,
        ' with the same shared retry counter and -99 fault results. The only difference in the
        ' exchange is that three unchecked bytes, not two, are clocked after the convert command.
        Dim CurrDev As TMDevice = xNode.Tag
        Dim p1 As New Dev2450
        p1 = CurrDev.DevPropertyes
        '=== код возврата 
        Dim lRet As Short
        Dim cnt As Integer = 0
        Dim STATUS(7) As Short
        Dim i As Integer
        Dim REG(3) As Byte
        For i = 0 To 3
            If p1.scale(i) = 5.1 Then
                REG(i) = 1
            Else
                REG(i) = 0
            End If
        Next i
        '=== переинициализация и выбор устройства
        lRet = TMRom(Shan, SBuf(0), CurrDev.arrROM(0))
        'показания
        Dim r0, r1, r2, r3 As Double
        Dim mV As Double = 0.07812347412109374
        If p1.config = True Then
            '=== команда настройки АЦП
REDOsetup:
            If cnt > ProjSett.Retry Then GoTo Fault
            lRet = TMTouchReset(Shan)
            If TMAccess(Shan, SBuf(0)) <> 1 Then
                cnt += 1
                ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                GoTo REDOsetup
            End If

            If (TMTouchByte(Shan, &H55) <> &H55) Then
                cnt += 1
                ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                GoTo REDOsetup
            End If
            If (TMTouchByte(Shan, &H8) <> &H8) Then
                cnt += 1
                ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                GoTo REDOsetup
            End If
            If (TMTouchByte(Shan, 0) <> 0) Then
                cnt += 1
                ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                GoTo REDOsetup
            End If

            For i = 0 To 3
                If (TMTouchByte(Shan, 0) <> 0) Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                    GoTo REDOsetup
                End If

                TMTouchByte(Shan, &HFF)
                TMTouchByte(Shan, &HFF)

                If TMTouchByte(Shan, &HFF) <> 0 Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                    GoTo REDOsetup
                End If
                If TMTouchByte(Shan, REG(i)) <> REG(i) Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                    GoTo REDOsetup
                End If

                TMTouchByte(Shan, &HFF)
                TMTouchByte(Shan, &HFF)

                If TMTouchByte(Shan, &HFF) <> REG(i) Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.WRITE, cnt)
                    GoTo REDOsetup
                End If
            Next i
            p1.config = False
        End If
        '=== команда конвертировать
REDOconv:
        If cnt > ProjSett.Retry Then GoTo Fault
        lRet = TMTouchReset(Shan)
        If TMAccess(Shan, SBuf(0)) <> 1 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
            GoTo REDOconv
        End If

        If TMTouchByte(Shan, &H3C) <> &H3C Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.CONVERT, cnt)
            GoTo REDOconv
        End If
        If TMTouchByte(Shan, &HFF) <> &HFF Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.CONVERT, cnt)
            GoTo REDOconv
        End If
        If TMTouchByte(Shan, &H0) <> &H0 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.CONVERT, cnt)
            GoTo REDOconv
        End If
        '=== команда чтения состояния и отладки
        TMTouchByte(Shan, &HFF)
        TMTouchByte(Shan, &HFF)
        ' This third unchecked byte is where the exchange differs from ReadDS2450.
        TMTouchByte(Shan, &HFF)
        '=== команда чтения данных
REDOdta:
        If cnt > ProjSett.Retry Then GoTo Fault
        ReDim STATUS(17)
        lRet = TMTouchReset(Shan)
        If TMAccess(Shan, SBuf(0)) <> 1 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
            GoTo REDOdta
        End If
        If TMTouchByte(Shan, &HAA) <> &HAA Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
            GoTo REDOdta
        End If
        If TMTouchByte(Shan, &H0) <> &H0 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
            GoTo REDOdta
        End If
        If TMTouchByte(Shan, &H0) <> &H0 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
            GoTo REDOdta
        End If
        For i = 0 To 17
            STATUS(i) = TMTouchByte(Shan, &HFF)
        Next i
        '=== верификация данных
VERIREDO:
        If cnt > ProjSett.Retry Then GoTo Fault
        lRet = TMTouchReset(Shan)
        If TMAccess(Shan, SBuf(0)) <> 1 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
            GoTo VERIREDO
        End If
        If TMTouchByte(Shan, &HAA) <> &HAA Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
            GoTo VERIREDO
        End If
        If TMTouchByte(Shan, &H0) <> &H0 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
            GoTo VERIREDO
        End If
        If TMTouchByte(Shan, &H0) <> &H0 Then
            cnt += 1
            ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
            GoTo VERIREDO
        End If
        For i = 0 To 17
            If STATUS(i) <> TMTouchByte(Shan, &HFF) Then
                cnt += 1
                ReadAllAdd(xNode.Name, ErrorTypes.VERIFICATION, cnt)
                GoTo REDOdta
            End If
        Next i
        lRet = TMTouchReset(Shan)
        'переcчитать напряжения
        For i = 0 To 3
            If STATUS(i * 2 + 10) <> 0 Then  '0 бит регистров конфигурации(С111,С113,С115,С117)

                p1.config = True
                Exit For
            End If
            If STATUS(i * 2 + 10 + 1) <> REG(i) Then   'проверка установки максимального напряжения
                p1.config = True
                Exit For
            End If
        Next i
        r0 = (((STATUS(0)) + (STATUS(1) * 256)) * mV / (2000 / (REG(0) + 1)))
        r1 = (((STATUS(2)) + (STATUS(2 + 1) * 256)) * mV / (2000 / (REG(1) + 1)))
        r2 = (((STATUS(4)) + (STATUS(4 + 1) * 256)) * mV / (2000 / (REG(2) + 1)))
        r3 = (((STATUS(6)) + (STATUS(6 + 1) * 256)) * mV / (2000 / (REG(3) + 1)))
        p1.result(0) = r0 * p1.koeficient(0) + p1.constanta(0)
        p1.result(1) = r1 * p1.koeficient(1) + p1.constanta(1)
        p1.result(2) = r2 * p1.koeficient(2) + p1.constanta(2)
        p1.result(3) = r3 * p1.koeficient(3) + p1.constanta(3)
        '=== публикуем результат
        CurrDev.DevPropertyes = p1
        xNode.Tag = CurrDev

        Exit Function
Fault:
        '=== запоминаем ошибки чтения этого устройства
        ReadAllAdd(xNode.Name, ErrorTypes.FAIL, cnt)
        '=== публикуем отказ
        p1.result(0) = -99
        p1.result(1) = -99
        p1.result(2) = -99
        p1.result(3) = -99
        '=== публикуем результат
        CurrDev.DevPropertyes = p1
        xNode.Tag = CurrDev
    End Function

    ''' <summary>
    ''' Добавляет ошибку в лог
    ''' </summary>
    ''' <param name="ROM">Имя устройства</param>
    ''' <param name="ErrCase">Тип ошибки</param>
    ''' <param name="cnt">Количество попыток</param>
    Private Sub ReadAllAdd(ByVal ROM As String, ByVal ErrCase As ErrorTypes, ByVal cnt As Integer)
        ' Each alert names the device by its node name with the ADC label in front. cnt is the
        ' running failure total at that moment, not a count for one step. Only FAIL passes True as
        ' the second AlertAdd flag and leaves out the count.
        ROM = "АЦП " & ROM
        Select Case ErrCase
            Case ErrorTypes.ACCESS
                Call AlertsMod.AlertAdd("Ошибка при выполнении команды Access устройству " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.WRITE
                Call AlertsMod.AlertAdd("Ошибка при записи регистра конфигурации устройства " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.CONVERT
                Call AlertsMod.AlertAdd("Ошибка при отправке команды конвертации " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.READ
                Call AlertsMod.AlertAdd("Ошибка при отправке команды чтения устройству " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.VERIFICATION
                Call AlertsMod.AlertAdd("Ошибка при чтении значений с устройства(верификация) " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.FAIL
                Call AlertsMod.AlertAdd("Не удалось прочесть измерения устройства " & ROM, True, False)
        End Select
    End Sub
    ''' <summary>
    ''' Failure kinds passed to ReadAllAdd: ACCESS for a failed TMAccess, WRITE for a setup echo
    ''' mismatch, and CONVERT or READ for header echo failures in those phases. VERIFICATION marks a
    ''' mismatch between the two block reads, and FAIL means the retries are used up.
    ''' </summary>
    Private Enum ErrorTypes As Integer
        ACCESS = 0
        WRITE = 1
        CONVERT = 2
        READ = 3
        VERIFICATION = 4
        FAIL = 5
    End Enum
#End Region
End Module
