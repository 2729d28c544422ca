' Reads one device, addressed by its ROM id on the 1-Wire session Shan, and stores up to six
' scaled, offset-corrected values on the device object held in a tree node's Tag. ReadDS2438 runs
' optional phases in a fixed order: VDD setup and read, VAD setup and convert, and temperature
' convert. A final recall and read of page 0 then supplies the bytes for the remaining results.
' All phases share one failure counter, so failures in an early phase leave fewer retries for
' later ones. Once that counter passes ProjSett.Retry, every result becomes -99. Each failure is
' reported through ReadAllAdd, which turns an ErrorTypes value into an alert, and the module
' fields VDDVal and VADVal keep the raw voltages for the range-check alert.
Option Compare Text

Module ds2438mod
    ''' <summary>
    ''' Raw voltages kept between calls and used only by the VAD_VDD alert text. VDDVal is set in
    ''' the VDD phase and VADVal in the final read, before any offset is added.
    ''' </summary>
    Private VDDVal As Double, VADVal As Double
    ''' <summary>
    ''' Flags on the device's Dev2438 (mVDD, mVAD, mTmp, mVsens, mHIH, mUser) decide which results
    ''' are computed, and a disabled result gets -99. Results go into result indexes 0 to 5 in the
    ''' order temperature, VAD, VDD, Vsens, HIH and User. The node's Tag is updated on both the
    ''' success path and the cFail path.
    ''' </summary>
    Friend Function ReadDS2438(ByVal xNode As TreeNode) As Integer
        Dim xDev As TMDevice = CType(xNode.Tag, TMDevice)
        ' tmpDev is where results are written; it is assigned back to xDev and the node before
        ' either exit.
        Dim tmpDev As Dev2438 = xDev.DevPropertyes
        Dim i As Integer
        ' Cycles is 0, so every For i = 0 To Cycles loop sends its command sequence exactly once
        ' per pass.
        Dim Cycles As Integer = 0
        ' -99 marks a value that was not measured. The HIH guard and the User check depend on VAD
        ' and Val still being -99 when their phases are disabled.
        Dim Val As Double = -99, VAD As Double = -99, Vsens As Double = -99, tmpVal As Double = -99, HIHres As Double = -99, User As Double = -99
        ' cnt is never reset between phases, and each ReadAllAdd report passes the running total
        ' rather than a per-step count.
        Dim cnt As Integer = 0
        Dim rcode As Short
        Dim Crc8 As Short, crcByte As Short
        ' Receives the eight page bytes of the last read. Indexes 1 to 6 hold the raw words
        ' decoded below.
        Dim Buf(7) As Short
        ' Loads this device's ROM id into SBuf so that each later tmAccess on Shan addresses this
        ' device. tmAccess returning 1 is treated as success throughout.
        rcode = tmRom(Shan, SBuf(0), xDev.arrROM(0))
        ' VDD phase: writes config value &H8 to page 0, reads it back to confirm it, sends &H48,
        ' then converts, recalls and reads the page to obtain the supply voltage.
        If tmpDev.mVDD Then
ReadVDD:
            ' Any failure increments cnt and the loop starts over from a reset. It ends only
            ' through Exit While once a VDD at or below 11 is read, or when cnt passes
            ' ProjSett.Retry.
            While cnt <= ProjSett.Retry
                rcode = tmTouchReset(Shan)
                If tmAccess(Shan, SBuf(0)) <> 1 Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                Else
                    ' tmTouchByte returns the byte seen on the line, so comparing it with the byte
                    ' sent confirms each write. The bytes &H4E, page 0 and &H8 make up the
                    ' register setup.
                    If tmTouchByte(Shan, &H4E) <> &H4E Then
                        cnt += 1
                        ReadAllAdd(xNode.Name, ErrorTypes.VDD_REGISTER_SET, cnt)
                    Else
                        If tmTouchByte(Shan, 0) <> 0 Then
                            cnt += 1
                            ReadAllAdd(xNode.Name, ErrorTypes.VDD_REGISTER_SET, cnt)
                        Else
                            If tmTouchByte(Shan, &H8) <> &H8 Then
                                cnt += 1
                                ReadAllAdd(xNode.Name, ErrorTypes.VDD_REGISTER_SET, cnt)
                            Else
                                ' A fresh reset and access, then &HBE with page 0, reads the page
                                ' back. The first byte returned for &HFF must equal the &H8 just
                                ' written, or the setup counts as failed and the whole sequence
                                ' restarts.
                                rcode = tmTouchReset(Shan)
                                If tmAccess(Shan, SBuf(0)) <> &H1 Then
                                    cnt += 1
                                    ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                                Else
                                    If tmTouchByte(Shan, &HBE) <> &HBE Then
                                        cnt += 1
                                        ReadAllAdd(xNode.Name, ErrorTypes.VDD_REGISTER_SET, cnt)
                                    Else
                                        If tmTouchByte(Shan, &H0) <> &H0 Then
                                            cnt += 1
                                            ReadAllAdd(xNode.Name, ErrorTypes.VDD_REGISTER_SET, cnt)
                                        Else
                                            If tmTouchByte(Shan, &HFF) <> &H8 Then
                                                cnt += 1
                                                ReadAllAdd(xNode.Name, ErrorTypes.VDD_REGISTER_SET, cnt)
                                            Else
