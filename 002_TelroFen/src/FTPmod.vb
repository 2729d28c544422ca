' Uploads two kinds of files to the configured FTP server on background threads: a Temp copy of
' the results file, and a zip archive of the latest log file. The public Send methods check that
' the file exists, set a busy flag and start a low-priority thread. Each thread connects, logs in,
' lists the current folder, creates the target folder if it is missing, changes into it, sends the
' file and disconnects. Every step starts an asynchronous call and polls it. The two busy flags
' and ftpResultSleepeing keep the uploads apart, and the log upload goes first when each waits for
' the other.
Option Compare Text

Imports Xceed.Ftp
Imports System.Threading

Module FTPmod
    ''' <summary>
    ''' True from ftpResultSend until the result thread ends; the log thread waits on it.
    ''' </summary>
    Public ftpResultSwich As Boolean
    ''' <summary>
    ''' True from ftpLogSend until the log thread ends; the result thread waits on it before doing
    ''' any work.
    ''' </summary>
    Public ftpLogSwich As Boolean
    ''' <summary>
    ''' Path of the log file most recently appended to, set by LogWorksStart; ftpLogSend archives
    ''' and uploads this file.
    ''' </summary>
    Public ftpLastLogFile As String
    ''' <summary>
    ''' Set while the result thread is waiting for a log upload, so the log thread does not wait for
    ''' the result thread in turn; without it both threads would wait on each other forever.
    ''' </summary>
    Public ftpResultSleepeing As Boolean
    ''' <summary>
    ''' Form whose label and progress bar the FTP event handlers update; it is also each client's
    ''' SynchronizingObject.
    ''' </summary>
    Private mainForm As mdiMain

    Public Sub FTPstart()

    End Sub

    Public Sub FTPstop()

    End Sub

    ''' <summary>
    ''' Sets ftpResultSwich before the thread starts, so a log upload started right after already
    ''' sees the result upload as busy. Returns at once; the outcome is reported only through
    ''' AlertAdd.
    ''' </summary>
    Public Sub ftpResultSend()
        Dim fif As System.IO.FileInfo = New System.IO.FileInfo(ProjSett.OutFileName)
        If fif.Exists = False Then
            AlertAdd("(FTP) Не удалось найти копируемый на сервер файл результатов", True, False)
            Exit Sub
        End If
        ftpResultSwich = True
        mainForm = mdiMain
        Dim ftpTrd As Threading.Thread = New Threading.Thread(AddressOf ftpResultSendThread)
        ftpTrd.Name = "FTPResult"
        ftpTrd.Priority = ThreadPriority.Lowest
        ftpTrd.Start()
    End Sub

    Private Sub ftpResultSendThread()
        Dim eitFtpErr As Boolean
        Dim irAsync As IAsyncResult
        Dim ftpC As AsyncFtpClient
        Dim fif As System.IO.FileInfo
        Dim fif1 As System.IO.FileInfo
        Dim fiiFTPList As FtpItemInfoList
        Dim start As Date
        Dim timeOutMinuts As Double


        ' Yields to a running log upload, polling every 50 ms. If DeviceController.Swich goes
        ' False, nothing is sent and only the busy flag is cleared.
        If ftpLogSwich = True Then
            Do While ftpLogSwich = True
                ftpResultSleepeing = True
                Thread.Sleep(50)
                If DeviceController.Swich = False Then GoTo resultEnd
            Loop

        End If
        ftpResultSleepeing = False

        fif = New System.IO.FileInfo(ProjSett.OutFileName)
        ' The upload reads a copy in Temp named tmp plus the original name. It is deleted only
        ' after a successful send, so a failed upload leaves it to be overwritten next time.
        fif1 = fif.CopyTo(Application.StartupPath & "\Temp\tmp" & fif.Name, True)
        eitFtpErr = False
        ' One one-minute budget measured from start covers connect, login, listing, folder
        ' creation and sending together, not each step separately.
        timeOutMinuts = 1
        start = Now

        ftpC = New AsyncFtpClient()
        AddHandler ftpC.CommandSent, AddressOf onCommSend
        AddHandler ftpC.ReplyReceived, AddressOf onRepRec
        ' Raising the client's events through the main form lets onCommSend and onRepRec set the
        ' label's text.
        ftpC.SynchronizingObject = mainForm


        Try
            irAsync = ftpC.BeginConnect(ProjSett11.FTPServerAddres, Nothing, Nothing)
            ' The polling pattern used for every step: pump messages, sleep 10 ms, and jump to
            ' sendEnd once the minute is spent or the device switch goes off. End is called only
            ' after completion, so its exceptions land in the Catch.
            Do While irAsync.IsCompleted = False
                Application.DoEvents()
                Threading.Thread.Sleep(10)
                If (start.AddMinutes(timeOutMinuts) < Now) Then
                    GoTo sendEnd
                End If
                If DeviceController.Swich = False Then GoTo sendEnd
            Loop
            ftpC.EndConnect(irAsync)
        Catch ex As Exception
            AlertAdd("(FTP) Не удалось соединиться с FTP сервером, возможно отсутствует подключение к интернету, либо введен несуществующий адрес", True, False)
            eitFtpErr = True
        End Try

        If eitFtpErr = False Then
            Try
                irAsync = ftpC.BeginLogin(ProjSett11.FTPLogin, ProjSett11.FTPPassword, Nothing, Nothing)
                Do While irAsync.IsCompleted = False
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                    If (start.AddMinutes(timeOutMinuts) < Now) Then
                        GoTo sendEnd
                    End If
                    If DeviceController.Swich = False Then GoTo sendEnd
                Loop
                ftpC.EndLogin(irAsync)
            Catch ex As Exception
                AlertAdd("(FTP) Не удалось выполнить Login. Возможно вы указали неправильные имя пользователя или пароль", True, False)
                eitFtpErr = True
            End Try
        End If

        If eitFtpErr = False Then
            Try
                ' Lists the folder the login left the client in, since no folder is passed.
                irAsync = ftpC.BeginGetFolderContents(Nothing, Nothing)
                Do While irAsync.IsCompleted = False
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                    If (start.AddMinutes(timeOutMinuts) < Now) Then
                        GoTo sendEnd
                    End If
                    If DeviceController.Swich = False Then GoTo sendEnd
                Loop
                fiiFTPList = ftpC.EndGetFolderContents(irAsync)
            Catch ex As Exception
                AlertAdd("(FTP) Не удалось получить содержимое корневой папки ", True, False)
                eitFtpErr = True
            End Try
        End If

        If eitFtpErr = False Then
            Try
                For Each fiiFTP As FtpItemInfo In fiiFTPList
                    ' Option Compare Text makes this name match case-insensitive; a match jumps
                    ' past folder creation straight to changing into the folder.
                    If fiiFTP.Type = FtpItemType.Folder And fiiFTP.Name = ProjSett11.FTPResultFolder Then
                        GoTo existFolder
                    End If
                Next
                'Создаем папку
                irAsync = ftpC.BeginCreateFolder(ProjSett11.FTPResultFolder, Nothing, Nothing)
                Do While irAsync.IsCompleted = False
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                    If (start.AddMinutes(timeOutMinuts) < Now) Then
                        GoTo sendEnd
                    End If
                    If DeviceController.Swich = False Then GoTo sendEnd
                Loop
                ftpC.EndCreateFolder(irAsync)
            Catch ex As Exception
                AlertAdd("(FTP) Не удалось создать папку для результатов на сервере ", True, False)
                eitFtpErr = True
            End Try
        End If
