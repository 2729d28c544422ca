Option Compare Text

Module PsihMod

    ''' <summary>
    ''' DmaxCount evaluates a quartic in t/10. For example, t = 20 gives x = 2 and 3.78 + 5.2233 +
    ''' 4.6967 + 0.0267 + 0.9733 = 14.70.
    ''' </summary>
    Private Const K0 As Double = 3.78
    Private Const K4 As Double = 0.06083333333333333
    Private Const K3 As Double = 3.333333333333336E-03
    Private Const K2 As Double = 1.1741666666666668
    Private Const K1 As Double = 2.6116666666666664 'расчитанные коэфициенты в полиноме Тетенса
    Public Sub CountPsih()
        If varFrmTopTree.trvTop.Nodes.Count <= 0 Then Exit Sub
        PsihListing(varFrmTopTree.trvTop.Nodes.Item(0))
    End Sub

    Private Function PsihListing(ByVal xNode As TreeNode) As Integer
        Dim xDev As TMDevice = xNode.Tag

        ' Type 7 nodes are psychrometers. A disabled one keeps its previous results. TempHIH 0
        ' uses a pair of thermometers and 1 uses a single combined sensor. Any other value
        ' computes nothing.
        If xDev.enabled AndAlso xDev.devType = 7 Then  'расчет проводится только в том случае если устройство в принципе активно
            Dim Psih As DevPsiho = CType(xDev.DevPropertyes, DevPsiho)

            If Psih.TempHIH = 0 Then TmpPairCount(xNode)
            If Psih.TempHIH = 1 Then HIHCount(xNode)
        End If


        For Each subNode As TreeNode In xNode.Nodes
            PsihListing(subNode)
        Next

        Return Nothing
    End Function

    Private Function HIHCount(ByVal xNode As TreeNode) As Integer 'расчет для HIH& Aсих& Ur300
        Dim xDev As TMDevice = xNode.Tag
        Dim subDev As DevPsiho = CType(xDev.DevPropertyes, DevPsiho)
        If subDev.HIHName = "" Then PsihAllAdd(xNode.Name, ErrTypes.UNDEF_CONTR_DEV) : GoTo psihHIHexit

        Dim Ts As Double
        Dim fi As Double
        Dim rosa As Double, Pa As Double, Dmax As Double
        Dim SourseNode As TreeNode = nodeSearch(varFrmTopTree.trvTop.Nodes.Item(0), subDev.HIHName)
        If SourseNode Is Nothing Then PsihAllAdd(xNode.Name, ErrTypes.FNDNODE_IS_NOTHING) : GoTo psihHIHexit
        'Если контрол отключен
        If CType(SourseNode.Tag, TMDevice).enabled = False Then PsihAllAdd(xNode.Name, ErrTypes.FNDNODE_DISABLED) : GoTo psihHIHexit
        'Если контрол OffLine
        If CType(SourseNode.Tag, TMDevice).online = False Then PsihAllAdd(xNode.Name, ErrTypes.FNDNODE_OFFLINE) : GoTo psihHIHexit

        ' Channel 0 of the source is used as dry temperature and channel 4 as relative humidity in
        ' percent.
        Ts = lstFill(subDev.HIHName, 0, "")
        fi = lstFill(subDev.HIHName, 4, "")
        If Ts = -99 Or fi = -99 Then PsihAllAdd(xNode.Name, ErrTypes.VALUE_ERROR) : GoTo psihHIHexit

        Dmax = DmaxCount(Ts)
        ' For example, Ts 20 and fi 50 give Pa = 14.70 * 50 / 100 = 7.35, and Ie = 20 + 2482 *
        ' 7.35 / 1000 = 38.24.
        Pa = Dmax * fi / 100
        Dim Ie As Double = Ts + (2442 + 2 * Ts) * Pa / 1000

        Dim Tm As Double = TmCalculate(Ts, fi, Ie)
        Rosa = RosaCalculate(Pa, Ts, fi)

        ' The result layout is 0 Ts, 1 Tm, 2 fi, 3 Dmax, 4 Pa, 5 Ie, 6 Rosa, so result needs at
        ' least seven entries.
        subDev.result(0) = Ts
        subDev.result(1) = Tm
        subDev.result(2) = fi
        subDev.result(3) = Dmax
        subDev.result(4) = Pa
        subDev.result(5) = Ie
        subDev.result(6) = Rosa

        xDev.DevPropertyes = subDev
        xNode.Tag = xDev
        Exit Function