cVDDReload:
                                                ' A failure in this block jumps to ReadVDD, which
                                                ' repeats the register setup from the start rather
                                                ' than only this command.
                                                For i = 0 To Cycles
                                                    rcode = tmTouchReset(Shan)
                                                    If tmAccess(Shan, SBuf(0)) <> 1 Then
                                                        cnt += 1
                                                        ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                                                        GoTo ReadVDD
                                                    End If
                                                    If (tmTouchByte(Shan, &H48)) <> &H48 Then
                                                        cnt += 1
                                                        ReadAllAdd(xNode.Name, ErrorTypes.VDD_REGISTER_SET, cnt)
                                                        GoTo ReadVDD
                                                    End If
                                                    If (tmTouchByte(Shan, &H0)) <> &H0 Then
                                                        cnt += 1
                                                        ReadAllAdd(xNode.Name, ErrorTypes.VDD_REGISTER_SET, cnt)
                                                        GoTo ReadVDD
                                                    End If
                                                Next
' Sends &HB4, which ReadAllAdd reports as Convert Volt. A failure jumps back to WaitRDY, whose
' While condition stops retrying once the budget is spent, and the check after the loop then goes
' to cFail.
WaitRDY:
                                                While cnt <= ProjSett.Retry
                                                    For i = 0 To Cycles
                                                        rcode = tmTouchReset(Shan)
                                                        If tmAccess(Shan, SBuf(0)) <> 1 Then
                                                            cnt += 1
                                                            ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                                                            GoTo WaitRDY
                                                        End If
                                                        If (tmTouchByte(Shan, &HB4)) <> &HB4 Then
                                                            cnt += 1
                                                            ReadAllAdd(xNode.Name, ErrorTypes.VDD_CONVERT, cnt)
                                                            GoTo WaitRDY
                                                        End If
                                                    Next
                                                    Exit While
                                                End While
                                                If cnt > ProjSett.Retry Then GoTo cFail
' Recall (&HB8 with page 0) must succeed before the page is read. A failure retries only the
' recall, not the setup or the convert.
WaitRDY2:
                                                While cnt <= ProjSett.Retry
                                                    For i = 0 To Cycles
                                                        rcode = tmTouchReset(Shan)
                                                        If tmAccess(Shan, SBuf(0)) <> 1 Then
                                                            cnt += 1
                                                            ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                                                            GoTo WaitRDY2
                                                        End If
                                                        If (tmTouchByte(Shan, &HB8)) <> &HB8 Then
                                                            cnt += 1
                                                            ReadAllAdd(xNode.Name, ErrorTypes.VDD_RECALL, cnt)
                                                            GoTo WaitRDY2
                                                        End If
                                                        If (tmTouchByte(Shan, &H0)) <> &H0 Then
                                                            cnt += 1
                                                            ReadAllAdd(xNode.Name, ErrorTypes.VDD_RECALL, cnt)
                                                            GoTo WaitRDY2
                                                        End If
                                                    Next
                                                    Exit While
                                                End While
                                                If cnt > ProjSett.Retry Then GoTo cFail
