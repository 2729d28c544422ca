' Loads semicolon-separated log files into a list, lets the user move device columns between an
' "all" list and a "selected" list, and plots the selected columns against time on a chart.
' Opening a file first stores its raw lines in the file item's Tag, and a second pass replaces
' them with a FileData of parsed dates and per-column values. Device items carry a channInfo in
' their Tag, and its FullName, the header field text, is the key shared by both device lists, the
' file headers and the chart series titles. Display text can therefore change without affecting
' any matching. Under Option Compare Text these string comparisons ignore case.
Option Compare Text

Public Class LogGraphs
    ''' <summary>
    ''' Holds the runtime type of the dragged SelectedListViewItemCollection. It is set in ItemDrag
    ''' and used as the data-format key in DragEnter and DragDrop, so only drags started from these
    ''' lists are accepted.
    ''' </summary>
    Dim frm As System.Type

    Private Sub tsbOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpen.Click

        OpenFileDialog.Filter = "Файлы журналов(*.log)|*.log"
        OpenFileDialog.InitialDirectory = MinMode.ProjSett11.LogFolder
        OpenFileDialog.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs in two phases. First each chosen file is read, listed and its header passed to
    ''' DevicesAdd. Then every file item whose Tag is still an ArrayList is converted to FileData.
    ''' Items from earlier loads already hold FileData and are skipped, so only the new files are
    ''' converted.
    ''' </summary>
    Private Sub OpenFileDialog_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog.FileOk
        Dim i As Integer
        Dim Itm As ListViewItem
        Dim CellArr As ArrayList
        SecMessage.Text = "Открываются файлы журналов"
        SecMessage.lblSecDevMessage.Text = ""
        SecMessage.StartPosition = FormStartPosition.CenterScreen
        SecMessage.Show()
        For i = 0 To OpenFileDialog.FileNames.GetUpperBound(0)
            ' GetUpperBound(0) + 1 is the number of chosen files, e.g. 3 files give upper bound 2
            ' and "3".
            SecMessage.lblSecDevMessage.Text = "Чтение данных. Файлы " & (i + 1).ToString & " из " & (OpenFileDialog.FileNames.GetUpperBound(0) + 1).ToString
            SecMessage.Update()
            ' LogFileOpen returns Nothing for a rejected file, and DevicesAdd then adds no
            ' devices.
            DevicesAdd(LogFileOpen(OpenFileDialog.FileNames(i)))
        Next
        i = 0
        For Each Itm In lsvFiles.Items
            i += 1
            SecMessage.lblSecDevMessage.Text = "Преобразование данных. Файлы " & i.ToString & " из " & lsvFiles.Items.Count.ToString
            SecMessage.Update()
            ' The type is tested by name so that Tags already converted to FileData are left
            ' alone.
            If Itm.Tag.GetType().ToString = "System.Collections.ArrayList" Then
                CellArr = Itm.Tag
                Itm.Tag = calculate(CellArr, Itm.Text)
            End If
        Next
        SecMessage.Close()
    End Sub

    ''' <summary>
    ''' Builds parallel arrays: one date per record and, for each header field j, one value per
    ''' record in ResultArr(j). Column 0 is the date itself, so ResultArr(0) repeats the dates as
    ''' numbers. Values are placed by position, so ROMArr(j) names ResultArr(j).
    ''' </summary>
    Private Function calculate(ByVal arrLines As System.Collections.ArrayList, ByVal name As String) As FileData   'преобразование считанных из файла значений
        Dim DateArr() As Date
        Dim LocResult As FileData
        Dim i As Integer
        Dim j As Integer
        Dim result() As Double
        Dim LocArr() As DblArr
        Dim aConv As Converter(Of String, Double) = New Converter(Of String, Double)(AddressOf arrConvert)
        Dim RomArr() As String
        Dim strArr() As String
        ReDim DateArr(arrLines.Count - 2)
        Dim Template() As String = {";"}
        RomArr = arrLines(0).ToString.Split(Template, StringSplitOptions.RemoveEmptyEntries)
        ' One DblArr per header field. The header is split without empty entries, so a trailing
        ' ";" adds no column.
        ReDim LocArr(RomArr.GetUpperBound(0))
        For j = 0 To LocArr.GetUpperBound(0)
            ReDim LocArr(j).arr(arrLines.Count - 2)
        Next
        For i = 1 To arrLines.Count - 1
            ' Empty fields are kept so that each value stays at the position of its header column;
            ' fields past the last header column, e.g. after a trailing separator, are dropped.
            strArr = CStr(arrLines(i)).Split(Template, StringSplitOptions.None)
            ' Fields that are not numeric, including empty ones, become 0 through arrConvert. A
            ' record shorter than the header leaves the remaining slots at the Double default of
            ' 0.
            result = Array.ConvertAll(strArr, aConv) 'результат преобразования в число
            ' The first field is an OLE Automation date number, i.e. days as a Double.
            DateArr(i - 1) = Date.FromOADate(result(0))
            For j = 0 To Math.Min(result.GetUpperBound(0), LocArr.GetUpperBound(0))
                LocArr(j).arr(i - 1) = result(j)
            Next
        Next
        LocResult.dateArr = DateArr
        LocResult.ROMArr = RomArr
        LocResult.ResultArr = LocArr
        Return LocResult
    End Function

    ''' <summary>
    ''' Returning Nothing from a Double function yields 0.0, so any non-numeric field is read as
    ''' zero.
    ''' </summary>
    Private Function arrConvert(ByVal InStr As String) As Double 'функция преобразования строки в double
        If Not IsNumeric(InStr) Then
            Return Nothing
        End If
        Return CDbl(InStr)

    End Function

    ''' <summary>
    ''' Returns the header fields, or Nothing when a file of the same name is already listed, the
    ''' first line does not start with "log" or no record follows it. Under Option Compare Text both
    ''' tests ignore case. The raw lines are kept in Tag until FileOk converts them.
    ''' </summary>
    Private Function LogFileOpen(ByVal fileName As String) As String() 'Открытие файла журнала
        Dim FileI As System.IO.FileInfo = New IO.FileInfo(fileName)
        Dim start As Date
        Dim finish As Date
        Dim colLines As Integer
        Dim colDev As Integer
        Dim Itm As ListViewItem
        Dim Arr As ArrayList = New ArrayList
        Dim LineLoc As IO.StreamReader = FileI.OpenText()

        ' The duplicate test compares file names only, so a file of the same name from another
        ' folder is rejected too.
        For Each Itm In lsvFiles.Items
            If Itm.Text = FileI.Name Then
                LineLoc.Close()
                Return Nothing
            End If
        Next

        Arr.Add(LineLoc.ReadLine)
        If Strings.Left(CStr(Arr(0)), 3) <> "log" Then
            LineLoc.Close()
            Return Nothing
        End If

        ' Only lines whose first character is a digit are kept as records. Blank or text lines
        ' after the header are skipped.
        Do While Not LineLoc.EndOfStream
            Dim S As String
            S = LineLoc.ReadLine
            If IsNumeric(Strings.Left(S, 1)) Then
                Arr.Add(S)
            End If
        Loop
        If Arr.Count < 2 Then
            LineLoc.Close()
            Return Nothing
        End If

        Dim Name As String = FileI.Name
        Dim Template() As String = {";"}
        Dim DateStr As String
        ' The check above leaves at least one record, and Arr(1) is the first one.
        DateStr = Arr(1).ToString.Split(Template, StringSplitOptions.RemoveEmptyEntries)(0)
        ' Start and finish are taken from the first field of the first and last records, so the
        ' file is taken to be in time order.
        start = Date.FromOADate(CDbl(DateStr))
        DateStr = Arr(Arr.Count - 1).ToString.Split(Template, StringSplitOptions.RemoveEmptyEntries)(0)
        finish = Date.FromOADate(CDbl(DateStr))
        ' The record count excludes the header line.
        colLines = Arr.Count - 1
        ' The upper bound of the header fields counts the device columns after the date column.
        ' For example, "log;A;B;C" gives 4 fields, upper bound 3, and 3 devices.
        colDev = CStr(Arr(0)).Split(Template, StringSplitOptions.RemoveEmptyEntries).GetUpperBound(0)
        LineLoc.Close()
        Itm = lsvFiles.Items.Add(Name)
        Itm.Tag = Arr
        Itm.SubItems.Add(start.ToString)
        ' The difference of two Dates is a TimeSpan, shown as the file's duration.
        Itm.SubItems.Add((finish - start).ToString)
        Itm.SubItems.Add(finish.ToString)
        Itm.SubItems.Add((colLines).ToString)
        Itm.SubItems.Add((colDev).ToString)
        Return CStr(Arr(0)).Split(Template, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Sub tsbClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbClear.Click
        ' Items are removed from index 0 until the list is empty, then devices found in no
        ' remaining file are pruned.
        Do While lsvFiles.Items.Count > 0
            lsvFiles.Items(0).Remove()
        Loop
        ChannelsRefresh()
    End Sub

    Private Sub lsvFiles_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lsvFiles.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' SelectedItems shrinks as each item is removed, so index 0 is always the next
            ' selected item.
            Do While lsvFiles.SelectedItems.Count > 0
                lsvFiles.SelectedItems(0).Remove()
            Loop
            ChannelsRefresh()
        End If
    End Sub

    ''' <summary>
    ''' DevLine is a file's header. Index 0 is the date column, so devices start at 1. A name
    ''' already in either list is skipped, so each device appears once whatever number of files
    ''' contain it.
    ''' </summary>
    Private Sub DevicesAdd(ByVal DevLine() As String) 'Добавление устройств в списки выбора
        Dim ChanLoc As channInfo
        Dim Item As ListViewItem
        Dim i As Integer
        Dim col As Color

        If DevLine Is Nothing Then
            Exit Sub
        End If
        For i = 1 To DevLine.GetUpperBound(0)
            For Each Item In lsvAllDev.Items
                ChanLoc = CType(Item.Tag, channInfo)
                If ChanLoc.FullName = DevLine(i) Then GoTo nxti
            Next
            For Each Item In lsvSelectedDev.Items
                ChanLoc = CType(Item.Tag, channInfo)
                If ChanLoc.FullName = DevLine(i) Then GoTo nxti
            Next
            ChanLoc.FullName = DevLine(i)
            ' The colour is looked up by the part of the name before "(", so it matches a line of
            ' the same name drawn on a page.
            col = ColFind(Split(ChanLoc.FullName, "(")(0))
            ChanLoc.LineColor = col
            Item = lsvAllDev.Items.Add(ChanLoc.FullName)
            Item.Tag = ChanLoc
            Item.ForeColor = col
