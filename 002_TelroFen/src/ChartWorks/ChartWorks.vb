' Builds and refreshes Xceed charts: 24-hour time-axis line charts, single-bar gauge charts and
' text labels. Each series name is "display,mask,position", and each label tooltip is
' "id,mask,position,caption,unit,decimals". ChartDataAdd parses these fields, passes mask and
' position to ResultWorks.lstFill for a fresh value, and writes it into the series or label. Line
' points are spaced at least MinLen apart and thinned by ClearLine once a line passes SHIRINA
' points. When the X axis end falls behind the clock, XAxeShift moves the window forward on a grid
' of its major step.
Option Compare Text
Option Explicit On
Option Strict On

Imports Xceed.Chart.Core
Imports Xceed.Chart.Standard
Imports Xceed.Chart
Imports Xceed.Chart.Utilities
Imports System.Convert
Imports Xceed.Chart.GraphicsCore

Namespace ChartWorks
Module ChartWorks
    ''' <summary>
    ''' Caps the points per line before thinning, and divides the X span into the minimum spacing
    ''' slots used by MinLen.
    ''' </summary>
    Const SHIRINA = 1200    'ширина таблицы



    ''' <summary>
    ''' Создание графика
    ''' </summary>
    ''' <param name="Name">Название добавляемого графика</param>
    ''' <returns>Созданный график</returns>
    Public Function ChartCreate(ByVal Name As String) As Chart

        ChartCreate = New Chart()
        ChartCreate.Name = Name

        ChartCreate.Axis(StandardAxis.PrimaryX).ScaleMode = AxisScaleMode.Custom
        ChartCreate.Axis(StandardAxis.PrimaryX).ValueFormatting.Format = ValueFormat.Time
        ' The 3-hour custom step is read back by ChartDataAdd as the Major grid for XAxeShift.
        ChartCreate.Axis(StandardAxis.PrimaryX).DateTimeScale.CustomStep = New TimeSpan(3, 0, 0)
        ChartCreate.Axis(StandardAxis.PrimaryX).DateTimeScale.MajorTickMode = MajorTickModeDateTime.Custom

        CType(ChartCreate.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScaleValue).AutoMax = False
        CType(ChartCreate.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScaleValue).AutoMin = False
        CType(ChartCreate.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScaleValue).RoundToTickMax = False
        CType(ChartCreate.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScaleValue).RoundToTickMin = False
        ' OADate counts days, so multiplying by 8 counts 3-hour blocks; Int plus one gives the
        ' next boundary. Example: 45000.40 * 8 = 360003.2, Int gives 360003, +1 gives 360004, and
        ' /8 gives 45000.5 (noon).
        CType(ChartCreate.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScaleValue).Max = (Int(Now.ToOADate * 8) + 1) / 8
        ' Min is exactly one day before Max, so a new chart shows a 24-hour window ending at the
        ' next 3-hour boundary.
        CType(ChartCreate.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScaleValue).Min = (Int(Now.ToOADate * 8) + 1) / 8 - 1
        CType(ChartCreate.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScale).MinorTickCount = 3

        ChartCreate.Axis(StandardAxis.PrimaryX).Ruler.PagingMode = RulerPagingMode.Custom

        ChartCreate.Axis(StandardAxis.PrimaryY).PredefinedPosition = AxisPredefinedPosition.AtMinimum
        ChartCreate.Axis(StandardAxis.PrimaryY).ScaleMode = AxisScaleMode.Default

        CType(ChartCreate.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).AutoMax = False
        CType(ChartCreate.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).AutoMin = False
        CType(ChartCreate.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).RoundToTickMax = False
        CType(ChartCreate.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).RoundToTickMin = False
        CType(ChartCreate.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).Max = 100
        CType(ChartCreate.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).Min = 0

        ChartCreate.Axis(StandardAxis.PrimaryY).Ruler.PagingMode = RulerPagingMode.Custom
        ChartCreate.Axis(StandardAxis.PrimaryY).Ruler.PageSize = 100
        CType(ChartCreate.Axis(StandardAxis.PrimaryY).NumericScale, AxisScale).MinorTickCount = 4
        ChartCreate.Axis(StandardAxis.PrimaryX).SetMajorShowAtWall(ChartWallType.Left, True)

    End Function

    ''' <summary>
    ''' Создание линии
    ''' </summary>
    ''' <param name="Name">Имя линии</param>
    ''' <returns>Созданная линия</returns>
    Public Function LineCreate(ByVal Name As String) As LineSeries

        LineCreate = New Xceed.Chart.Core.LineSeries

        ' Appends the default mask "Empty" and position 0. ChartDataAdd splits the name on commas
        ' with a limit of 3, so the display name must not contain a comma or the fields shift.
        LineCreate.Name = Name & ",Empty,0"

        ' X values are needed because ChartDataAdd stores each point's time as an OADate X through
        ' AddXY.
        LineCreate.UseXValues = True

        LineCreate.DataLabels.Format = ""

        LineCreate.Shadow.Type = Xceed.Chart.GraphicsCore.ShadowType.None


    End Function




    ''' <summary>
    ''' Сдвиг оси X
    ''' </summary>
    ''' <param name="Xlen">                   Длина области отображения</param>
    ''' <param name="curChart">               График</param>
    ''' <param name="Major">                  Шаг</param>
    ''' <param name="localCControl">          Компонент</param>
    Public Sub XAxeShift(ByVal Xlen As TimeSpan, _
                                ByVal curChart As Chart, _
                                ByVal Major As TimeSpan, _
                                ByVal localCControl As ChartControl)

        ' Starts at midnight of the day holding Now - Xlen. The grid is built in Major steps from
        ' that midnight.
        Dim curTime As DateTime = DateTime.FromOADate(Floor((Now - Xlen).ToOADate))

        ' Ends at the first grid point g with g >= Now - Xlen - Major; such a g is still before
        ' Now - Xlen. Major must be positive or the loop never ends.
        While curTime < Now - Xlen - Major
            curTime += Major
        End While

        ' Moves to the first grid point at or after Now - Xlen. Example: Xlen 24h, Major 3h, Now
        ' 14:20: the loop stops at 12:00 the day before, and this gives 15:00, so the axis runs
        ' 15:00 to 15:00 the next day.
        curTime += Major

        CType(curChart.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScaleValue).Min = curTime.ToOADate

        CType(curChart.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScaleValue).Max = (curTime + Xlen).ToOADate

        localCControl.Refresh()

    End Sub

    Private Function Floor(ByVal value As Double) As Integer
        ' Converting Double to Int32 rounds to the nearest value rather than truncating, so the
        ' check below turns the result into a floor. Example: 2.7 rounds to 3, which is above 2.7,
        ' so 2 is returned; -2.3 rounds to -2, so -3 is returned. Values outside the Int32 range
        ' throw.
        Floor = CType(value, Int32)
        If Floor > value Then
            Floor -= 1
        End If
    End Function


    ''' <summary>
    ''' Обновление данных в графике 
    ''' </summary>
    Public Sub ChartDataAdd()

        ' Each page in the main form's page list owns one ChartControl. All its charts and labels
        ' are updated, then redrawn once.
        For Each curPage As frmPage In mdiMain.tscboxPages.Items

            Dim localCControl As ChartControl = curPage.cChart

            For Each ChartItem As Chart In localCControl.Charts

                ' The type test below compares type names exactly, so only plain LineSeries and
                ' BarSeries are updated. Option Compare Text makes the comparison
                ' case-insensitive.
                For Each Serie As Series In ChartItem.Series

                    'LineSeries
                    If Serie.GetType().ToString = GetType(LineSeries).ToString Then


                        Dim curLine As LineSeries = CType(Serie, LineSeries)
                        Dim mask As String
                        Dim statePos As String
                        Dim newVal As Double
                        Try
                            ' Field 1 of the name is the mask and field 2 the position; a name
                            ' with fewer than three fields throws and is reported by the Catch.
                            mask = Split(curLine.Name, ",", 3, CompareMethod.Text)(1)
                            statePos = Split(curLine.Name, ",", 3, CompareMethod.Text)(2)

                            newVal = ResultWorks.lstFill(mask, CType(statePos, Integer), "")
                            ' -99 from lstFill means no value; the line is skipped without an
                            ' alert.
                            If newVal = -99 Then Continue For

                            ' Past 1200 points, points closer together than one MinLen slot are
                            ' dropped.
                            If CType(curLine, XYScatterSeries).XValues.Count > SHIRINA Then ClearLine(curLine, MinLen(ChartItem))

                            If CType(curLine, XYScatterSeries).XValues.Count > 0 Then
                                ' A new point is added only if the last one is older than one
                                ' MinLen slot. Otherwise the last Y is overwritten, so each slot
                                ' holds at most one point.
                                If (Now.ToOADate - ToDouble(CType(curLine, XYScatterSeries).XValues(CType(curLine, XYScatterSeries).XValues.Count - 1))) > MinLen(ChartItem) Then
                                    ' AddXY takes Y first, then X, so the value is Y and the
                                    ' current time is X.
                                    CType(curLine, XYScatterSeries).AddXY(newVal, Now.ToOADate)
                                Else
                                    curLine.Values(curLine.Values.Count - 1) = newVal
                                End If
                            Else
                                CType(curLine, XYScatterSeries).AddXY(newVal, Now.ToOADate)
                            End If

                            'удаление значений за пределами кривой
                            Dim tM As Double = CType(ChartItem.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScaleValue).Min
                            ' Drops X values older than the axis start. Only X is trimmed here;
                            ' the loops below remove Y values from the front until the two lists
                            ' are the same length again.
                            While CDbl(CType(curLine, XYScatterSeries).XValues(0)) < tM
                                CType(curLine, XYScatterSeries).XValues.RemoveAt(0)
                            End While
                            While CType(curLine, XYScatterSeries).XValues.Count > curLine.Values.Count
                                CType(curLine, XYScatterSeries).XValues.RemoveAt(0)
                            End While
                            While CType(curLine, XYScatterSeries).XValues.Count < curLine.Values.Count
                                curLine.Values.RemoveAt(0)
                            End While
                        Catch ex As Exception
                            ' Any failure while updating a line is reported by its display name
                            ' and chart name; other series continue.
                            AlertAdd("Неудалось добавить точку в линию " & Split(curLine.Name, ",", 3, CompareMethod.Text)(0) & _
                            " ; " & ChartItem.Name, False, False)
                        End Try


                        'BarSeries
                    ElseIf Serie.GetType().ToString = GetType(BarSeries).ToString Then
                        Dim curBar As BarSeries = CType(Serie, BarSeries)
                        Dim mask As String
                        Dim statePos As String
                        Dim newVal As Double
                        Try
                            mask = Split(curBar.Name, ",", 3, CompareMethod.Text)(1)
                            statePos = Split(curBar.Name, ",", 3, CompareMethod.Text)(2)

                            newVal = ResultWorks.lstFill(mask, CType(statePos, Integer), "")
                            ' Unlike lines, a -99 on a bar raises an alert before skipping.
                            If newVal = -99 Then
                                AlertAdd("Неудалось обновить состояние Бара " & Split(curBar.Name, ",", 3, CompareMethod.Text)(0) & " ; " & ChartItem.Name, False, False)
                                Continue For
                            End If

                            ' A bar always shows exactly one value, the latest.
                            curBar.Values.Clear()
                            curBar.Add(newVal)
                        Catch ex As Exception
                            AlertAdd("Неудалось обновить состояние Бара " & Split(curBar.Name, ",", 3, CompareMethod.Text)(0) & " ; " & ChartItem.Name, False, False)
                        End Try
                    End If
                Next

                'Сдвиг оси X
                Dim Xlen As TimeSpan        'длина оси X
                Dim Major As TimeSpan       'Значение деления шкалы
                Dim Min, Max As Double      'Значения мин и макс оси X

                Min = CType(ChartItem.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScaleValue).Min
                Max = CType(ChartItem.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScaleValue).Max

                ' The axis span in days times 86400 gives seconds. Example: span 1.0 becomes 86400
                ' s, which is 24h.
                Xlen = New TimeSpan(0, 0, CType((Max - Min) * (24 * 60 * 60), Integer))        'длина оси X

                Major = ChartItem.Axis(StandardAxis.PrimaryX).DateTimeScale.CustomStep           'Значение деления шкалы

                ' The window moves only once the clock has passed its right end, so it jumps
                ' forward rather than scrolling each tick.
                If Max < Now.ToOADate Then
                    XAxeShift(Xlen, ChartItem, Major, localCControl)
                End If

            Next

            For Each label As ChartLabel In localCControl.Labels
                Try
                    ' Tooltip fields: 1 mask, 2 position, 3 caption, 4 unit, 5 decimal places.
                    Dim str() = Split(label.Interactivity.Tooltip, ",")
                    Dim newVal As Double = ResultWorks.lstFill(str(1), CType(str(2), Integer), "")
                    ' Rounds to str(5) decimals by scaling, rounding to an Integer (nearest, ties
                    ' to even), and scaling back. Example: 23.456 with 1 gives 234.56, then 235,
                    ' then 23.5, shown as "caption : 23.5 unit".
                    newVal *= 10 ^ CType(str(5), Integer)
                    newVal = CType(newVal, Integer)
                    newVal /= 10 ^ (CType(str(5), Integer))
                    label.Text = str(3) & " : " & newVal.ToString & " " & str(4)
                Catch ex As Exception
                    AlertAdd("Ошибка при изменении метки " & Split(label.Interactivity.Tooltip, ",", 3, CompareMethod.Text)(0) & _
                    " ; " & label.Interactivity.Tooltip, False, False)
                End Try
            Next

            localCControl.Refresh()

        Next


    End Sub

    ''' <summary>
    ''' Установка минимальной длины участка линии между точками
    ''' </summary>
    Private Function MinLen(ByVal Chart As Chart) As Double


        ' Uses the current X axis span in OADate days, so the spacing grows with the window.
        ' Example: a 1-day span gives 1/1200 day, which is 72 seconds.
        Dim len As Double                       'длина Оси Х
        len = CType(Chart.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScaleValue).Max - _
        CType(Chart.Axis(StandardAxis.PrimaryX).DateTimeScale, AxisScaleValue).Min

        MinLen = len / SHIRINA

    End Function

    ''' <summary>
    ''' Удаление элементов таблицы с минимальным расстоянием между
    ''' </summary>
    ''' <param name="xLine">Линия</param>
    ''' <param name="difLen">Разница</param>
    Private Sub ClearLine(ByVal xLine As LineSeries, ByVal difLen As Double)

        Dim x As Integer = 0
        ' Walks adjacent pairs. When the next point is closer than difLen, it removes that point's
        ' X and Y together so the lists stay paired.
        While x <= CType(xLine, Series).Values.Count - 2

            If (ToDouble(CType(xLine, XYScatterSeries).XValues(x + 1)) - _
            (ToDouble(CType(xLine, XYScatterSeries).XValues(x)))) < difLen Then

                CType(xLine, XYScatterSeries).XValues.RemoveAt(x + 1)
                CType(xLine, Series).Values.RemoveAt(x + 1)
                ' Cancels the increment below so the same point is compared with its new
                ' neighbour. Example: X 0, 0.5, 0.8, 2 with difLen 1 keeps 0 and 2.
                x -= 1

            End If

            x += 1
        End While

    End Sub


    ''' <summary>
    ''' Создание метки
    ''' </summary>
    Public Function LabelCreate() As ChartLabel

        LabelCreate = New ChartLabel()
        ' The default tooltip uses the comma layout that ChartDataAdd parses: mask EMPTY, position
        ' 0, caption newLab, unit V, 1 decimal.
        LabelCreate.Interactivity.Tooltip = "newLab,EMPTY,0,newLab,V,1"
        LabelCreate.Text = "newLab"
        LabelCreate.TextProps.HorzAlign = HorzAlign.Left
    End Function

    ''' <summary>
    ''' Корректирует цвет шрифта кнопки(цвета) 
    ''' </summary>
    ''' <param name="btnColor">Кнопка выбора цвета</param>
    Public Sub ColorCorrect(ByVal btnColor As Button)

        ' Compares ARGB values so that any fully black back colour matches. Black gets white text
        ' and every other colour gets black text.
        If btnColor.BackColor.ToArgb = Color.Black.ToArgb Then

            btnColor.ForeColor = Color.White

        Else

            btnColor.ForeColor = Color.Black

        End If

    End Sub


    ''' <summary>
    ''' Создание бара
    ''' </summary>
    ''' <param name="name">Имя бара</param>
    ''' <returns>Созданный бар</returns>
    Public Function BarCreate(ByVal name As String) As Chart

        Dim NewBar As BarSeries
        Dim BarChart As New Chart


        BarChart.Name = name
        BarChart.Axis(StandardAxis.PrimaryX).ScaleMode = AxisScaleMode.Default
        CType(BarChart.Axis(StandardAxis.PrimaryX).NumericScale, AxisScaleValue).AutoMax = False
        CType(BarChart.Axis(StandardAxis.PrimaryX).NumericScale, AxisScaleValue).AutoMin = False
        ' Min and Max are both 0, which pins the hidden X axis to the bar's single category.
        CType(BarChart.Axis(StandardAxis.PrimaryX).NumericScale, AxisScaleValue).Max = 0
        CType(BarChart.Axis(StandardAxis.PrimaryX).NumericScale, AxisScaleValue).Min = 0
        BarChart.Axis(StandardAxis.PrimaryX).Ruler.PagingMode = RulerPagingMode.Custom
        BarChart.Axis(StandardAxis.PrimaryX).Visible = False

        BarChart.Axis(StandardAxis.PrimaryY).PredefinedPosition = AxisPredefinedPosition.AtMinimum
        BarChart.Axis(StandardAxis.PrimaryY).ScaleMode = AxisScaleMode.Default
        CType(BarChart.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).AutoMax = False  'выставление автоматического оперделения максимума оси
        CType(BarChart.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).AutoMin = False
        CType(BarChart.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).Max = 100
        CType(BarChart.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).RoundToTickMax = False
        CType(BarChart.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).RoundToTickMin = False
        CType(BarChart.Axis(StandardAxis.PrimaryY).NumericScale, AxisScaleValue).Min = 0


        BarChart.Axis(StandardAxis.PrimaryY).Ruler.PagingMode = RulerPagingMode.Custom
        BarChart.Axis(StandardAxis.PrimaryY).Ruler.PageSize = 100
        CType(BarChart.Axis(StandardAxis.PrimaryY).NumericScale, AxisScale).MinorTickCount = 4

        BarChart.Height = 75
        BarChart.Width = 5

        BarChart.Wall(ChartWallType.Left).FillEffect.Color = Color.Silver

        NewBar = New Xceed.Chart.Core.BarSeries()

        NewBar.BarFillEffect.Color = Color.CornflowerBlue

        ' 85 is only the value shown before the first update; ChartDataAdd clears it and adds the
        ' lstFill value.
        NewBar.Values.Add(85)

        ' Uses the same "name,mask,position" layout as LineCreate, so ChartDataAdd can parse the
        ' bar.
        NewBar.Name = name & ",Empty,0"
        NewBar.DataLabels.Format = ""
        NewBar.WidthPercent = 100


        BarChart.Series.Add(NewBar)

        Return BarChart

    End Function

End Module
End Namespace