' Reads eight data bytes by sending &HFF, then reads the CRC byte. A bad command echo or a CRC
' mismatch repeats only this read.
ReadVDD1:
                                                While cnt <= ProjSett.Retry
                                                    rcode = tmTouchReset(Shan)
                                                    If tmAccess(Shan, SBuf(0)) <> 1 Then
                                                        cnt += 1
                                                        ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                                                    Else
                                                        If (tmTouchByte(Shan, &HBE)) <> &HBE Then
                                                            cnt += 1
                                                            ReadAllAdd(xNode.Name, ErrorTypes.VDD_READ, cnt)
                                                        Else
                                                            If (tmTouchByte(Shan, 0)) <> &H0 Then
                                                                cnt += 1
                                                                ReadAllAdd(xNode.Name, ErrorTypes.VDD_READ, cnt)
                                                            Else
                                                                ReDim Buf(7)
                                                                Crc8 = 0
                                                                crcByte = 0
                                                                ' Each byte is folded into the running CRC8. A value
                                                                ' outside 0 to 255 from tmTouchByte stops collecting
                                                                ' early, and the CRC check below then decides
                                                                ' whether to retry.
                                                                For i = 0 To 7
                                                                    Buf(i) = tmTouchByte(Shan, &HFF)
                                                                    If Buf(i) > 255 Or Buf(i) < 0 Then Exit For
                                                                    Crc8 = tmCRC(1, CByte(Buf(i)), Crc8, 0)
                                                                Next i
                                                                crcByte = tmTouchByte(Shan, &HFF)
                                                                If crcByte > 255 Or crcByte < 0 Then
                                                                    cnt += 1
                                                                    ReadAllAdd(xNode.Name, ErrorTypes.VDD_CRC, cnt)
                                                                Else
                                                                    ' Folding the received CRC byte into the running CRC
                                                                    ' gives zero when the data and CRC agree. Only then
                                                                    ' does the loop exit with Buf holding the page.
                                                                    If tmCRC(1, CByte(crcByte), Crc8, 0) <> 0 Then
                                                                        cnt += 1
                                                                        ReadAllAdd(xNode.Name, ErrorTypes.VDD_CRC, cnt)
                                                                    Else
                                                                        Exit While
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End While
                                                If cnt > ProjSett.Retry Then GoTo cFail
                                                ' The voltage comes from bytes 4 (high) and 3 (low)
                                                ' in hundredths of a volt. For example, Buf(4)=1 and
                                                ' Buf(3)=244 give 500/100 = 5.00. Val keeps this
                                                ' reading for the VDD result and the HIH
                                                ' calculation.
                                                Val = (Buf(4) * 256 + Buf(3)) / 100
                                                VDDVal = Val
                                                ' A reading above 11 is treated as implausible: it
                                                ' is counted and logged, and the outer ReadVDD loop
                                                ' repeats the entire VDD sequence. A reading at or
                                                ' below 11 ends the VDD phase.
                                                If Val > 11 Then
                                                    cnt += 1
                                                    ReadAllAdd(xNode.Name, ErrorTypes.VAD_VDD, cnt)
                                                Else
                                                    Exit While
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End While
            ' Reached when the outer VDD loop ran out of retries without an acceptable reading.
            If cnt > ProjSett.Retry Then GoTo cFail
        End If
        ' VAD phase: the same write, verify and &H48 setup as the VDD phase, but with config value
        ' 7. No page read happens here; the VAD bytes come from the final shared read. The VDD
        ' phase has already read its value before this phase overwrites the config byte.
        If tmpDev.mVAD Then
