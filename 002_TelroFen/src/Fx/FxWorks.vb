' Evaluates the formulas of function devices in the device tree. CountFx starts at the first root
' node, and FxListing visits each node depth-first. For every function device it stores the result
' of Calculate. Calculate puts the current readings of the device's sources into the formula text
' and evaluates it with the script control, using -99 to mean failure.
Option Compare Text
Imports TelroFen.MinMode
Namespace Fx
Module FxWorks

#Region " Вычисление "

    ''' <summary>
    ''' Высчитывает значение функции
    ''' </summary>
    ''' <param name="FuncData">класс функции</param>
    Public Function Calculate(ByVal FuncData As DevFunction) As Double
        ' Source i fills the tokens X[i] and x[i]. A source reading of -99 aborts with -99 only if
        ' the formula references that source. Commas become dots so the script engine can parse
        ' the number: a reading shown as 1,5 is inserted as 1.5.
        Dim fx As String = FuncData.Fx
        Dim passableValue As Double = 0
        Dim outValue As Double = 0
        For i As Integer = 0 To FuncData.sourceDevices.GetUpperBound(0)
            passableValue = ResultWorks.lstFill(FuncData.sourceDevices(i), FuncData.sourceValues(i), "")
            If (fx.Contains("X[" & i.ToString & "]") Or fx.Contains("x[" & i.ToString & "]")) AndAlso passableValue = -99 Then
                Return -99
            End If
            fx = fx.Replace("X[" & i.ToString & "]", Replace(passableValue.ToString, ",", "."))
            fx = fx.Replace("x[" & i.ToString & "]", Replace(passableValue.ToString, ",", "."))
        Next i
        Try
            ' Any error raised while evaluating, such as bad formula syntax, is reported as -99.
            outValue = varFrmTopTree.AxScriptControl.Eval(fx)
        Catch ex As Exception
            Return -99
        End Try

        Return outValue
    End Function

#End Region

#Region " Просчет "
    ''' <summary>
    ''' Счетчик
    ''' </summary>
    Public Sub CountFx()
        ' An exception anywhere silently ends the walk, and nodes not yet visited keep their
        ' previous results.
        Try
            FxListing(varFrmTopTree.trvTop.Nodes.Item(0))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Раздает задание на расчет и отображение
    ''' </summary>
    ''' <param name="xNode">Узел</param>
    Private Function FxListing(ByVal xNode As TreeNode) As Integer
        ' Pre-order: a node's own function is computed before its children, and the updated copy
        ' is written back into Tag.
        Dim CurrDev As TMDevice = xNode.Tag
        If CurrDev.devType = DevTypes.FUNC Then
            Dim Prop As DevFunction = CurrDev.DevPropertyes
            Prop.result(0) = Calculate(Prop)
            CurrDev.DevPropertyes = Prop
            xNode.Tag = CurrDev
        End If
        For Each subNode As TreeNode In xNode.Nodes
            FxListing(subNode)
        Next

    End Function

#End Region

End Module
End Namespace
