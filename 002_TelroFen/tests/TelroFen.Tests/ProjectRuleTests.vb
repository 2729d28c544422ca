Imports System.IO
Imports Xceed.Chart.Core

<Collection("Program")>
Public Class ProjectRuleTests
    Inherits Projects
    <Fact>
    Public Sub OpenOfAFileOfNeitherLayoutShowsBothErrorsAndLeavesAnEmptyProject()
        ' A text file in neither project layout.
        Dim file As String = PrjFile()
        IO.File.WriteAllText(file, "Это не проект")
        ' Keep reopens the previous project afterwards.
        Keep(Sub()
                 UI.Run(Sub()
                            Dim shown As Integer = UI.Messages.Count
                            Open(file)
                            ' One error for each layout that is tried.
                            Assert.Equal({"Ошибка: OK", "Ошибка: OK"}, UI.Messages.Skip(shown))
                            ' Only the Root node is left.
                            Assert.Equal("Root", Forms.frmTopTree.trvTop.Nodes.Cast(Of TreeNode).Single().Name)
                        End Sub)
             End Sub)
    End Sub

    <Fact>
    Public Sub APageWhoseChartFileIsMissingOpensEmptyWithAnAlert()
        Dim file As String = PrjFile()
        Keep(Sub()
                 UI.Run(Sub()
                            Forms.frmPageAddMenu.PageAdd("Цех")
                            SaveProject(file)
                            ' Saving wrote the page's chart to a .ccl file in the net folder
                            ' beside the project, and deleting it makes the page's load fail.
                            IO.File.Delete(Path.Combine(Path.GetDirectoryName(file), "net", "Цех.ccl"))
                            OpenFileF(file, False)
                            Assert.Equal("Цех", Pages().Single().Name)
                            Assert.Equal("Не удалось загрузить содержимое страницы: Цех", LastAlert())
                        End Sub)
             End Sub)
    End Sub

    <Fact>
    Public Sub PollingShiftsALateXAxisThinsDenseLinesAndDropsPointsBeforeTheAxis()
        Keep(Sub()
                 UI.Run(Sub()
                            ' TRoot is marked online with a reading of 21.5, and the changed
                            ' device is put back in the Tag.
                            Dim node As TreeNode = Net.Node(TRoot), dev As TMDevice = node.Tag
                            dev.online = True
                            node.Tag = dev
                            CType(dev.DevPropertyes, DevTMP).result(0) = 21.5
                            Dim chart As Chart = ChartWorks.ChartWorks.ChartCreate("Цех"), line As LineSeries = ChartWorks.ChartWorks.LineCreate("T")
                            ' The series name holds a caption, the device ROM and a value index,
                            ' separated by commas.
                            line.Name = "T," & TRoot & ",0"
                            chart.Series.Add(line)
                            Forms.frmPageAddMenu.PageAdd("Цех").cChart.Charts.Add(chart)
                            ' The axis two days late, full of points a second apart.
                            Dim x As AxisScaleValue = chart.Axis(StandardAxis.PrimaryX).DateTimeScale
                            ' Date values count in days, so subtracting 2 puts the axis two days
                            ' behind now.
                            x.Min -= 2
                            x.Max -= 2
                            For i As Integer = 0 To 1300
                                ' 1301 points, each 1 / 86400 of a day (one second) apart.
                                line.AddXY(i, x.Min + i / 86400)
                            Next
                            ChartWorks.ChartWorks.ChartDataAdd()
                            Assert.InRange(line.Values.Count, 2, 30)
                            Assert.InRange(Now.ToOADate, x.Min, x.Max)
                            ' The axis now spans the current time and keeps its one-day width to 6
                            ' decimals.
                            Assert.Equal(1, x.Max - x.Min, 6)
                            ChartWorks.ChartWorks.ChartDataAdd()
                            ' The second call leaves only the current 21.5, at or after the axis
                            ' minimum.
                            Assert.Equal({21.5}, line.Values)
                            Assert.True(line.XValues.Single() >= x.Min)
                        End Sub)
             End Sub)
    End Sub
End Class