cVADReload:
            While cnt <= ProjSett.Retry
                rcode = tmTouchReset(Shan)
                If tmAccess(Shan, SBuf(0)) <> 1 Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                Else
                    If tmTouchByte(Shan, &H4E) <> &H4E Then
                        cnt += 1
                        ReadAllAdd(xNode.Name, ErrorTypes.VAD_REGISTER_SET, cnt)
                    Else
                        If tmTouchByte(Shan, 0) <> 0 Then
                            cnt += 1
                            ReadAllAdd(xNode.Name, ErrorTypes.VAD_REGISTER_SET, cnt)
                        Else
                            If tmTouchByte(Shan, 7) <> 7 Then
                                cnt += 1
                                ReadAllAdd(xNode.Name, ErrorTypes.VAD_REGISTER_SET, cnt)
                            Else
                                rcode = tmTouchReset(Shan)
                                If tmAccess(Shan, SBuf(0)) <> 1 Then
                                    cnt += 1
                                    ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                                Else
                                    If tmTouchByte(Shan, &HBE) <> &HBE Then
                                        cnt += 1
                                        ReadAllAdd(xNode.Name, ErrorTypes.VAD_REGISTER_SET, cnt)
                                    Else
                                        If tmTouchByte(Shan, &H0) <> &H0 Then
                                            cnt += 1
                                            ReadAllAdd(xNode.Name, ErrorTypes.VAD_REGISTER_SET, cnt)
                                        Else
                                            ' The read-back must return 7, the value written just
                                            ' above.
                                            If tmTouchByte(Shan, &HFF) <> &H7 Then
                                                cnt += 1
                                                ReadAllAdd(xNode.Name, ErrorTypes.VAD_REGISTER_SET, cnt)
                                            Else
                                                ' A failure here returns to cVADReload, so the
                                                ' register setup is redone as well.
                                                For i = 0 To Cycles
                                                    rcode = tmTouchReset(Shan)
                                                    If tmAccess(Shan, SBuf(0)) <> 1 Then
                                                        cnt += 1
                                                        ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                                                        GoTo cVADReload
                                                    End If
                                                    If (tmTouchByte(Shan, &H48)) <> &H48 Then
                                                        cnt += 1
                                                        ReadAllAdd(xNode.Name, ErrorTypes.VAD_REGISTER_SET, cnt)
                                                        GoTo cVADReload
                                                    End If
                                                    If (tmTouchByte(Shan, &H0)) <> &H0 Then
                                                        cnt += 1
                                                        ReadAllAdd(xNode.Name, ErrorTypes.VAD_REGISTER_SET, cnt)
                                                        GoTo cVADReload
                                                    End If
                                                Next
                                                Exit While
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End While
            If cnt > ProjSett.Retry Then GoTo cFail
' Convert Volt is sent once per cycle. A failure restarts only this convert through WaitVADRDY.
WaitVADRDY:
            While cnt <= ProjSett.Retry
                For i = 0 To Cycles
                    rcode = tmTouchReset(Shan)
                    If tmAccess(Shan, SBuf(0)) <> 1 Then
                        cnt += 1
                        ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                        GoTo WaitVADRDY
                    ElseIf (tmTouchByte(Shan, &HB4)) <> &HB4 Then
                        cnt += 1
                        ReadAllAdd(xNode.Name, ErrorTypes.VAD_CONVERT, cnt)
                        GoTo WaitVADRDY
                    End If
                Next
                Exit While
            End While
            If cnt > ProjSett.Retry Then GoTo cFail
        End If
        ' Temperature phase: sends &H44, which ReadAllAdd reports as Convert Temperature. The
        ' result is collected by the shared read below.
        If tmpDev.mTmp Then
cTmpConvert:
            While cnt <= ProjSett.Retry
                For i = 0 To Cycles
                    rcode = tmTouchReset(Shan)
                    If tmAccess(Shan, SBuf(0)) <> 1 Then
                        cnt += 1
                        ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                        GoTo cTmpConvert
                    ElseIf (tmTouchByte(Shan, &H44)) <> &H44 Then
                        cnt += 1
                        ReadAllAdd(xNode.Name, ErrorTypes.TEMP_CONVERT, cnt)
                        GoTo cTmpConvert
                    End If
                Next
                Exit While
            End While
            If cnt > ProjSett.Retry Then GoTo cFail
        End If
