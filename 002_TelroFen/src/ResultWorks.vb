' Refreshes a result table from the device tree, writes each value to a results file, then starts
' the FTP upload of results and log and adds a chart point. ResultStart walks the rows of
' frmResult.lstResultTable. Each row's Name is a tree node name and its Tag a value index, which
' lstFill resolves through nodeSearch to a TMDevice and that device's result. lstResultItemAdd
' builds rows with the named subitems Path, ROM, Value, ValType and Info, which the other methods
' address by name. LstItemInit fills a row's labels, and ReinitAllItems reruns it over every row.
Option Compare Text
Option Explicit On
Option Strict On
Imports TelroFen.ChartWorks.ChartWorks
Imports System.IO
Module ResultWorks
    Public Sub ResultStart()
        Dim resultWriter As StreamWriter

        '* Запись общих результатов
        Dim resultDB As New FileInfo(ProjSett.OutFileName)
        ' CreateText needs an existing folder, so the folder is created first for a fresh output
        ' path.
        If Not resultDB.Directory.Exists Then resultDB.Directory.Create()
        Try
            ' CreateText overwrites the file, so it holds only the latest snapshot, headed by the
            ' time as an OLE Automation date.
            resultWriter = resultDB.CreateText
            resultWriter.WriteLine(Now.ToOADate.ToString) ' Время записи
        Catch ex As Exception
            AlertAdd("Не удалось открыть файл результатов", True, False)
        End Try

        Dim item As ListViewItem, numString As String
        Dim strInfo As String
        For Each item In frmResult.lstResultTable.Items
            ' lstFill sets info only on failure, so the string is cleared for each row; otherwise
            ' a previous row's message would carry over.
            strInfo = "" ' обнуляем строку информации возможных ошибках
            ' The Tag holds the value index set by lstResultItemAdd.
            numString = lstFill(item.Name, Convert.ToInt32(item.Tag), strInfo).ToString

            item.SubItems("Value").Text = numString
            item.SubItems("Info").Text = strInfo
            ' Repaints the list while the loop runs, so rows update one by one.
            frmResult.lstResultTable.Update()

            If resultDB.Exists Then
                Dim vType As Integer = Convert.ToInt32(item.Tag)

                Try
                    ' The decimal comma becomes a dot so that the comma can separate fields; for
                    ' example, value "21,5", name ABC and type 2 give "21.5,ABC2".
                    resultWriter.WriteLine(numString.Replace(",", ".") & "," & item.Name & vType)
                Catch ex As Exception
                    AlertAdd("Не удалось выполнить запись в файл результатов", True, False)
                End Try
            End If
        Next

        Try
            resultWriter.Close()
        Catch ex As Exception
            AlertAdd("Ошибка при попытке закрыть файл результатов", True, False)
        End Try


        '* Отправка данных на сервер

        CanRead = False

        ' Static locals start at the first call's time and persist across calls, so the first
        ' upload waits a full interval.
        Static ftpTime As Date = Now
        Static ftpLogTime As Date = Now

        ' Передача на сервер
        If ftpTime.AddSeconds(ProjSett11.FTPResultInterval) < Now _
        And ftpResultSwich = False Then
            ' The timer is reset before the enable flags are checked, so the interval counts from
            ' the last check either way.
            ftpTime = Now
            If ProjSett11.FTPtoPutResults = True And ProjSett11.FTPActive = True Then
                ftpResultSend()
            End If
        End If

        '* Отправка журнала LogWorks

        ' Начатть с записи в журнал 
        LogWorksStart()

        ' The log is sent only while logging is active and the last log file name is known.
        If ProjSett11.FTPtoSincLog = True And ProjSett11.FTPActive = True Then
            If ProjSett11.LogActive = False Then
                AlertAdd("(FTP) журнал не ведется. Нет смысла отправлять необновляемый журнал", True, False)
            ElseIf ftpLastLogFile = "" Then
                AlertAdd("(FTP) не могу отправить журнал, возможно с момента запуска программы не произошло ни одной записи в журнал,.. имя последнего журнала неизвестно", True, False)
            Else
                ' Limited to once per FTPLogInterval seconds, and only while ftpLogSwich is False.
                If ftpLogTime.AddSeconds(ProjSett11.FTPLogInterval) < Now _
                And ftpLogSwich = False Then
                    ftpLogTime = Now
                    ftpLogSend()
                End If
            End If
        End If

        '* Запись в график
        ChartDataAdd()
    End Sub

    ''' <summary>
    ''' Returns -99, with a reason in info, for a negative index, a missing node, or a disabled or
    ''' offline device. Otherwise it casts DevPropertyes by devType and reads result(valType). An
    ''' unlisted devType returns 0 and leaves info unchanged.
    ''' </summary>
    Public Function lstFill(ByVal strName As String, ByVal valType As Integer, ByRef info As String) As Double
        If valType < 0 Then Return -99
        Dim nTree As TreeNode = nodeSearch(varFrmTopTree.trvTop.Nodes(0), strName)
        If nTree Is Nothing Then info = "Устройство отсутствует в сети" : Return -99

        Dim Dev As TMDevice = CType(nTree.Tag, TMDevice), Value As Double

        ' Enabled is checked first, so a device that is both disabled and offline reports as
        ' disabled.
        If Not Dev.enabled Then info = "Устройство выключенно" : Return -99
        If Not Dev.online Then info = "Устройство OffLine" : Return -99

        Select Case Dev.devType
            Case 4
                Dim dev4 As DevTMP = CType(Dev.DevPropertyes, DevTMP)

                Value = dev4.result(valType)
            Case 5
                Dim dev5 As Dev2438 = CType(Dev.DevPropertyes, Dev2438)
                Value = dev5.result(valType)

            Case 7
                Dim dev7 As DevPsiho = CType(Dev.DevPropertyes, DevPsiho)
                Value = dev7.result(valType)
            Case 8
                Dim dev8 As Dev2450 = CType(Dev.DevPropertyes, Dev2450)
                ' Pending settings only add a note; the current result is still returned.
                If dev8.config Then
                    info = "Новые настройки будут примененны при следующем опросе."
                End If

                Value = dev8.result(valType)
            Case 10
                Dim dev10 As DevIntegral = CType(Dev.DevPropertyes, DevIntegral)
                Value = dev10.result(valType)
            Case 11
                Dim dev11 As DevFunction = CType(Dev.DevPropertyes, DevFunction)
                Value = dev11.result(valType)
        End Select
        ' A device result of -99 is treated as an error too.
        If Value = -99 Then info = "Устройство вызвало ошибку, либо измерение данной величины отключенно."
        Return Value
    End Function

    ''' <summary>
    ''' Unlike lstFill, this does not stop for offline or disabled devices: it still reads the value
    ''' and description and shows the state in Info.
    ''' </summary>
    Public Sub LstItemInit(ByVal lstItem As ListViewItem)
        Dim name As String = lstItem.Name, valType As Integer = Convert.ToInt32(lstItem.Tag)
        Dim nTree As TreeNode
        Dim info As String = ""

        nTree = nodeSearch(frmTopTree.trvTop.Nodes(0), name)
        If nTree Is Nothing Then
            lstItem.Text = "Отсутствует"
            lstItem.SubItems("Path").Text = ""
            lstItem.SubItems("ROM").Text = lstItem.Name
            lstItem.SubItems("Value").Text = ""
            lstItem.SubItems("ValType").Text = ""

            lstItem.SubItems("Info").Text = "Узел не найден"
            Exit Sub
        End If


        Dim Dev As TMDevice = CType(nTree.Tag, TMDevice)
        Dim strvalType As String
        Dim value As Double
        If Not Dev.online Then info = "Устройство OffLine"
        ' Assigned after the offline check, so the disabled message wins when both apply.
        If Not Dev.enabled Then info = "Устройство Выключенно"

        lstItem.Text = nTree.Text
        lstItem.SubItems("Path").Text = nTree.FullPath
        lstItem.SubItems("ROM").Text = nTree.Name

        Select Case Dev.devType
            Case 4
                Dim dev4 As DevTMP = CType(Dev.DevPropertyes, DevTMP)
                value = dev4.result(valType)
                strvalType = dev4.descript(valType)
            Case 5
                Dim dev5 As Dev2438 = CType(Dev.DevPropertyes, Dev2438)
                value = dev5.result(valType)
                strvalType = dev5.descript(valType)
            Case 7
                Dim dev7 As DevPsiho = CType(Dev.DevPropertyes, DevPsiho)
                value = dev7.result(valType)
                strvalType = dev7.descript(valType)
            Case 8
                Dim dev8 As Dev2450 = CType(Dev.DevPropertyes, Dev2450)
                value = dev8.result(valType)
                strvalType = dev8.descript(valType)
            Case 10
                Dim Dev10 As DevIntegral = CType(Dev.DevPropertyes, DevIntegral)
                value = Dev10.result(valType)
                strvalType = Dev10.descript(valType)
            Case 11
                Dim Dev11 As DevFunction = CType(Dev.DevPropertyes, DevFunction)
                value = Dev11.result(valType)
                strvalType = Dev11.descript(valType)
            ' For an unlisted type, the name and path are already set, but Value, ValType and Info
            ' keep their old text.
            Case Else
                Exit Sub
        End Select

        ' Uses the current culture's decimal separator, whereas ResultStart converts commas for
        ' the file.
        lstItem.SubItems("Value").Text = value.ToString
        lstItem.SubItems("ValType").Text = strvalType
        lstItem.SubItems("Info").Text = info

    End Sub

    Public Sub lstResultItemAdd(ByVal valueIndex As Integer, _
                                Optional ByVal nodeName As String = "")

        ' With no name given, the node selected in the tree is used.
        If nodeName = "" Then nodeName = frmTopTree.trvTop.SelectedNode.Name

        Dim lstItm As New ListViewItem
        lstItm.Name = nodeName
        lstItm.Tag = valueIndex

        Dim imSpath As New ListViewItem.ListViewSubItem
        imSpath.Name = "Path"
        Dim imSrom As New ListViewItem.ListViewSubItem
        imSrom.Name = "ROM"
        Dim imSvalue As New ListViewItem.ListViewSubItem
        imSvalue.Name = "Value"
        Dim imSvalType As New ListViewItem.ListViewSubItem
        imSvalType.Name = "ValType"
        Dim imSInfo As New ListViewItem.ListViewSubItem
        imSInfo.Name = "Info"

        ' The subitems are found by name elsewhere; this order sets their display columns after
        ' the item text.
        lstItm.SubItems.Add(imSpath)
        lstItm.SubItems.Add(imSrom)
        lstItm.SubItems.Add(imSvalue)
        lstItm.SubItems.Add(imSvalType)
        lstItm.SubItems.Add(imSInfo)

        frmResult.lstResultTable.Items.Add(lstItm)

        ' Fills the new row at once so that it shows the node's label and value.
        LstItemInit(lstItm)
    End Sub

    ''' <summary>
    ''' Refreshes the labels, values and descriptions of every row, for example after the tree
    ''' changes.
    ''' </summary>
    Public Sub ReinitAllItems()
        Dim item As ListViewItem
        For Each item In frmResult.lstResultTable.Items
            LstItemInit(item)
        Next
    End Sub
End Module
