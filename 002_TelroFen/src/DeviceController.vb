Imports System.Threading
Imports TMEXLIB

''' <summary>
''' Shared run state for the polling cycle. The worker thread keeps going only while Swich stays
''' True, so clearing it is the only stop signal.
''' </summary>
Module DeviceController
    Public Swich As Boolean
    Public CanRead As Boolean
    ''' <summary>
    ''' Keys are read back as dates in ReadListing and map to branch nodes. Both collections are
    ''' cleared at the end of every cycle.
    ''' </summary>
    Friend branchHash As New Hashtable
    Friend branchArray As New ArrayList
    ''' <summary>
    ''' The worker thread of the last start; a start waits for it to end.
    ''' </summary>
    Private thr As Thread
    ''' <summary>
    ''' управление контролами и приостановка таймеров, процессов
    ''' </summary>
    ''' <param name="state">состояние вкл/выкл</param>
    Private Sub ControlsOnOff(ByVal state As Boolean)
        varFrmTopTree.cmbRemove.Enabled = state
        mdiMain.mnuFile.Enabled = state  ' выключаем команды меню файл
        mdiMain.mnuNet.Enabled = state   ' выключаем команды меню связь
        mdiMain.tsbNew.Enabled = state  ' выключаем кнопки на тулбаре
        mdiMain.tsbRefresh.Enabled = state
        mdiMain.tsbSearch.Enabled = state
        mdiMain.tsbStart.Enabled = state
        mdiMain.tsbOpen.Enabled = state
        mdiMain.tsbSave.Enabled = state
        mdiMain.tsbStop.Enabled = Not state
    End Sub


    ''' <summary>
    ''' включение системы
    ''' </summary>
    Public Sub SwichOn()
        If varFrmTopTree.trvTop.Nodes.Count = 0 Then
            MessageBox.Show("В проекте отсутствуют устройства. Выполните для начала поиск устройств либо загрузите сохраненный ранее проект.", "Проект пуст", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        ' A root node with no children counts as an empty project too.
        If varFrmTopTree.trvTop.Nodes(0).Nodes.Count = 0 Then
            MessageBox.Show("В проекте отсутствуют устройства. Выполните для начала поиск устройств либо загрузите сохраненный ранее проект.", "Проект пуст", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        '*******************************************************************************************
        '                          демо режим
        If Not KeyFound Then
            Dim nTemp As Integer = 0
            Dim temperature As Integer
            Dim keys As Integer
            ' nTemp is ByRef and is not reset between these three calls, so it sums all measuring
            ' devices. For example, 3 DS18B20 + 2 DS2438 + 1 DS2450 gives 6.
            CountDevices(frmTopTree.trvTop.Nodes(0), nTemp, DevType.ds18b20)  ' подсчет DS18B20 на всей ветке
            CountDevices(frmTopTree.trvTop.Nodes(0), nTemp, DevType.ds2438)   ' подсчет DS2438 на всей ветке
            CountDevices(frmTopTree.trvTop.Nodes(0), nTemp, DevType.ds2450)   ' подсчет DS2450 на всей ветке
            temperature = nTemp
            nTemp = 0
            CountDevices(frmTopTree.trvTop.Nodes(0), nTemp, DevType.ds2405)  ' подсчет DS2405 на всей ветке
            keys = nTemp
            ' Up to 5 measuring devices and 2 keys are allowed; 6 and 3 are refused.
            If (temperature > 5 Or keys > 2) Then
                MessageBox.Show("Программа работает в Дэмо режиме, максимальное количество измерительный приборов (DS18B20,DS2438,DS2450) - не более 5, ключей (DS2405) - не более 2", "Приобретите полную версию", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                Exit Sub
            End If
        End If
        '*****************************************************************************************************
        mdiMain.sstEngineStatus.Text = "Работает"  ' текст в статус строке

        ' Guards against starting a second worker thread when the system is already running, or
        ' while a stopped worker still ends its cycle: the start waits for that worker first.
        If Not Swich Then         ' если не включена 
            If thr IsNot Nothing Then thr.Join()
            ResultWorks.ReinitAllItems()
            Swich = True          ' включить ключ
            ControlsOnOff(False)  ' выключить элементы управления
            thr = New Thread(New System.Threading.ThreadStart(AddressOf RunTheSequence))
            thr.Name = "Aux"
            thr.Priority = ThreadPriority.Highest
            mdiMain.tmrListingEngine.Enabled = True ' включение таймера
            thr.Start()                 'включение потока
        End If
    End Sub

    ''' <summary>
    ''' выключение системы
    ''' </summary>
    Public Sub SwichOff()
        ' Only clears the flag and does not wait. The worker finishes its current step, then
        ' switches the keys off on its own; the next start waits for it.
        mdiMain.tsbStop.Enabled = False
        Swich = False                        ' выключить ключ 
        ControlsOnOff(True)                  ' включить элементы
        mdiMain.tmrListingEngine.Enabled = False ' отключение таймера
    End Sub

    Private Sub RunTheSequence()  ' собственно подпрограмма отработки счета
        While Swich                  ' пока ключ запуска включен
            Dim cycleStart As Date = Now
            ImpulsKeysOff()
            ChangeKeyState()
            Shan = TMExtendedStartSession(PN, PT, vbNullString) ' запуск сессии на порту
            Dim sRes As Short = TMSetup(Shan)
            ' Swich is checked again so a stop during the cycle skips conversion and reading. The
            ' calculations and session close below still run.
            If Swich Then
                startToConvert()                        ' запуск конвертации 
            End If
            If Swich Then
                ReadListing()                        ' собственно опрос
            End If
            CountPsih()
            CountIntegral()
            Fx.FxWorks.CountFx()
            CountKeysState()
            CanRead = True
            sRes = TMClose(Shan)                   ' завершение сессии
            sRes = TMEndSession(Shan)
            branchHash.Clear()
            branchArray.Clear()
            ' Waits until ReadInterval seconds after the cycle started, polling key state every 10
            ' ms. With an interval of 10 and a 3 s cycle, it waits about 7 s. If the cycle took
            ' longer than the interval, the next one starts at once.
            Do
                ChangeKeyState()
                If Not Swich Then Exit Do
                If cycleStart.AddSeconds(ProjSett.ReadInterval) < Now Then Exit Do
                Thread.Sleep(10)
            Loop
        End While
        ' Once the loop ends on a stop, all keys are switched off.
        If Not Swich Then
            AllKeysOff()
            ChangeKeyState()
        End If
    End Sub

    Private Sub ReadListing()
        ' Sorted ascending, so branches are visited in time order. Each one is waited for until
        ' its time has passed.
        branchArray.Sort()
        For jlst As Integer = 0 To branchArray.Count - 1
            If Not Swich Then Exit Sub
            While CDate(branchArray(jlst)) > Now
                Thread.Sleep(10)
            End While
            Dim nCurBranch As TreeNode = branchHash(branchArray(jlst))
            ' Device reads happen between accessing the branch and returning to its parent.
            NetworkService.Access(nCurBranch)
            For iDevice As Integer = 0 To nCurBranch.Nodes.Count - 1
                Dim objTMP As New TMDevice
                objTMP = nCurBranch.Nodes(iDevice).Tag  ' объект уели
                ' Disabled or offline devices are skipped. DS2405 keys are not read here.
                If (objTMP.enabled) Then                 ' проверка на блокировку
                    If (objTMP.online) Then
                        Select Case objTMP.devType  ' анализ типа устройства 
                            Case DevType.ds18b20     ' температура 
                                ReadTemperature(nCurBranch.Nodes(iDevice))
                            Case DevType.ds2438      ' влаж/давление/...
                                ReadDS2438(nCurBranch.Nodes(iDevice))
                            Case DevType.ds2450      ' ацп
                                ReadDS2450(nCurBranch.Nodes(iDevice))
                        End Select
                    End If
                End If
            Next
            NetworkService.Access(nCurBranch.Parent)
        Next
    End Sub
    ''' <summary>
    ''' количество приборов на ветке 
    ''' </summary>
    ''' <param name="xNode">узел ветки</param>
    ''' <param name="cnt">счетчик</param>
    ''' <param name="devType">тип устройства</param>
    ''' <returns>число устройств на ветке</returns>
    Private Function CountDevices(ByVal xNode As TreeNode, ByRef cnt As Integer, ByVal devType As Integer) As Integer
        ' Recurses depth-first over all descendants, not xNode itself. The count accumulates in
        ' cnt, which is not reset here.
        Dim curNode As TreeNode ' текущий узел
        Dim objDevice As New TMDevice  ' описание 
        For Each curNode In xNode.Nodes
            objDevice = curNode.Tag
            If objDevice.devType = devType Then cnt += 1
            CountDevices(curNode, cnt, devType)
        Next
    End Function

End Module