' This recall and read run whatever the flags are. If a recall failure jumps to cReCall after the
' budget is spent, the While is skipped and control falls through to cFail.
cReCall:
        While cnt <= ProjSett.Retry
            For i = 0 To Cycles
                rcode = tmTouchReset(Shan)
                If tmAccess(Shan, SBuf(0)) <> 1 Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                    GoTo cReCall
                ElseIf tmTouchByte(Shan, &HB8) <> &HB8 Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.RECALL, cnt)
                    GoTo cReCall
                ElseIf (tmTouchByte(Shan, &H0)) <> &H0 Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.RECALL, cnt)
                    GoTo cReCall
                End If
            Next
            ' Uses the same page read and CRC check as the VDD phase. All results except VDD are
            ' decoded from the Buf this loop fills.
            While cnt <= ProjSett.Retry
                rcode = tmTouchReset(Shan)
                If tmAccess(Shan, SBuf(0)) <> 1 Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.ACCESS, cnt)
                ElseIf tmTouchByte(Shan, &HBE) <> &HBE Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
                ElseIf (tmTouchByte(Shan, &H0)) <> &H0 Then
                    cnt += 1
                    ReadAllAdd(xNode.Name, ErrorTypes.READ, cnt)
                Else
                    ReDim Buf(7)
                    Crc8 = 0
                    crcByte = 0
                    For i = 0 To 7
                        Buf(i) = tmTouchByte(Shan, &HFF)
                        If Buf(i) > 255 Or Buf(i) < 0 Then
                            Exit For
                        End If
                        Crc8 = tmCRC(1, CByte(Buf(i)), Crc8, 0)
                    Next i
                    crcByte = tmTouchByte(Shan, &HFF)
                    If crcByte > 255 Or crcByte < 0 Then
                        cnt += 1
                        ReadAllAdd(xNode.Name, ErrorTypes.CRC, cnt)
                    Else
                        If tmCRC(1, CByte(crcByte), Crc8, 0) <> 0 Then
                            cnt += 1
                            ReadAllAdd(xNode.Name, ErrorTypes.CRC, cnt)
                        Else
                            Exit While
                        End If
                    End If
                End If
            End While
            If cnt > ProjSett.Retry Then GoTo cFail
            If tmpDev.mTmp Then
                ' The temperature word is bytes 2 (high) and 1 (low) at 1/256 degree per count,
                ' and words above 32768 count as negative. For example, 25 and 128 give 6528/256 =
                ' 25.5. A word of 59136 gives (65536-59136)*0.00390625*-1 = -25.
                tmpVal = Buf(2) * 256 + Buf(1)
                If tmpVal <= 32768 Then tmpVal /= 256 Else tmpVal = (65536 - tmpVal) * 0.00390625 * -1
                ' convert(0) is an additive calibration offset. Indexes 1 to 4 of convert are
                ' applied the same way to the other results.
                tmpVal += tmpDev.convert(0)
                tmpDev.result(0) = tmpVal
            Else
                tmpDev.result(0) = -99
            End If
            If tmpDev.mVAD Then
                ' VAD uses bytes 4 and 3 in hundredths of a volt, like VDD. VADVal records it
                ' before the offset is added.
                VAD = CDbl(Buf(4) * 256 + Buf(3)) / 100
                VADVal = VAD
                VAD = VAD + tmpDev.convert(1)
                tmpDev.result(1) = VAD
            Else
                tmpDev.result(1) = -99
            End If
            If tmpDev.mVDD Then
                ' Val is the reading taken in the VDD phase, not a value from this Buf. Only its
                ' offset is added here.
                Val = Val + tmpDev.convert(2)
                tmpDev.result(2) = Val
            Else
                tmpDev.result(2) = -99
            End If
            If tmpDev.mVsens Then
                Vsens = Buf(6) * 256 + Buf(5)
                ' Vsens uses bytes 6 (high) and 5 (low). Positive counts scale by 0.2441, and
                ' words from 32768 up are mirrored and scaled by 0.2442. For example, 100 gives
                ' 24.41 and 65436 gives -24.42.
                If Vsens < 32768.0# Then Vsens *= 0.2441 Else Vsens = (65536.0# - Vsens) * 0.2442 * -1
                Vsens = Vsens + tmpDev.convert(3)
                tmpDev.result(3) = Vsens
            Else
                tmpDev.result(3) = -99
            End If
            If tmpDev.mHIH Then
                ' The guard needs VDD and VAD measured and positive and a temperature above -55,
                ' so a disabled VDD, VAD or temperature phase leaves -99 here. The inputs already
                ' include their offsets. For example, VAD 2.5, Val 5 and tmpVal 25 give
                ' (0.5-0.16)/0.0062 ≈ 54.84, divided by 1.0546-0.054 = 1.0006, which is ≈ 54.81.
                ' convert(4) is added in both branches.
                If Val > 0 And tmpVal > -55 And VAD > 0 Then
                    HIHres = (VAD / Val - 0.16) / 0.0062
                    HIHres /= 1.0546 - 0.00216 * tmpVal
                Else
                    HIHres = -99
                End If
                HIHres = HIHres + tmpDev.convert(4)
                tmpDev.result(4) = HIHres
            Else
                tmpDev.result(4) = -99
            End If
            If tmpDev.mUser Then
                ' User is a linear scaling of the offset-corrected VAD with Koefficient and
                ' Constanta. It stays -99 when VAD was not measured.
                If VAD <> -99 Then User = VAD * tmpDev.Koefficient + tmpDev.Constanta Else User = -99
                tmpDev.result(5) = User
            Else
                tmpDev.result(5) = -99
            End If
            ' Assigning back keeps the results on the node even if Dev2438 and TMDevice are value
            ' types.
            xDev.DevPropertyes = tmpDev
            xNode.Tag = xDev
            ' A final reset ends the exchange. Exit Function leaves the outer While, so the cFail
            ' code below runs only on failure.
            rcode = tmTouchReset(Shan)
            Exit Function
        End While