psihHIHexit:
        ' Any failure marks every result slot as -99.
        For i As Integer = 0 To subDev.result.GetUpperBound(0)
            subDev.result(i) = -99
        Next
        xDev.DevPropertyes = subDev
        xNode.Tag = xDev
    End Function

    Private Function TmpPairCount(ByVal xNode As TreeNode) As Integer 'расчет для aM2
        Dim xDev As TMDevice = xNode.Tag
        Dim psih As DevPsiho = xDev.DevPropertyes
        If psih.TMName = "" Or psih.TSName = "" Then PsihAllAdd(xNode.Name, ErrTypes.UNDEF_CONTR_DEV) : GoTo psihexit
        Dim Ts As Double
        Dim Tm As Double
        Dim fi As Double, Ie As Double
        Dim D1 As Double, D2 As Double
        Dim Pa As Double, Rosa As Double
        Dim SourseNode1 As TreeNode = nodeSearch(varFrmTopTree.trvTop.Nodes.Item(0), psih.TSName)
        Dim SourseNode2 As TreeNode = nodeSearch(varFrmTopTree.trvTop.Nodes.Item(0), psih.TMName)
        If SourseNode1 Is Nothing Or SourseNode2 Is Nothing Then PsihAllAdd(xNode.Name, ErrTypes.FNDNODE_IS_NOTHING) : GoTo psihexit
        'Если контрол отключен
        If CType(SourseNode1.Tag, TMDevice).enabled = False Or CType(SourseNode2.Tag, TMDevice).enabled = False Then PsihAllAdd(xNode.Name, ErrTypes.FNDNODE_DISABLED) : GoTo psihexit
        'Если контрол OffLine
        If CType(SourseNode1.Tag, TMDevice).online = False Or CType(SourseNode2.Tag, TMDevice).online = False Then PsihAllAdd(xNode.Name, ErrTypes.FNDNODE_OFFLINE) : GoTo psihexit

        Ts = lstFill(psih.TSName, 0, "")
        Tm = lstFill(psih.TMName, 0, "")
        If Ts = -99 Or Tm = -99 Then PsihAllAdd(xNode.Name, ErrTypes.VALUE_ERROR) : GoTo psihexit

        D1 = DmaxCount(Ts)
        D2 = DmaxCount(Tm)
        Ie = Tm + (2442 + 2 * Tm) * D2 / 1000

        Pa = (Ie - Ts) * 1000 / ((2442 + 2 * Ts))
        fi = Pa / D1 * 100
        Rosa = RosaCalculate(Pa, Ts, fi)

        psih.result(0) = Ts
        psih.result(1) = Tm
        psih.result(2) = fi
        psih.result(3) = D1
        psih.result(4) = Pa
        psih.result(5) = Ie
        psih.result(6) = Rosa

        xDev.DevPropertyes = psih
        xNode.Tag = xDev
        Exit Function