existFolder:

        If eitFtpErr = False Then
            Try
                ftpC.ChangeCurrentFolder(ProjSett11.FTPResultFolder)
                ' fif1 is the local copy, and fif.Name gives the remote file the original name
                ' without the tmp prefix.
                irAsync = ftpC.BeginSendFile(fif1.FullName, fif.Name, Nothing, Nothing)
                Do While irAsync.IsCompleted = False
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                    If (start.AddMinutes(timeOutMinuts) < Now) Then
                        GoTo sendEnd
                    End If
                    If DeviceController.Swich = False Then GoTo sendEnd
                Loop
                ftpC.EndSendFile(irAsync)
            Catch ex As Exception
                AlertAdd("(FTP) Не удалось выполнить отправку файла результатов на FTP сервер ", True, False)
                eitFtpErr = True
            End Try
            If eitFtpErr = False Then fif1.Delete()
        End If
sendEnd:

        ' The message depends only on elapsed time, so it also appears when a step failed with an
        ' error after the minute had passed.
        If start.AddMinutes(timeOutMinuts) < Now Then
            AlertAdd("(FTP) Таймаут (1 минута) при попытке отправить результаты", False, False)
        End If
        ' Disconnects only if a connection exists. This wait gets an extra half minute, ending 1.5
        ' minutes after start, and any disconnect error is ignored.
        If ftpC.Connected = True Then
            Try
                irAsync = ftpC.BeginDisconnect(Nothing, Nothing)
                Do While irAsync.IsCompleted = False
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                    If (start.AddMinutes(timeOutMinuts + 0.5) < Now) Then
                        GoTo disconnectEnd
                    End If
                Loop
                ftpC.EndDisconnect(irAsync)
            Catch ex As Exception

            End Try
        End If