' Reached by GoTo or by falling out of the cReCall While. It sets every result slot to -99, even
' for phases that succeeded, stores them on the node and raises the FAIL alert with the final
' count.
cFail:
        For i = 0 To tmpDev.result.GetUpperBound(0)
            tmpDev.result(i) = -99
        Next
        xDev.DevPropertyes = tmpDev
        xNode.Tag = xDev
        ReadAllAdd(xNode.Name, ErrorTypes.FAIL, cnt)
        rcode = tmTouchReset(Shan)
    End Function
    ''' <summary>
    ''' Builds a message naming the failed step, the node name prefixed with a label and the running
    ''' failure count, then passes it to AlertAdd. Only FAIL passes True as AlertAdd's second
    ''' argument. VAD_VDD shows VDDVal and VADVal instead of the count, and VADVal then holds the
    ''' value from an earlier call, or 0 before any.
    ''' </summary>
    Private Sub ReadAllAdd(ByVal ROM As String, ByVal ErrCase As ErrorTypes, ByVal cnt As Integer)
        ROM = "Монитор " & ROM
        Select Case ErrCase
            Case ErrorTypes.VDD_REGISTER_SET
                AlertAdd("Ошибка при настройке регистра устройства на чтение VDD " & ROM & " " & cnt.ToString() & "раз", False, False)
            Case ErrorTypes.VAD_REGISTER_SET
                AlertAdd("Ошибка при настройке регистра устройства на чтение VAD " & ROM & " " & cnt.ToString() & "раз", False, False)
            Case ErrorTypes.VDD_CONVERT
                AlertAdd("Ошибка при отправке команды Convert Volt при чтении VDD " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.VDD_RECALL
                AlertAdd("Ошибка при отправке команды Recall при чтении VDD " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.VDD_READ
                AlertAdd("Ошибка при отправке команды Read при чтении VDD " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.VDD_CRC
                AlertAdd("CRC Ошибка при при чтении VDD " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.VAD_CONVERT
                AlertAdd("Ошибка при отправке команды Convert Volt при чтении VAD " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.TEMP_CONVERT
                AlertAdd("Ошибка при отправке команды Convert Temperature " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.RECALL
                AlertAdd("Ошибка при отправке команды Recall " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.READ
                AlertAdd("Ошибка при отправке команды Read " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.CRC
                AlertAdd("CRC Ошибка " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.FAIL
                AlertAdd("Не удалось прочесть значения с устройства " & ROM & " " & cnt.ToString & "раз", True, False)
            Case ErrorTypes.ACCESS
                AlertAdd("Ошибка при выполнении команды Access устройству " & ROM & " " & cnt.ToString & "раз", False, False)
            Case ErrorTypes.VAD_VDD
                AlertAdd("Логическая ошибка VDD или VAD > 10   " & ROM & "   ConfVDD=" & VDDVal.ToString & "   ConfVAD=" & VADVal.ToString, False, False)
        End Select
    End Sub
    ''' <summary>
    ''' Each member selects exactly one case in ReadAllAdd. A new member without a matching case
    ''' would raise no alert.
    ''' </summary>
    Private Enum ErrorTypes
        VDD_REGISTER_SET
        VDD_CONVERT
        VDD_RECALL
        VDD_READ
        VDD_CRC
        VAD_REGISTER_SET
        VAD_CONVERT
        TEMP_CONVERT
        RECALL
        READ
        CRC
        FAIL
        ACCESS
        VAD_VDD
    End Enum
End Module