psihexit:
        For i As Integer = 0 To psih.result.GetUpperBound(0)
            psih.result(i) = -99
        Next


    End Function

    Private Sub PsihAllAdd(ByVal ROM As String, ByVal ErrCase As ErrTypes)
        ROM = "Психрометр " & ROM
        Select Case ErrCase
            Case ErrTypes.FNDNODE_DISABLED
                AlertAdd("Устройство привязки выключенно " & ROM)
            Case ErrTypes.FNDNODE_IS_NOTHING
                AlertAdd("Устройство привязки ненайденно в сети " & ROM)
            Case ErrTypes.FNDNODE_OFFLINE
                AlertAdd("Устройство привязки OffLine " & ROM)
            Case ErrTypes.UNDEF_CONTR_DEV
                AlertAdd("Устройство привязки не определенно " & ROM)
            Case ErrTypes.VALUE_ERROR
                AlertAdd("Устройство привязки содержит ошибочное значение -99 " & ROM)
        End Select

    End Sub

    ''' <summary>
    ''' This searches downward from t for the temperature where DmaxCount drops to Dv. The step
    ''' starts at 1 and shrinks tenfold each round until two successive brackets differ by at most
    ''' 0.001. It returns t unchanged at fi of 100 or more, or when Dmax(t) is already below Dv.
    ''' Below its lowest point, near -10, DmaxCount rises again: a Dv under that gives the lowest point.
    ''' </summary>
    Private Function RosaCalculate(ByVal Dv As Double, ByVal t As Double, ByVal fi As Double) As Double
        If fi >= 100 Then Return t
        Dim Tz As Double = 1.0E-3
        Dim Tc As Double, a As Double, n As Integer
        Dim Er As Double = 1
        Dim b As Double
        Tc = DmaxCount(t)
        If Tc < Dv Then
            Return t
        Else
            b = t
            ' a starts above b only so the outer loop runs at least once.
            a = t + 2.3483333333333336
            n = 0
            ' Math.Pow(Math.Pow(x, 2), 0.5) is |x|.
            While Math.Pow(Math.Pow(a - b, 2), 0.5) > Tz
                a = b
                t = b
                Tc = DmaxCount(t)
                While Tc > Dv
                    ' b keeps the last probe that was still above the target, and the next finer
                    ' round restarts from it.
                    b = t
                    t = t - Er
                    Tc = DmaxCount(t)
                    ' Once the probe is past the curve's lowest point, no lower probe can reach Dv,
                    ' so the last probe, at the lowest point, is returned.
                    If Tc >= DmaxCount(b) Then Return b
                End While
                Er = Er / 10
                n = n + 1
                ' After 100 rounds an alert is raised and the current probe is returned.
                If n > 100 Then AlertAdd("ПОДВИСЛА ИТЕРАЦИЯ ТОЧКИ РОСЫ... РАЗРАБОТЧИК ПРИНОСИТ ИЗВИНЕНИЯ ЗА ГЛЮК") : Return t
            End While
            Return t

        End If
    End Function

    ''' <summary>
    ''' This is the same refinement scheme, but the target Pam is recomputed from Ie at each probe.
    ''' As in the dew-point search, once the gap to the target stops closing the closest probe is returned.
    ''' </summary>
    Private Function TmCalculate(ByVal t As Double, ByVal fi As Double, ByVal Ie As Double) As Double
        If fi >= 100 Then Return t
        Dim Tz As Double = 1.0E-3
        Dim Tc As Double, Pam As Double, a As Double, n As Integer
        Dim Er As Double = 1
        Dim b As Double
        Tc = DmaxCount(t)
        Pam = (Ie - t) * 1000 / ((2442 + 2 * t))
        If Tc <= Pam Then
            Return t
        Else
            b = t
            a = t + 2.3483333333333336
            n = 0
            While Math.Pow(Math.Pow(a - b, 2), 0.5) > Tz
                a = b
                t = b
                Tc = DmaxCount(t)
                Pam = (Ie - t) * 1000 / ((2442 + 2 * t))
                While Tc > Pam
                    b = t
                    Dim gap As Double = Tc - Pam
                    t = t - Er
                    Tc = DmaxCount(t)
                    Pam = (Ie - t) * 1000 / ((2442 + 2 * t))
                    ' Below the curve's lowest point the gap can widen again and no lower probe closes it.
                    If Tc - Pam >= gap Then Return b
                End While
                Er = Er / 10
                n = n + 1
                If n > 100 Then AlertAdd("ПОДВИСЛА ИТЕРАЦИЯ МОКРОГО ТЕРМОМЕТРА") : Return t
            End While
            Return t

        End If
    End Function

    Private Function DmaxCount(ByVal t As Double) As Double
        Return K0 + K1 * (t / 10) + K2 * _
        (t / 10) ^ 2 + K3 * (t / 10) ^ 3 + K4 * (t / 10) ^ 4
    End Function

    ''' <summary>
    ''' This is private and kept separate from the enum of the same name in IntegralMod.
    ''' </summary>
    Private Enum ErrTypes
        FNDNODE_IS_NOTHING  'не найдена нода
        FNDNODE_OFFLINE     'найдена нода в оффлайн
        FNDNODE_DISABLED    'найдена нода в дисаблед
        VALUE_ERROR         'в контр устр найдена фигня
        UNDEF_CONTR_DEV
    End Enum
End Module
