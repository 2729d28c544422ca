' Walks the device tree from the first root of trvTop and, for each devType 10 node, predicts its
' source device's value countTime seconds ahead. The prediction is the average of linear
' extrapolations from a time-stamped history, and that history is pruned to integrationTime
' seconds. When the source cannot be found, is disabled or offline, or reads -99, an alert is
' raised through AlertAdd and result(0) is set to -99. The updated DevIntegral is stored back into
' the node's Tag.
Option Compare Text

Module IntegralMod
    Public Sub CountIntegral()
        If varFrmTopTree.trvTop.Nodes.Count <= 0 Then Exit Sub
        IntegralListing(varFrmTopTree.trvTop.Nodes.Item(0))
    End Sub

    Private Function IntegralListing(ByVal xNode As TreeNode) As Integer
        Dim xDev As TMDevice = xNode.Tag

        ' Every node is visited depth-first, and every Tag must hold a TMDevice.
        If xDev.devType = 10 Then IntCalculate(xNode)
        For Each subNode As TreeNode In xNode.Nodes
            IntegralListing(subNode)
        Next
        Return Nothing
    End Function

    Private Function IntCalculate(ByVal xNode As TreeNode) As Integer
        Dim xDev As TMDevice = xNode.Tag
        Dim iDev As DevIntegral = xDev.DevPropertyes
        If iDev.sourseDevice = "" Then
            IntAllAdd(xNode.Name, ErrTypes.UNDEF_CONTR_DEV) : GoTo PassiveIntegral
        End If

        Dim sourseNode As TreeNode = nodeSearch(varFrmTopTree.trvTop.Nodes.Item(0), iDev.sourseDevice)
        If sourseNode Is Nothing Then IntAllAdd(xNode.Name, ErrTypes.FNDNODE_IS_NOTHING) : GoTo PassiveIntegral
        If Not CType(sourseNode.Tag, TMDevice).enabled Then IntAllAdd(xNode.Name, ErrTypes.FNDNODE_DISABLED) : GoTo PassiveIntegral
        If Not CType(sourseNode.Tag, TMDevice).online Then IntAllAdd(xNode.Name, ErrTypes.FNDNODE_OFFLINE) : GoTo PassiveIntegral

        ' lstFill returns -99 as an error marker, and that marker is checked next.
        Dim Currentvalue As Double = lstFill(iDev.sourseDevice, iDev.sourseValue, "")

        If Currentvalue = -99 Then IntAllAdd(xNode.Name, ErrTypes.VALUE_ERROR) : GoTo PassiveIntegral
        ' A history(0) of -99 marks an empty history. The first valid reading seeds slot 0 of all
        ' three arrays and becomes the result unchanged.
        If iDev.history(0) = -99 Then
            iDev.history(0) = Currentvalue
            iDev.times(0) = Now
            iDev.result(0) = Currentvalue
            Exit Function
        Else
            HistoryWorks(iDev.history, iDev.times, Currentvalue, iDev.integrationTime)
        End If

        Dim ArrSumm() As Double
        ' With two or more samples the pairwise average below is used. When pruning leaves one
        ' sample, the current value itself becomes the result.
        If iDev.history.GetUpperBound(0) > 0 Then
            ReDim ArrSumm(iDev.history.GetUpperBound(0) - 1)
        Else
            Dim interval As Double = (iDev.times(0) - iDev.times(iDev.times.GetUpperBound(0))).TotalSeconds
            Dim ObjectChange As Double = iDev.history(0) - _
            iDev.history(iDev.history.GetUpperBound(0))
            ' A lone sample is compared with itself (interval 0), so it shows no trend.
            Dim speed As Double = If(interval = 0, 0, ObjectChange / interval)
            Dim out As Double = Currentvalue + speed * iDev.countTime
            iDev.result(0) = out
            xDev.DevPropertyes = iDev
            xNode.Tag = xDev
            Exit Function
        End If

        ' Each adjacent pair is extrapolated from its older sample. For example, with history {12,
        ' 10, 9}, 10 s between samples and countTime 30: i=2 gives 9 + 0.1×30 = 12, i=1 gives 10 +
        ' 0.2×30 = 16, and the mean stored is 14.
        For i As Integer = iDev.history.GetUpperBound(0) To 1 Step -1
            Dim interval As Double = (iDev.times(i - 1) - iDev.times(i)).TotalSeconds
            Dim ObjectChange As Double = iDev.history(i - 1) - iDev.history(i)
            Dim speed As Double = ObjectChange / interval
            ArrSumm(i - 1) = iDev.history(i) + speed * iDev.countTime
        Next

        Dim DSumm As Double = 0
        For i As Integer = 0 To ArrSumm.GetUpperBound(0)
            DSumm += ArrSumm(i)
        Next
        iDev.result(0) = (DSumm / (ArrSumm.GetUpperBound(0) + 1))
        xDev.DevPropertyes = iDev
        xNode.Tag = xDev
        Exit Function
' This is the shared exit for every failure check, and -99 tells readers of result(0) that no
' forecast exists.
PassiveIntegral:
        iDev.result(0) = -99
        xDev.DevPropertyes = iDev
        xNode.Tag = xDev

    End Function

    ''' <summary>
    ''' The arrays grow by one and shift right, the new value goes to index 0 stamped with Now, and
    ''' the resized arrays return to the caller by reference.
    ''' </summary>
    Private Function HistoryWorks(ByRef history() As Double, ByRef times() As Date, ByVal lastvalue As Double, ByVal histLen As Integer) As Integer
        ReDim Preserve history(history.GetUpperBound(0) + 1)
        ReDim Preserve times(times.GetUpperBound(0) + 1)
        For i As Integer = history.GetUpperBound(0) To 1 Step -1
            history(i) = history(i - 1)
            times(i) = times(i - 1)
        Next
        history(0) = lastvalue
        times(0) = Now
        ' Entries older than histLen seconds are dropped from the end, but at least one entry is
        ' always kept. With histLen 60 and samples 0, 30 and 70 s old, only the 70 s sample is
        ' removed.
        While times(times.GetUpperBound(0)).AddSeconds(histLen) < Now
            If times.GetUpperBound(0) = 0 Then Exit While
            ReDim Preserve times(times.GetUpperBound(0) - 1)
            ReDim Preserve history(history.GetUpperBound(0) - 1)
        End While
    End Function

    ''' <summary>
    ''' The node name is prefixed with "ИС". AlertAdd is called with default flags, so only the
    ''' AlertAnyErr sound setting applies.
    ''' </summary>
    Private Sub IntAllAdd(ByVal ROM As String, ByVal ErrCase As ErrTypes)
        ROM = "ИС " & ROM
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
    ''' Each member names one way the source device could not be located or read.
    ''' </summary>
    Private Enum ErrTypes
        FNDNODE_IS_NOTHING  'не найдена нода
        FNDNODE_OFFLINE     'найдена нода в оффлайн
        FNDNODE_DISABLED    'найдена нода в дисаблед
        VALUE_ERROR         'в контр устр найдена фигня
        UNDEF_CONTR_DEV
    End Enum

End Module
