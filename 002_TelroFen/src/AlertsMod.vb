' Records alert messages and turns device-network return codes into a simple result of 1 for
' success or -1 for failure. AlertAdd plays the configured sound according to the alert settings
' and the crash flags. On the main thread it inserts the message into the frmAlerts list; other
' threads only queue it in MinMode.AlertArray under a lock. The ErrCh* functions raise alerts
' through AlertAdd. ErrChSearch, ErrChCoupWorks and ErrChAccess then try to recover through
' NetworkService before they report failure.
Option Compare Text
Imports System.Timers

Module AlertsMod
    ''' <summary>
    ''' Добавляет сообщение тревоги в лог и при включенной сигналиации
    ''' воспроизводит её
    ''' </summary>
    Public Sub AlertAdd(ByVal AlertStr As String, Optional ByVal crash As Boolean = False, Optional ByVal controlCrash As Boolean = False)
        ' The sound file is validated on every call. A missing file is replaced by Error.wav from
        ' the startup folder, and failing that the setting is cleared, so the playback checks
        ' below are skipped. The change is written into the shared settings object.
        If Not IO.File.Exists(ProjSett11.AlertSoundFile) Then
            If IO.File.Exists(Application.StartupPath & "\Error.wav") Then
                ProjSett11.AlertSoundFile = Application.StartupPath & "\Error.wav"
            Else
                ProjSett11.AlertSoundFile = ""
            End If
        End If

        ' The three checks are independent, so one call with crash and controlCrash both True and
        ' all three flags on starts playback three times in a row.
        If ProjSett11.AlertAnyErr = True And ProjSett11.AlertSoundFile <> "" Then
            Dim Sp As New System.Media.SoundPlayer(ProjSett11.AlertSoundFile)
            Sp.Play()
            Sp.Dispose()
        End If

        If crash = True And ProjSett11.AlertOnCrach And ProjSett11.AlertSoundFile <> "" Then
            Dim Sp As New System.Media.SoundPlayer(ProjSett11.AlertSoundFile)
            Sp.Play()
            Sp.Dispose()
        End If
        If controlCrash = True And ProjSett11.AlertOnControlCrach And ProjSett11.AlertSoundFile <> "" Then
            Dim Sp As New System.Media.SoundPlayer(ProjSett11.AlertSoundFile)
            Sp.Play()
            Sp.Dispose()
        End If

        ' The thread is identified only by its name, so any other thread, unnamed ones included,
        ' takes the queue path and never touches the ListView. The Monitor lock keeps concurrent
        ' adds to AlertArray apart.
        If Threading.Thread.CurrentThread.Name <> "Main Thread" Then
            Threading.Monitor.Enter(MinMode.AlertArray)
            MinMode.AlertArray.Add(AlertStr)
            Threading.Monitor.Exit(MinMode.AlertArray)
            Exit Sub

        End If

        Dim lstElem As New ListViewItem
        Dim lstElemSub As New ListViewItem.ListViewSubItem
        Dim lsvFrm As ListView = frmAlerts.lsvAlerts
        lstElem.Text = Now.ToString
        lstElemSub.Text = AlertStr
        lstElem.SubItems.Add(lstElemSub)
        ' The newest entry goes to the top, with the timestamp in the first column and the message
        ' as its subitem.
        lsvFrm.Items.Insert(0, lstElem)
        ' The oldest entries are trimmed from the bottom until the count is at most
        ' ProjSett.AlertLogLen. For example, 101 items with a limit of 100 removes one item, and a
        ' limit of 0 empties the list, including the new entry.
        While lsvFrm.Items.Count > ProjSett.AlertLogLen
            lsvFrm.Items(lsvFrm.Items.Count - 1).Remove()
        End While
        ' The status-bar indicator is set to red here and is never reset in this method.
        mdiMain.sstAlertLight.ForeColor = Color.Red
        lsvFrm.Update()
    End Sub
    ''' <summary>
    ''' Отслеживает событие возникновения ошибки открытия порта
    ''' </summary>
    ''' <returns>Возвращает -1 если произошла ошибка при открытии порта.</returns>
    Public Function ErrChShan() As Integer
        ' Shan is read once. Any positive handle counts as success, while zero and negative
        ' handles raise a crash-flagged alert.
        Dim handle As Integer = Shan
        If handle > 0 Then Return 1
        If handle = 0 Then
            AlertAdd("Session_Handle=0. Порт недоступен", True, True)
            Return -1
        ElseIf handle < 0 Then
            AlertAdd("Session_Handle=" & Shan.ToString & ". TMEX Hardware Specific Error", True, True)
            Return -1
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Отслеживает события ошибки настройки порта функцией TMSetup
    ''' </summary>
    ''' <param name="f">Addres of returned data.</param>
    ''' <returns>Возвращает -1 если произошла ошибка.</returns>
    Public Function ErrChSetup(ByVal f As Short) As Integer
        ' Codes 1, 2 and 4 count as success; 2 and 4 are logged without crash flags. Codes 0 and 3
        ' and negative codes fail with crash flags. Any other positive code, such as 5, returns -1
        ' with no alert.
        If f = 0 Then AlertAdd("TMSetup=0 Программа не смогла настроить сеть.", True, True) : Return -1
        If f = 1 Then Return 1
        If f = 2 Then AlertAdd("TMSetup=2", False, False) : Return 1
        If f = 3 Then AlertAdd("TMSetup=3 Программа не смогла найти сеть.", True, True) : Return -1
        If f = 4 Then AlertAdd("TMSetup=4 =Setup= not supported.", False, False) : Return 1
        If f < 0 Then AlertAdd("TMSetup=" & f.ToString & ". TMEX Hardware Specific Error", True, True) : Return -1
        Return -1
    End Function
    ''' <summary>
    ''' Отслеживает события ошибки поиска устройств в сети
    ''' </summary>
    ''' <param name="hash">Найденное оборудование в сети</param>
    ''' <returns>-1 при неудаче поиска оборудование</returns>
    Public Function ErrChSearch(ByRef hash As Hashtable) As Integer
        ' There is one retry. hash is ByRef, so the caller gets the table that the retry found.
        If hash.Count > 0 Then Return 1
        ' This first failure is logged with crash flags even when the retry below succeeds. hash
        ' must not be Nothing.
        AlertAdd("Первая ошибка поиска устройств", True, True)
        hash = NetworkService.Search()
        If hash.Count > 0 Then Return 1
        AlertAdd("Вторая ошибка поиска устройств", True, True)
        Return -1
    End Function
    ''' <summary>
    ''' результаты выполнения подпрограмм отключения взрывозащитных реле
    ''' </summary>
    ''' <param name="f">если =-1, значит накрылось таки бодание вторичным процессом </param>
    Public Function ErrChCoupWorks(ByVal f As Integer, ByVal branchNode As TreeNode) As Integer
        ' Tag must hold a TMDevice. The branch is chosen by the runtime type name of
        ' DevPropertyes, and that type is read even when f is not -1.
        Dim devid As String = CType(branchNode.Tag, TMDevice).DevPropertyes.GetType.ToString
        If f = -1 Then
            Select Case devid
                ' Recovery runs as OpenAll, then Access, then CoupWorks again, and the first -1
                ' aborts with -1. DevCoup accesses its first child node; DevBranch accesses its
                ' grandparent. Any other type falls through to 1 with no alert.
                Case GetType(DevCoup).ToString
                    AlertAdd("Crash Coupworks Не удалось вЫключить " & branchNode.Name, True, True)
                    If NetworkService.OpenAll() = -1 Then Return -1
                    If NetworkService.Access(branchNode.FirstNode) = -1 Then Return -1
                    If NetworkService.CoupWorks(branchNode) = -1 Then Return -1
                Case GetType(DevBranch).ToString
                    AlertAdd("Crash Coupworks Не удалось Включить " & branchNode.Name, True, True)
                    If NetworkService.OpenAll() = -1 Then Return -1
                    If NetworkService.Access(branchNode.Parent.Parent) = -1 Then Return -1
                    If NetworkService.CoupWorks(branchNode) = -1 Then Return -1
            End Select
        End If
        Return 1
    End Function
    ''' <summary>
    ''' результаты выполнения подпрограмм Закрытия-Открытия доступа к устройствам
    ''' </summary>
    ''' <param name="f">если =-1, значит накрылось таки бодание вторичным процессом </param>
    Public Function ErrChAccess(ByVal f As Integer, ByVal branchNode As TreeNode) As Integer
        Dim devid As String = CType(branchNode.Tag, TMDevice).DevPropertyes.GetType.ToString
        If f = -1 Then
            Select Case devid
                ' Recovery runs as OpenAll, then for DevCoup Access on the first child followed by
                ' Access on the node itself. DevBranch only re-runs Access on the node. Unmatched
                ' types return 1.
                Case GetType(DevCoup).ToString
                    AlertAdd("Crash Access Не удалось ЗАкрыть доступ к " & branchNode.Name, True, True)
                    If NetworkService.OpenAll() = -1 Then Return -1
                    If NetworkService.Access(branchNode.FirstNode) = -1 Then Return -1
                    If NetworkService.Access(branchNode) = -1 Then Return -1
                Case GetType(DevBranch).ToString
                    AlertAdd("Crash Access Не удалось ОТкрыть доступ к " & branchNode.Name, True, True)
                    If NetworkService.OpenAll() = -1 Then Return -1
                    If NetworkService.Access(branchNode) = -1 Then Return -1
            End Select
        End If
        Return 1
    End Function

End Module