disconnectEnd:
        ' Reached after any outcome once the client exists; the early abort while waiting for the
        ' log upload jumps below this, before any client was created.
        RemoveHandler ftpC.CommandSent, AddressOf onCommSend
        RemoveHandler ftpC.ReplyReceived, AddressOf onRepRec
resultEnd:
        ' Clearing the flag releases a log thread waiting on it.
        ftpResultSwich = False


    End Sub

    Private Sub onCommSend(ByVal sender As Object, ByVal e As CommandSentEventArgs)
        mainForm.lblFTPResultCommand.Text = e.Command

    End Sub

    Private Sub onRepRec(ByVal sender As Object, ByVal e As ReplyReceivedEventArgs)
        mainForm.lblFTPResultCommand.Text = e.Reply.ToString()
    End Sub

    ''' <summary>
    ''' Same pattern as ftpResultSend, for the file in ftpLastLogFile. The existence check is on the
    ''' plain log, while the thread uploads a zip made from it.
    ''' </summary>
    Public Sub ftpLogSend()
        Dim fif As System.IO.FileInfo = New System.IO.FileInfo(ftpLastLogFile)
        If fif.Exists = False Then
            AlertAdd("(FTP) Не удалось найти копируемый на сервер файл журнал", True, False)
            Exit Sub
        End If
        ftpLogSwich = True
        mainForm = mdiMain
        Dim ftpTrd As Threading.Thread = New Threading.Thread(AddressOf ftpLogSendThread)
        ftpTrd.Name = "FTPLog"
        ftpTrd.Priority = ThreadPriority.Lowest
        ftpTrd.Start()

    End Sub

    Private Sub ftpLogSendThread()
        Dim archiveFile As String
        Dim eitFtpErr As Boolean
        Dim irAsync As IAsyncResult
        Dim ftpC As AsyncFtpClient
        Dim fif As System.IO.FileInfo
        Dim fiiFTPList As FtpItemInfoList


        ' Waits for the result upload to finish, but stops waiting once the result thread is
        ' itself waiting for this log upload, so the log goes first. Ends without uploading if
        ' DeviceController.Swich goes False.
        Do While ftpResultSwich = True
            Thread.Sleep(50)
            If DeviceController.Swich = False Then GoTo logEnd
            If ftpResultSleepeing = True Then Exit Do
        Loop

        ' The zip is built in Temp; if it does not exist afterwards, the thread only clears its
        ' flag.
        archiveFile = LogArchive()
        fif = New System.IO.FileInfo(archiveFile)
        If fif.Exists = False Then
            GoTo logEnd
        End If


        eitFtpErr = False
        ftpC = New AsyncFtpClient()
        ftpC.SynchronizingObject = mainForm
        AddHandler ftpC.CommandSent, AddressOf onCommSend
        AddHandler ftpC.ReplyReceived, AddressOf onRepRec
        ' Unlike the result upload, progress and disconnect events drive the log progress bar.
        AddHandler ftpC.FileTransferStatus, AddressOf onProgressChange
        AddHandler ftpC.Disconnected, AddressOf onDisconnected


        Try
            irAsync = ftpC.BeginConnect(ProjSett11.FTPServerAddres, Nothing, Nothing)
            ' Same polling as the result upload but with no time limit; only
            ' DeviceController.Swich ends a wait early.
            Do While irAsync.IsCompleted = False
                Application.DoEvents()
                Threading.Thread.Sleep(10)
                If DeviceController.Swich = False Then GoTo logSendEnd
            Loop
            ftpC.EndConnect(irAsync)
        Catch ex As Exception
            AlertAdd("(FTP) Не удалось соединиться с FTP сервером, возможно отсутствует подключение к интернету, либо введен несуществующий адрес", True, False)
            eitFtpErr = True
        End Try

        If eitFtpErr = False Then
            Try
                irAsync = ftpC.BeginLogin(ProjSett11.FTPLogin, ProjSett11.FTPPassword, Nothing, Nothing)
                Do While irAsync.IsCompleted = False
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                    If DeviceController.Swich = False Then GoTo logSendEnd
                Loop
                ftpC.EndLogin(irAsync)
            Catch ex As Exception
                AlertAdd("(FTP) Не удалось выполнить Login. Возможно вы указали неправильные имя пользователя или пароль", True, False)
                eitFtpErr = True
            End Try
        End If

        If eitFtpErr = False Then
            Try
                irAsync = ftpC.BeginGetFolderContents(Nothing, Nothing)
                Do While irAsync.IsCompleted = False
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                    If DeviceController.Swich = False Then GoTo logSendEnd
                Loop
                fiiFTPList = ftpC.EndGetFolderContents(irAsync)
            Catch ex As Exception
                AlertAdd("(FTP) Не удалось получить содержимое корневой папки ", True, False)
                eitFtpErr = True
            End Try
        End If

        If eitFtpErr = False Then
            Try
                For Each fiiFTP As FtpItemInfo In fiiFTPList
                    If fiiFTP.Type = FtpItemType.Folder And fiiFTP.Name = ProjSett11.FTPLogFolder Then
                        ' With text comparison the match ignores case, so this stores the server's
                        ' spelling of the folder name in the setting.
                        ProjSett11.FTPLogFolder = fiiFTP.Name
                        GoTo existFolder
                    End If
                Next
                'Создаем папку
                irAsync = ftpC.BeginCreateFolder(ProjSett11.FTPLogFolder, Nothing, Nothing)
                Do While irAsync.IsCompleted = False
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                    If DeviceController.Swich = False Then GoTo logSendEnd
                Loop
                ftpC.EndCreateFolder(irAsync)
            Catch ex As Exception
                AlertAdd("(FTP) Не удалось создать папку для журналов на сервере ", True, False)
                eitFtpErr = True
            End Try
        End If
