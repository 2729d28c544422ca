' Writes periodic rows of values to a semicolon-separated log file and starts a new file when
' needed. LogWorksStart is throttled to LogInterval seconds and continues the newest .log file in
' LogFolder. It starts a new file when there is none, when the newest is older than LogDaysInLog
' days, or when its header no longer matches the rows of frmResult.lstResultTable. CheckROMLine
' and AppendNewLine read back the header built by FileCreate and cut each column to its key. The
' chosen path goes to ftpLastLogFile for the FTP upload.
Option Compare Text


Module LogWorks

    Public Sub LogWorksStart()
        ' Keeps the time of the last accepted call between calls. The first call only records the
        ' time and returns, unless LogInterval is zero or less. With LogInterval 60, a call 30 s
        ' later returns, and a call 61 s later writes and restarts the count.
        Static last As Date
        Dim lastLogFile As String
        Dim dcInFile As System.IO.DirectoryInfo
        Dim fileList(0) As String
        Dim findLogFile As String
        Dim fileCDate As Date

        If ProjSett11.LogActive = False Then
            Exit Sub
        End If
        If last = Nothing Then
            last = Now
        End If
        If last.AddSeconds(ProjSett11.LogInterval) > Now Then
            Exit Sub
        Else
            last = Now
        End If

        If System.IO.Directory.Exists(ProjSett11.LogFolder) = False Then
            If ProjSett11.LogFolder = "" Then
                Exit Sub
            End If

            ' Treats the first three characters as the drive root and the rest as a subfolder
            ' path, e.g. D:\Logs\Run gives root D:\ and subfolder Logs\Run, so the setting must
            ' start with a drive-letter root.
            dcInFile = New System.IO.DirectoryInfo(Left(ProjSett11.LogFolder, 3))
            dcInFile.CreateSubdirectory(Right(ProjSett11.LogFolder, ProjSett11.LogFolder.Length - 3))
            lastLogFile = FileCreate()

        Else
            fileList = System.IO.Directory.GetFiles(ProjSett11.LogFolder, "*.log", System.IO.SearchOption.TopDirectoryOnly)
            If fileList.Length = 0 Then
                lastLogFile = FileCreate()
            Else
                ' Continues the newest file by creation time unless it is too old or its columns
                ' differ from the current table.
                lastLogFile = FileSearch(fileList, True)
                fileCDate = System.IO.File.GetCreationTime(lastLogFile)
                If fileCDate.AddDays(ProjSett11.LogDaysInLog) < Now Then
                    lastLogFile = FileCreate()
                Else

                    If Not CheckROMLine(lastLogFile) Then
                        lastLogFile = FileCreate()
                    End If

                End If
            End If

        End If

        ' Every accepted call appends exactly one data row, to either a new or an existing file.
        AppendNewLine(lastLogFile)
        ftpLastLogFile = lastLogFile
        ' Each call deletes at most one file: the oldest .log by creation time, if it is older
        ' than LogOlder days. A failed delete is ignored.
        If ProjSett11.LogDeleteOldFiles = True Then
            ReDim fileList(0)
            fileList = System.IO.Directory.GetFiles(ProjSett11.LogFolder, "*.log", System.IO.SearchOption.TopDirectoryOnly)
            If fileList.Length = 0 Then Exit Sub
            findLogFile = FileSearch(fileList, False)
            fileCDate = System.IO.File.GetCreationTime(findLogFile)
            If fileCDate.AddDays(ProjSett11.LogOlder) < Now Then
                On Error Resume Next
                System.IO.File.Delete(findLogFile)
                On Error GoTo 0
            End If

        End If

    End Sub

    Private Function FileCreate() As String
        Dim sw2 As System.IO.FileStream
        Dim fInLog As System.IO.FileInfo
        Dim sw1 As System.IO.StreamWriter
        Dim i As Integer
        Dim logName As String
        Dim firstString = "log"
        ' Now.ToString follows the current culture; its dots, spaces and colons become underscores
        ' so the time can form part of the file name.
        logName = ProjSett11.LogFileName & Now.ToString
        logName = logName.Replace(".", "_")
        logName = logName.Replace(" ", "_")
        logName = logName.Replace(":", "_")
        logName = ProjSett11.LogFolder & "\" & logName & ".log"
        sw2 = System.IO.File.Create(logName)
        sw2.Close()
        'filling first line
        For i = 0 To frmResult.lstResultTable.Items.Count - 1
            firstString = firstString & ";" & frmResult.lstResultTable.Items.Item(i).SubItems("ROM").Text & frmResult.lstResultTable.Items.Item(i).Tag.ToString & "(" & frmResult.lstResultTable.Items.Item(i).Text & "_" & frmResult.lstResultTable.Items.Item(i).SubItems("ValType").Text & ")"
        Next
        fInLog = New System.IO.FileInfo(logName)
        sw1 = fInLog.AppendText()
        sw1.WriteLine(firstString)
        sw1.Close()
        Return logName

    End Function

    ''' <summary>
    ''' Returns the newest file by creation time when last is True, otherwise the oldest; on equal
    ''' times the earlier entry in the list wins. The list must not be empty, since its first entry
    ''' is read before the loop.
    ''' </summary>
    Private Function FileSearch(ByVal fileList() As String, ByVal last As Boolean) As String
        Dim lastDate As Date
        Dim i As Integer
        Dim lastFileName As String

        lastDate = System.IO.File.GetCreationTime(fileList(0))
        lastFileName = fileList(0)
        For i = 0 To fileList.GetUpperBound(0)
            If last Then
                If lastDate < System.IO.File.GetCreationTime(fileList(i)) Then
                    lastDate = System.IO.File.GetCreationTime(fileList(i))
                    lastFileName = fileList(i)
                End If
            Else
                If lastDate > System.IO.File.GetCreationTime(fileList(i)) Then
                    lastDate = System.IO.File.GetCreationTime(fileList(i))
                    lastFileName = fileList(i)
                End If
            End If
        Next
        Return lastFileName

    End Function

    Private Function CheckROMLine(ByVal FileName As String) As Boolean
        Dim fInR As System.IO.FileInfo
        Dim sr As System.IO.StreamReader
        Dim fristStr As String
        Dim strArr() As String
        Dim i As Integer
        Dim pos As Integer
        Dim romExist As ArrayList
        Dim romControll As ArrayList
        Dim romExistItem As Object
        Dim romControllItem As Object

        fInR = New System.IO.FileInfo(FileName)
        sr = fInR.OpenText()
        fristStr = sr.ReadLine
        sr.Close()

        ' Empty fields are dropped, so a trailing or doubled semicolon adds no column.
        strArr = fristStr.Split(New String() {";"}, System.StringSplitOptions.RemoveEmptyEntries)

        ' Under Option Compare Text, this check for the log marker ignores case.
        If strArr(0) <> "log" Then
            Return False

        End If
        pos = 0
        For i = 1 To strArr.GetUpperBound(0)
            pos = strArr(i).IndexOf("(")
            strArr(i) = Left(strArr(i), pos)
        Next

        romExist = New ArrayList
        For i = 0 To frmResult.lstResultTable.Items.Count - 1
            romExist.Add(frmResult.lstResultTable.Items.Item(i).SubItems("ROM").Text & frmResult.lstResultTable.Items.Item(i).Tag.ToString)

        Next

        romControll = New ArrayList

        ' Compares header keys and current table keys as sets in both directions. Order and
        ' repeated keys don't matter, but a key missing on either side forces a new file.
        ' ArrayList.Contains uses Equals, so this match is case-sensitive.
        For i = 1 To strArr.GetUpperBound(0)
            romControll.Add(strArr(i))

        Next

        For Each romExistItem In romExist
            If Not romControll.Contains(romExistItem) Then
                Return False
            End If
        Next
        For Each romControllItem In romControll
            If Not romExist.Contains(romControllItem) Then
                Return False
            End If
        Next

        Return True


    End Function

    ''' <summary>
    ''' Builds the row from the file's own header rather than the table, so its columns line up with
    ''' the header. A failure to read the header is reported through AlertAdd, and nothing is
    ''' written.
    ''' </summary>
    Private Function AppendNewLine(ByVal fileName As String) As Integer
        Dim fifAppLine As System.IO.FileInfo
        Dim dataLine As String
        Dim sr As System.IO.StreamReader
        Dim sw As System.IO.StreamWriter
        Dim fifHead As System.IO.FileInfo
        Dim i As Integer
        Dim headerStr As String
        Dim posIn As Integer
        Dim strArr() As String
        Dim value As String
        Dim svalue As String

        fifHead = New System.IO.FileInfo(fileName)

        Try
            sr = fifHead.OpenText()
        Catch ex As Exception
            AlertAdd("Ошибка при работе с файлом журналом", True, False)
            Exit Function
        End Try
        headerStr = sr.ReadLine()
        Try
            sr.Close()
        Catch ex As Exception
            AlertAdd("Ошибка при работе с файлом журналом", True, False)
            Exit Function
        End Try


        strArr = headerStr.Split(New String() {";"}, System.StringSplitOptions.RemoveEmptyEntries)

        posIn = 0
        'Find substring "(" hack clear ROM index
        For i = 1 To strArr.GetUpperBound(0)
            posIn = strArr(i).IndexOf("(")
            strArr(i) = Left(strArr(i), posIn)
        Next
        'Start to Put Line
        dataLine = Now.ToOADate.ToString
        svalue = ""

        For i = 1 To strArr.GetUpperBound(0)
            ' Each key is split into all but its last character and its last character, e.g. 12A
            ' gives 12 and A, so a key splits as built only when Tag is one character.
            value = ResultWorks.lstFill(Left(strArr(i), strArr(i).Length - 1), Right(strArr(i), 1), svalue).ToString

            dataLine = dataLine & ";" & value

        Next

        fifAppLine = New System.IO.FileInfo(fileName)
        ' Mono has no creation time and gives the last write time for it, so the write time is set
        ' back to the creation time: LogDaysInLog and LogOlder count from the file's creation.
        Dim created As Date = System.IO.File.GetCreationTime(fileName)

        Try
            sw = fifAppLine.AppendText()
            sw.WriteLine(dataLine)
            sw.Close()
            System.IO.File.SetLastWriteTime(fileName, created)
        Catch ex As Exception
            AlertAdd("Ошибка при работе с файлом журналом", True, False)
        End Try

    End Function


End Module