nxti:
        Next
        ' New items are added with their full name, so the display text is set here to follow the
        ' checkbox.
        UpdateItemsNames()
        lsvAllDev.Sort()
    End Sub

    Private Sub UpdateItemsNames()
        Dim Item As ListViewItem
        For Each Item In lsvAllDev.Items
            If cbxShowROM.Checked Then
                Item.Text = (CType(Item.Tag, channInfo)).FullName
            Else
                Item.Text = GetName((CType(Item.Tag, channInfo)).FullName)
            End If
        Next
        For Each Item In lsvSelectedDev.Items
            If cbxShowROM.Checked Then
                Item.Text = (CType(Item.Tag, channInfo)).FullName
            Else
                Item.Text = GetName((CType(Item.Tag, channInfo)).FullName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the text between the first "(" and the last character. For example, "abc(def)" gives
    ''' i = 3, and Mid(…, 5, 8 - 3 - 2 = 3) gives "def". A name without "(" is returned whole.
    ''' </summary>
    Private Function GetName(ByVal FullName As String) As String
        Dim i As Integer
        If Not FullName.Contains("(") Then Return FullName
        i = FullName.IndexOf("(")
        Return Mid(FullName, i + 2, (FullName.Length - i - 2))
    End Function

    Private Sub cbxShowROM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxShowROM.CheckedChanged
        UpdateItemsNames()
    End Sub

    ''' <summary>
    ''' Changes a device's colour. channInfo is a structure, so the modified copy must be written
    ''' back to Tag. Series already drawn with that title are recoloured, which covers one series
    ''' per file.
    ''' </summary>
    Private Sub lsv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvAllDev.DoubleClick, lsvSelectedDev.DoubleClick
        Dim Itm As ListViewItem
        Dim Serie As Steema.TeeChart.Styles.FastLine
        Dim chan As channInfo
        Itm = CType(sender, ListView).SelectedItems(0)
        chan = CType(Itm.Tag, channInfo)
        ColorDialog.Color = chan.LineColor
        ColorDialog.ShowDialog()
        chan.LineColor = ColorDialog.Color
        Itm.Tag = chan
        Itm.ForeColor = ColorDialog.Color
        For Each Serie In TChart.Series
            If Serie.Title = chan.FullName Then Serie.Color = chan.LineColor
        Next
    End Sub

    Private Sub lsv_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lsvSelectedDev.DragDrop, lsvAllDev.DragDrop
        Dim Itms As ListView.SelectedListViewItemCollection
        Itms = CType(e.Data.GetData(frm), ListView.SelectedListViewItemCollection)
        If e.Data.GetDataPresent(frm) Then
            Dim lsv As ListView = CType(sender, ListView)
            Dim i As Integer

            ' A drop onto the list the items came from does nothing.
            If Itms(0).ListView Is lsv Then
            Else
                ' Items are cloned into the target first and then removed from the source, so the
                ' drag moves them rather than copying them.
                For i = 0 To Itms.Count - 1
                    lsv.Items.Add(CType(Itms(i).Clone, ListViewItem))
                Next
                Do While Itms.Count > 0
                    Itms.Item(0).Remove()
                Loop
            End If
        End If
    End Sub

    Private Sub lsv_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lsvSelectedDev.DragEnter, lsvAllDev.DragEnter
        If e.Data.GetDataPresent(frm) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub lsv_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lsvSelectedDev.ItemDrag, lsvAllDev.ItemDrag
        If e.Button = Windows.Forms.MouseButtons.Left Then
            frm = CType(sender, ListView).SelectedItems.GetType
            DoDragDrop(CType(sender, ListView).SelectedItems, DragDropEffects.Move)
        End If
    End Sub

    ''' <summary>
    ''' Collects the distinct device names of all remaining files, then removes items from both
    ''' device lists whose FullName is not among them. Items are gathered first and removed
    ''' afterwards so that no list is changed while it is being enumerated. Every file Tag must
    ''' already be FileData.
    ''' </summary>
    Private Sub ChannelsRefresh() 'проверяет наличие каналов в списках и удаляет лишние
        Dim RomList As ArrayList = New ArrayList
        Dim DevList As ArrayList = New ArrayList
        Dim Item As ListViewItem
        Dim i As Integer
        Dim RomArr() As String
        Dim FData As FileData
        Dim cInfo As channInfo

        For Each Item In lsvFiles.Items
            FData = CType(Item.Tag, FileData)
            RomArr = FData.ROMArr
            For i = 1 To RomArr.GetUpperBound(0)
                If Not RomList.Contains(RomArr(i)) Then RomList.Add(RomArr(i))
            Next
        Next
        For Each Item In lsvAllDev.Items
            cInfo = CType(Item.Tag, channInfo)
            If Not RomList.Contains(cInfo.FullName) Then
                DevList.Add(Item)
            End If
        Next
        For Each Item In lsvSelectedDev.Items
            cInfo = CType(Item.Tag, channInfo)
            If Not RomList.Contains(cInfo.FullName) Then
                DevList.Add(Item)
            End If
        Next
        For i = 0 To DevList.Count - 1
            CType(DevList.Item(i), ListViewItem).Remove()
        Next
    End Sub

#Region "Построение графиков"
    ''' <summary>
    ''' Clears the chart and draws one series per selected device per file that contains it. A
    ''' device found in three files gives three series with the same title and colour. The axis
    ''' label format is then chosen for the full range.
    ''' </summary>
    Private Sub GraphBuild() 'Построение графиков чтение из памяти
        Dim ChanLoc As channInfo
        Dim Item As ListViewItem
        Dim Name As String
        Dim col As Color
        Dim FData As FileData
        Dim ValNum As Integer
        TChart.Series.Clear()
        SecMessage.Text = ""
        SecMessage.lblSecDevMessage.Text = ""
        SecMessage.StartPosition = FormStartPosition.CenterScreen
        SecMessage.Show()
        Dim n As Integer = 0
        For Each Item In lsvSelectedDev.Items
            n += 1
            SecMessage.lblSecDevMessage.Text = "Выполняется прорисовка линий " & Item.Name & " : " & n.ToString & " из " & lsvSelectedDev.Items.Count.ToString
            SecMessage.Update()
            ChanLoc = CType(Item.Tag, channInfo)
            Name = ChanLoc.FullName
            col = ChanLoc.LineColor
            For Each Itm As ListViewItem In lsvFiles.Items
                FData = CType(Itm.Tag, FileData)
                ' NameFnd gives 0 when this file lacks the device, and such a file adds no line.
                ValNum = NameFnd(FData.ROMArr, Name)
                If ValNum > 0 Then PointsAdd(FData.dateArr, FData.ResultArr(ValNum).arr, col, Name)
            Next
        Next
        TChart.Update()
        LabelsUpdate()
        SecMessage.Close()
    End Sub

    ''' <summary>
    ''' Searches from index 1 because index 0 is the date column. Returning Nothing from an Integer
    ''' function yields 0, which therefore means "not found".
    ''' </summary>
    Private Function NameFnd(ByVal RomLine() As String, ByVal NameToFind As String) As Integer 'поиск номера выбранного устройста
        Dim i As Integer
        For i = 1 To RomLine.GetUpperBound(0)
            If NameToFind = RomLine(i) Then Return i
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds one line series of the given dates and values. When thinning is on, about txtReduse
    ''' points are kept by taking every StepNum-th sample.
    ''' </summary>
    Private Sub PointsAdd(ByVal dates() As Date, ByVal Values() As Double, ByVal LineColor As Color, ByVal name As String) 'координаты точек и свойства линии
        Dim newSer As Steema.TeeChart.Styles.FastLine
        Dim LocVal() As Double
        Dim locDate() As Date
        Dim Cnt As Integer
        Dim StepNum As Integer
        Dim ValupBound As Integer
        If cbxReduse.Checked And IsNumeric(txtReduse.Text) Then
            ValupBound = CInt(txtReduse.Text)
            ' The target must lie between 1 and the upper bound, so StepNum is always at least 1.
            If (ValupBound > 0 And ValupBound <= dates.GetUpperBound(0)) Then
                ReDim locDate(dates.GetUpperBound(0))
                ReDim LocVal(Values.GetUpperBound(0))
                ' For example, 1000 samples (upper bound 999) with a target of 100 give CInt(9.99)
                ' = 10. The loop then takes indices 0, 10, … 990, which is 100 points. With upper
                ' bound 10 and a target of 7, the step rounds to 1 and all points are kept.
                StepNum = CInt(dates.GetUpperBound(0) / ValupBound)
                Cnt = 0
                For i As Integer = 0 To dates.GetUpperBound(0) Step StepNum
                    locDate(Cnt) = dates(i)
                    LocVal(Cnt) = Values(i)
                    Cnt = Cnt + 1
                Next
                ' Cnt ends one past the last filled slot, so it is reduced before trimming the
                ' arrays to the points actually taken.
                Cnt -= 1
                ReDim Preserve locDate(Cnt)
                ReDim Preserve LocVal(Cnt)
                dates = locDate
                Values = LocVal
            End If
        End If
        newSer = New Steema.TeeChart.Styles.FastLine
        newSer.DrawAllPoints = False
        newSer.Color = LineColor
        ' The X values are OLE date numbers, so the axis shows them as dates.
        newSer.XValues.DateTime = True
        TChart.Series.Add(newSer)
        newSer.Add(dates, Values)
        newSer.Title = name
    End Sub

#End Region

    Private Sub tsbGraphs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGraphs.Click
        GraphBuild()
    End Sub

    ''' <summary>
    ''' Dots are replaced by commas before the numeric check. A value that passes is rounded by CInt
    ''' and written back as a whole number.
    ''' </summary>
    Private Sub txtReduse_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtReduse.Validating
        Dim tbox As TextBox = CType(sender, TextBox)
        tbox.Text = tbox.Text.Replace(".", ",")
        If Not IsNumeric(tbox.Text) Then
            MessageBox.Show("Введите целочисленное значение больше нуля ")
            tbox.Focus()
            Exit Sub
        End If
        If CInt(tbox.Text) <= 0 Then
            MessageBox.Show("Введите целочисленное значение больше нуля ")
            tbox.Focus()
            Exit Sub
        End If
        tbox.Text = CInt(tbox.Text).ToString
    End Sub

    ''' <summary>
    ''' Toggles the chart between full width and sharing the form with the tab control. The tab
    ''' control shrinks or grows in steps of 20 to animate the change: the shrink stops just above
    ''' 20, and the growth ends at 460. The 480 kept free matches SizeChanged.
    ''' </summary>
    Private Sub TChart_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TChart.MouseDoubleClick
        Dim i As Integer
        If TabControl.Width > 100 Then
            For i = TabControl.Width To 20 Step -20
                TabControl.Width = i
            Next
            TChart.Dock = DockStyle.Fill
        Else
            TChart.Dock = DockStyle.Left
            TChart.Width = Me.Width - 480
            For i = 20 To 470 Step 20
                TabControl.Width = i
            Next
        End If
    End Sub

    Private Sub TChart_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TChart.MouseMove
        ' Static, so the count of misses survives between moves. It grows once per series that is
        ' not under the cursor, and the readout is cleared only after more than 100 misses, so the
        ' last values stay briefly after the cursor leaves a line.
        Static cnt As Integer
        Dim Index As Integer = 0
        Dim ser As Steema.TeeChart.Styles.Series
        Dim lItm As ListViewItem
        For Each ser In TChart.Series
            Index = ser.Clicked(e.Location)
            If Index <> -1 Then
                cnt = 0
                tlblTime.Text = Date.FromOADate(ser(Index).X).ToString
                tlblValue.Text = ser(Index).Y.ToString
                tlblTitle.Text = ser.Title
                ' Every selected-list item is deselected and the one whose FullName equals the
                ' series title is selected, marking which device the point belongs to.
                For Each lItm In lsvSelectedDev.Items
                    lItm.Selected = False
                    If (CType(lItm.Tag, channInfo)).FullName = ser.Title Then
                        lItm.Selected = True
                    End If
                Next
            Else
                cnt += 1
                If cnt > 100 Then
                    tlblTime.Text = ""
                    tlblValue.Text = ""
                    tlblTitle.Text = ""
                End If
            End If
        Next
    End Sub

    Private Sub LogGraphs_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        TChart.Width = Me.Width - 480
    End Sub

    ''' <summary>
    ''' The axis range is in days, so 1/24 is one hour. Under an hour shows minutes and seconds,
    ''' over a day shows day, month and time, and anything between shows hours and minutes.
    ''' </summary>
    Private Sub LabelsUpdate() 'обновление и удаление или добавление дат
        Dim d2 As Double = TChart.Axes.Bottom.Maximum - TChart.Axes.Bottom.Minimum
        Select Case d2
            Case Is < 1 / 24
                TChart.Axes.Bottom.Labels.DateTimeFormat = "mm:(ss)"
            Case Is > 1
                TChart.Axes.Bottom.Labels.DateTimeFormat = "dd.MM  HH:mm"
            Case Else
                TChart.Axes.Bottom.Labels.DateTimeFormat = "HH:mm"
        End Select
    End Sub

    ''' <summary>
    ''' Labels are recomputed after the chart updates, so the format follows the restored full
    ''' range.
    ''' </summary>
    Private Sub TChart_UndoneZoom(ByVal sender As Object, ByVal e As System.EventArgs) Handles TChart.UndoneZoom
        TChart.Update()
        LabelsUpdate()
    End Sub

    Private Sub TChart_Zoomed(ByVal sender As Object, ByVal e As System.EventArgs) Handles TChart.Zoomed
        LabelsUpdate()
    End Sub

    ''' <summary>
    ''' Looks through the charts of every page for a line series whose name, taken as the 2nd and
    ''' 3rd comma-separated parts joined, equals LinName, and returns its border colour. Black is
    ''' returned if none matches.
    ''' </summary>
    Private Function ColFind(ByVal LinName As String) As Color 'цвет линий созданных на странице
        Dim cChart As Xceed.Chart.ChartControl
        Dim Page As frmPage
        For Each le As Object In mdiMain.tscboxPages.Items
            Page = CType(le, frmPage)
            cChart = Page.cChart
            For Each Cht As Xceed.Chart.Core.Chart In cChart.Charts

                ' An exception, such as a name with fewer than three parts or a series that is not
                ' a LineSeries, is swallowed and skips the rest of that chart's series.
                Try
                    For Each Lin As Xceed.Chart.Core.LineSeries In Cht.Series

                        Dim str As String = Split(Lin.Name, ",")(1) & Split(Lin.Name, ",")(2)
                        If str = LinName Then
                            Return Lin.LineBorder.Color
                        End If
                    Next
                Catch ex As Exception
                End Try
            Next
        Next
        Return Color.Black
    End Function

#Region "Описание структур"
    ''' <summary>
    ''' ROMArr(j) names ResultArr(j). Each ResultArr(j).arr is parallel to dateArr, with one entry
    ''' per record.
    ''' </summary>
    Private Structure FileData
        Dim dateArr As Date()
        Dim ROMArr As String()
        Dim ResultArr() As DblArr
    End Structure
    ''' <summary>
    ''' FullName is the raw header field and serves as the matching key. LineColor is the colour
    ''' used for the list text and for the series.
    ''' </summary>
    Private Structure channInfo
        Dim FullName As String
        Dim LineColor As Color
    End Structure
    ''' <summary>
    ''' Wraps a Double array so that an array of these can hold one column of values per device.
    ''' </summary>
    Private Structure DblArr
        Dim arr As Double()
    End Structure

#End Region

End Class