existFolder:

        If eitFtpErr = False Then
            Try
                ftpC.ChangeCurrentFolder(ProjSett11.FTPLogFolder)
                irAsync = ftpC.BeginSendFile(fif.FullName, fif.Name, Nothing, Nothing)
                Do While irAsync.IsCompleted = False
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                    If DeviceController.Swich = False Then GoTo logSendEnd
                Loop
                ftpC.EndSendFile(irAsync)
            Catch ex As Exception
                AlertAdd("(FTP) Не удалось выполнить отправку файла журнала на FTP сервер ", True, False)
                eitFtpErr = True
            End Try
            ' Only the temporary zip is deleted on success; the log file itself stays in the log
            ' folder.
            If eitFtpErr = False Then fif.Delete()
        End If
logSendEnd:

        ' This disconnect wait has neither a time limit nor a DeviceController.Swich check.
        If ftpC.Connected = True Then
            Try
                irAsync = ftpC.BeginDisconnect(Nothing, Nothing)
                Do While irAsync.IsCompleted = False
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                Loop 'отличие от  ResultFTP
                ftpC.EndDisconnect(irAsync)
            Catch ex As Exception

            End Try
        End If
        RemoveHandler ftpC.CommandSent, AddressOf onCommSend
        RemoveHandler ftpC.ReplyReceived, AddressOf onRepRec
        RemoveHandler ftpC.FileTransferStatus, AddressOf onProgressChange
        RemoveHandler ftpC.Disconnected, AddressOf onDisconnected

logEnd:
        ftpLogSwich = False

    End Sub

    ''' <summary>
    ''' Packs ftpLastLogFile into Temp under its name with the last three characters replaced by
    ''' zip, e.g. journal.log becomes journal.zip, and returns that path. An existing zip of that
    ''' name is deleted first, so the archive holds only the current log.
    ''' </summary>
    Private Function LogArchive() As String
        Dim fif As System.IO.FileInfo
        Dim afDest As Xceed.FileSystem.AbstractFile
        Dim afSours As Xceed.FileSystem.AbstractFile
        Dim fileName As String
        fif = New System.IO.FileInfo(ftpLastLogFile)
        fileName = Left(fif.Name, fif.Name.Length - 3) & "zip"

        afDest = New Xceed.FileSystem.DiskFile(Application.StartupPath & "\Temp\" & fileName)
        If afDest.Exists = True Then
            afDest.Delete()

        End If
        Dim zipArchive As New Xceed.Zip.ZipArchive(afDest)
        afSours = New Xceed.FileSystem.DiskFile(ftpLastLogFile)

        afSours.CopyTo(zipArchive, True)
        Return afDest.FullName

    End Function

    ''' <summary>
    ''' AllBytesPercent is the overall transfer progress in percent, passed straight to the progress
    ''' bar.
    ''' </summary>
    Private Sub onProgressChange(ByVal sender As Object, ByVal e As FileTransferStatusEventArgs)
        mainForm.prgLog.Value = e.AllBytesPercent
    End Sub
    ''' <summary>
    ''' Resets the bar when the log client disconnects.
    ''' </summary>
    Private Sub onDisconnected(ByVal sender As Object, ByVal e As System.EventArgs)
        mainForm.prgLog.Value = 0
    End Sub

End Module
