' Holds the program's shared state and startup logic: settings and per-device structures, global
' buffers and handles, and the routines that prepare the MDI child forms, search the device tree
' and open projects. InitForms runs once at startup in a fixed order: hide the child forms, set
' default settings, load the saved program state, scan the network and look for a key device,
' apply the autoload and autorun options, then empty the Temp folder. The tree on frmTopTree is
' the central store. Each TreeNode's Name identifies a device, its Tag holds a TMDevice, and
' nodeSearch is the lookup the other routines share. Option Compare Text makes string comparisons
' here case-insensitive, including node name matches.
Option Compare Text
Imports Xceed.Chart
Imports Xceed.Ftp

Module MinMode
    ''' <summary>
    ''' Older settings block. ProjectSettings11 carries the grouped alert, log, FTP and DAQ options,
    ''' and DefaultSettings fills both blocks together.
    ''' </summary>
    Structure ProjectSettings
        Dim Retry As Integer
        Dim ReadInterval As Integer
        Dim OutFileName As String
        Dim AlertLogLen As Integer

#Region "version 1.0"

#End Region

    End Structure

    ''' <summary>
    ''' VersionN is set to 11 by DefaultSettings. The FTP and DAQ intervals default to 600 and the
    ''' log interval to 10.
    ''' </summary>
    Structure ProjectSettings11
        Dim VersionN As Integer
#Region "Alerts"

        Dim AlertAnyErr As Boolean
        Dim AlertOnCrach As Boolean
        Dim AlertOnControlCrach As Boolean
        Dim AlertSoundFile As String

#End Region

#Region "Log"

        Dim LogActive As Boolean
        Dim LogFolder As String
        Dim LogDaysInLog As Integer
        Dim LogFileName As String
        Dim LogInterval As Integer
        Dim LogDeleteOldFiles As Boolean
        Dim LogOlder As Integer
#End Region


#Region "FTP"

        Dim FTPActive As Boolean

        Dim FTPServerAddres As String
        Dim FTPLogin As String
        Dim FTPPassword As String


        Dim FTPtoPutResults As Boolean
        Dim FTPResultFolder As String
        Dim FTPResultInterval As Integer

        Dim FTPtoSincLog As Boolean
        Dim FTPLogFolder As String
        Dim FTPLogInterval As Integer
#End Region

#Region "DaaQ"

        Dim DAQActive As Boolean

        Dim DAQProjFileName As String
        Dim DAQPersist As Integer
        Dim DAQPages() As String

        Dim DAQServerName As String
        Dim DAQLogin As String
        Dim DAQPassword As String

        Dim DAQInterval As Integer

#End Region

    End Structure

    ''' <summary>
    ''' Device record stored in each tree node's Tag. strROM is parsed as hexadecimal by
    ''' SecNodeList, devType holds the DevType codes, and DevPropertyes holds the type-specific
    ''' structure, such as Dev2405 for type 6. Because TMDevice is a structure, reading it from a
    ''' Tag gives a copy, so any change must be assigned back to the Tag.
    ''' </summary>
    Structure TMDevice
        Dim arrROM() As Short
        Dim strROM As String
        Dim devType As Integer
        Dim DevPropertyes As Object
        Dim enabled As Boolean
        Dim online As Boolean
    End Structure
    Structure DevBranch
        Dim tmpResolution As Integer
        Dim tConv As Integer
        Dim autoTConv As Boolean
        Dim branchType As Integer
        Dim timeToRead As Date
    End Structure
    '#### ==================================================================================
    Structure DevTMP
        Dim result() As Double
        Dim convert() As Double
        Dim descript() As String
        Dim convertSent As Boolean
        Dim setResolution As Boolean
    End Structure

    Structure DevPsiho
        Dim TempHIH As Integer
        Dim TSName As String
        Dim TMName As String
        Dim HIHName As String
        Dim result() As Double
        Dim descript() As String
    End Structure

    ''' <summary>
    ''' controlDevice names the tree node whose value drives this key. KeysListing clears it when
    ''' that node is no longer in the tree.
    ''' </summary>
    Structure Dev2405
        Dim controlSourse As Integer
        Dim controlDevice As String
        Dim controlValue As Integer
        Dim onValue As Double
        Dim onDeltaOff As Double
        Dim over As Integer
        Dim controlModeConst As Integer
        Dim impulsLenthS As Double
        Dim impulsPauseS As Double
        Dim lastImpuls As Date
        Dim impulsOn As Date
        Dim state As Integer
    End Structure

    Structure Dev2438
        Dim mTmp As Boolean
        Dim mVDD As Boolean
        Dim mVAD As Boolean
        Dim mVsens As Boolean
        Dim mHIH As Boolean
        Dim mUser As Boolean
        Dim koefficient As Double
        Dim constanta As Double
        Dim result() As Double
        Dim convert() As Double
        Dim descript() As String
    End Structure

    Structure Dev2450
        Dim result() As Double
        Dim constanta() As Double
        Dim koeficient() As Double
        Dim scale() As Decimal
        Dim descript() As String
        Dim config As Boolean
    End Structure

    Structure DevIntegral
        Dim sourseDevice As String
        Dim sourseValue As Integer
        Dim integrationTime As Integer
        Dim countTime As Integer
        Dim result() As Double
        Dim descript() As String
        Dim history() As Double
        Dim times() As Date
    End Structure
    Structure DevFunction
        Dim sourceDevices() As String
        Dim sourceValues() As Integer
        Dim Fx As String
        Dim result() As Double
        Dim descript() As String
    End Structure
    '#### ==================================================================================
    Structure DevCoup
        Dim Zaglushka As Integer
    End Structure
    Structure DevOthers
        Dim Zaglushka As Integer
    End Structure
    ''' <summary>
    ''' TMDevice.devType codes. D18B20...AIPort are the same codes under the names that
    ''' PropFunction uses, in ascending order.
    ''' </summary>
    Enum DevType
        ds18b20 = 4
        ds2438 = 5
        ds2405 = 6
        ds2450 = 8
        D18B20 = 4
        DS2438BT = 5
        Psyh = 7
        IFPreobr = 8
        Ap = 10
        AIPort = 11
    End Enum
    Enum DevTypes
        TMP = 4
        FUNC = 11
    End Enum
    ''' <summary>
    ''' Dev2405.over: UP switches the key on above onValue, DOWN below it.
    ''' </summary>
    Enum O_over
        UP = 0
        DOWN = 1
    End Enum
    '======================================================================
    Public varFrmTopTree As frmTopTree
    ''' <summary>
    ''' Session handle that CheckAllExist opens with TMExtendedStartSession and releases again
    ''' before it returns.
    ''' </summary>
    Public Shan As Integer
    ''' <summary>
    ''' The upper bound is 15360, so the buffer holds 15361 bytes.
    ''' </summary>
    Public SBuf(15360) As Byte
    ''' <summary>
    ''' Passed to TMReadDefaultPort in InitForms, then to TMExtendedStartSession in CheckAllExist.
    ''' </summary>
    Public PN, PT As Short
    ''' <summary>
    ''' Set True by SecNodeList when a device matches a key code. security stops trying further
    ''' codes once it is set.
    ''' </summary>
    Public KeyFound As Boolean = False
    Public devColl As Hashtable = New Hashtable
    Public ProjSett As ProjectSettings
    Public ProjSett11 As ProjectSettings11

    Public ProjectFilename As String
    Public AlertArray As New ArrayList

    ''' <summary>
    ''' security searches frmTopTree only after its own network scan. ExeStartSettings then runs, so
    ''' autoload and autorun see the scanned tree.
    ''' </summary>
    Public Sub InitForms()
        frmTopTree.MdiParent = mdiMain
        frmTopTree.Visible = False
        ' varFrmTopTree is the reference that cBoxInit searches through.
        varFrmTopTree = frmTopTree


        frmAlerts.MdiParent = mdiMain
        frmAlerts.Visible = False
        frmResult.MdiParent = mdiMain
        frmResult.Visible = False


        ' Settings get their default values before the saved program state is loaded.
        DefaultSettings()

        LoadProgState()
        ProjectFilename = ""
        Dim verx As Short
        Dim KeysArray() As Decimal = New Decimal() {0D * 911D, 0D * 911D, 0D * 911D, 0D * 911D, 0D * 911D, 0D * 911D, 0D * 911D, 0D * 911D, 0D * 911D, 0D * 911D, 0D * 911D, 0D * 911D}

        Xceed.Chart.Licenser.LicenseKey = "YOUR-XCEED-CHART-LICENSE-KEY"
        Xceed.Ftp.Licenser.LicenseKey = "YOUR-XCEED-FTP-LICENSE-KEY"
        Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"

        verx = TMReadDefaultPort(PN, PT)

        System.Threading.Thread.CurrentThread.Name = "Main Thread"
        security(KeysArray)
        ExeStartSettings()

        System.Threading.Thread.CurrentThread.Priority = Threading.ThreadPriority.Lowest
        ftpResultSwich = False
        ftpLogSwich = False
        ftpLastLogFile = ""


        ' The Temp folder under the startup path is created if missing and emptied on every start.
        ' Subfolders are left alone, since GetFiles returns only top-level files.
        If System.IO.Directory.Exists(Application.StartupPath & "\Temp\") = False Then
            System.IO.Directory.CreateDirectory(Application.StartupPath & "\Temp\")
        End If
        Dim FList() As String
        Dim FCount As Integer
        FList = System.IO.Directory.GetFiles(Application.StartupPath & "\Temp\")
        For FCount = 0 To FList.GetUpperBound(0)
            System.IO.File.Delete(FList(FCount))
        Next

    End Sub

    ''' <summary>
    ''' Returns the main window to an empty, unnamed project.
    ''' </summary>
    Public Sub DispProj()
        ProjectFilename = ""
        TopTreeReset()

        frmResult.lstResultTable.Items.Clear()
        ' Each page form is disposed before the combo is cleared, because clearing the list only
        ' drops the references and leaves the forms undisposed.
        For Each xPage As frmPage In mdiMain.tscboxPages.Items
            xPage.Dispose()
        Next
        mdiMain.tscboxPages.Items.Clear()
        mdiMain.Text = "Новый проект"
    End Sub

#Region "Standart Functions"

    ''' <summary>
    ''' The alert sound path is built from Application.StartupPath, so it follows the executable's
    ''' folder.
    ''' </summary>
    Public Sub DefaultSettings()
        ProjSett.Retry = 10
        ProjSett.ReadInterval = 10
        ProjSett.OutFileName = "c:/log1.txt"
        ProjSett.AlertLogLen = 100

        ProjSett11.VersionN = 11
        ProjSett11.AlertAnyErr = False
        ProjSett11.AlertOnCrach = False
        ProjSett11.AlertOnControlCrach = False
        ProjSett11.AlertSoundFile = Application.StartupPath & "\Error.wav"

        ProjSett11.DAQActive = False
        ProjSett11.DAQInterval = 600
        ProjSett11.DAQLogin = ""
        ProjSett11.DAQPages = New String() {"Page"}
        ProjSett11.DAQPassword = ""
        ProjSett11.DAQPersist = 180
        ProjSett11.DAQProjFileName = ""
        ProjSett11.DAQServerName = ""

        ProjSett11.FTPActive = False
        ProjSett11.FTPLogFolder = ""
        ProjSett11.FTPLogin = ""
        ProjSett11.FTPLogInterval = 600
        ProjSett11.FTPPassword = ""
        ProjSett11.FTPResultFolder = ""
        ProjSett11.FTPResultInterval = 600
        ProjSett11.FTPServerAddres = ""
        ProjSett11.FTPtoPutResults = False
        ProjSett11.FTPtoSincLog = False

        ProjSett11.LogActive = False
        ProjSett11.LogDaysInLog = 1
        ProjSett11.LogDeleteOldFiles = True
        ProjSett11.LogFileName = ""
        ProjSett11.LogInterval = 10
        ProjSett11.LogFolder = ""
        ProjSett11.LogOlder = 10

    End Sub

    ''' <summary>
    ''' Depth-first search that returns the first node whose Name equals nodeName. startNode is
    ''' tested before its children, and the children are visited in order. An empty name returns
    ''' Nothing without searching, and startNode must not be Nothing. The Static variable is
    ''' reassigned before every return that uses it, so an earlier call's result never leaks into a
    ''' later one. Example: from Root with children A then B, where "ab" lies under B, the search
    ''' visits Root, then A's whole subtree, then B, and returns the "AB" node.
    ''' </summary>
    Public Function nodeSearch(ByVal startNode As TreeNode, ByVal nodeName As String) As TreeNode

        If nodeName = "" Then
            Return Nothing
        End If

        Static FoundNode As TreeNode = Nothing

        If startNode.Name = nodeName Then
            FoundNode = startNode
            Return FoundNode
        Else
            Dim childNode As TreeNode
            For Each childNode In startNode.Nodes

                FoundNode = nodeSearch(childNode, nodeName)
                If Not (FoundNode Is Nothing) Then
                    Return FoundNode
                End If
            Next
        End If
        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' Fills cBox with the value names offered by the device on node NodeName and sets Descript to
    ''' its type label, chosen by devType. Nothing changes if the node is missing or its type has no
    ''' case here, such as type 6. Otherwise the first item is selected. Example: a type 5 node
    ''' gives six items, with "t'C" selected.
    ''' </summary>
    Public Sub cBoxInit(ByVal NodeName As String, ByVal cBox As ComboBox, ByRef Descript As String)

        Dim xNode As TreeNode = nodeSearch(varFrmTopTree.trvTop.Nodes(0), NodeName)
        If xNode Is Nothing Then Return
        Dim xDevice As TMDevice = xNode.Tag
        Select Case xDevice.devType
            Case Is = 4
                Descript = "Термометр DS18B20"
                cBox.Items.Clear()
                cBox.Text = ""
                cBox.Items.Add("t'C")

            Case Is = 5
                Descript = "Монитор DS2438"
                cBox.Items.Clear()
                cBox.Text = ""
                cBox.Items.Add("t'C")
                cBox.Items.Add("VAD")
                cBox.Items.Add("VDD")
                cBox.Items.Add("Vsens")
                cBox.Items.Add("HIH")
                cBox.Items.Add("User")
            Case Is = 7
                Descript = "Психрометр"
                cBox.Items.Clear()
                cBox.Text = ""
                cBox.Items.Add("ts'C")
                cBox.Items.Add("tm'C")
                cBox.Items.Add("h%")
                cBox.Items.Add("d max")
                cBox.Items.Add("d")
                cBox.Items.Add("i")
                cBox.Items.Add("t росы")

            Case Is = 8
                Descript = "АЦП DS2450"
                cBox.Items.Clear()
                cBox.Text = ""
                cBox.Items.Add("Ch A")
                cBox.Items.Add("Ch B")
                cBox.Items.Add("Ch C")
                cBox.Items.Add("Ch D")

            Case Is = 10
                Descript = "ИС"
                cBox.Items.Clear()
                cBox.Text = ""
                cBox.Items.Add("Result")

            Case Is = 11
                Descript = "Fx"
                cBox.Items.Clear()
                cBox.Text = ""
                cBox.Items.Add("F(...)")

            Case Else
                Return
        End Select
        cBox.SelectedIndex = 0
    End Sub
    
#Region "Swich Control Local Variables"

    ''' <summary>
    ''' Returns False and shows a warning while DeviceController.Swich is True. The message asks the
    ''' user to stop monitoring before changing settings, adding or removing devices, or saving or
    ''' loading a project.
    ''' </summary>
    Public Function SwichCheck() As Boolean
        If DeviceController.Swich = True Then
            MessageBox.Show("Прежде чем изменять настройки, удалять либо добавлять устройства, сохранять проект, загружать проект, необходимо остановить наблюдение", "Остановите наблюдение", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Return False
        End If
        Return True
    End Function
#End Region

#Region "Security"

    ''' <summary>
    ''' Scans the network, then tries each key code against the devices under the tree root. On the
    ''' first match it shows a found message for one second and returns. If nothing matches, the
    ''' title and a message box announce demo mode, which the message limits to five measuring
    ''' devices and two DS2405 keys.
    ''' </summary>
    Private Sub security(ByVal KeysArray() As Decimal)
        mdiMain.Update()

        SecMessage.Show()
        SecMessage.lblSecDevMessage.Text = "Выполняется поиск ключевого устройства... Ждите"
        SecMessage.lblSecDevMessage.Update()

        NetworkService.NetScan()

        Dim a As Integer
        For a = 0 To KeysArray.GetUpperBound(0)
            If frmTopTree.trvTop.Nodes.Count > 0 Then
                SecNodeList(frmTopTree.trvTop.Nodes(0), KeysArray(a))
            End If
            If KeyFound Then
                SecMessage.lblSecDevMessage.Text = "Ключевое устройство найденно"
                SecMessage.lblSecDevMessage.Update()
                System.Threading.Thread.Sleep(1000)
                SecMessage.Close()
                Return
            End If
        Next a
        SecMessage.lblSecDevMessage.Text = "Ключевое устройство НЕ найденно!"
        SecMessage.lblSecDevMessage.Update()

        mdiMain.Text = "Demo... Приобретите полную версию"
        MessageBox.Show("Программа работает в Demo режиме. Допустимое количество измерительных устройств (DS18B20, DS2438, DS2450) - 5 шт. Управление выполняется не более чем двумя ключами (DS2405).", "Осторожно!... Демо версия", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)

        SecMessage.Close()
    End Sub


#End Region

    ''' <summary>
    ''' Applies the My.Settings startup options in order: autoload, run monitoring, minimise. If
    ''' autoload is on but the project fails to load, the method exits before monitoring starts or
    ''' the window is minimised. If autoload is on with no file named, an alert is logged and the
    ''' later steps still run.
    ''' </summary>
    Private Sub ExeStartSettings()
        Dim loadState As Integer
        If My.Settings.stAutoloadProject = True Then
            If My.Settings.stFileToLoad <> "" Then

                ProjectFilename = My.Settings.stFileToLoad
                OpenFileF(My.Settings.stFileToLoad, False)
                ' OpenFileF clears ProjectFilename when both loaders fail, and that is how failure
                ' is detected here.
                If ProjectFilename <> "" Then mdiMain.Text = My.Settings.stFileToLoad Else loadState = -1

                If loadState = -1 Then Exit Sub
            Else
                AlertsMod.AlertAdd("В настройках указанно загружать проект при запуске, но не выбран файл проекта", False, False)
            End If
        End If

        If My.Settings.stRunAtStartUp = True Then
            DeviceController.SwichOn()
        End If

        If My.Settings.stMinimiseAtStartup = True Then
            mdiMain.WindowState = FormWindowState.Normal
            mdiMain.WindowState = FormWindowState.Minimized
        End If
    End Sub

#Region "Security"

    ''' <summary>
    ''' Compares secCode with a value built from each descendant's strROM, read as hexadecimal and
    ''' multiplied by 911D as the KeysArray entries are. Only the children and their subtrees are
    ''' compared, never xNode itself. Every child Tag must hold a TMDevice. Once KeyFound is set,
    ''' this loop and each enclosing call stop at their next KeyFound check.
    ''' </summary>
    Private Function SecNodeList(ByVal xNode As TreeNode, ByVal secCode As Decimal) As Integer
        Dim child As TreeNode
        For Each child In xNode.Nodes
            Dim secN As Decimal = CDec("&H" & CType(child.Tag, TMDevice).strROM) * 911D
            If secCode = CDec("&H" & CType(child.Tag, TMDevice).strROM) * 911D Then
                KeyFound = True
            End If
            If KeyFound Then Exit For
            SecNodeList(child, secCode)
        Next
    End Function

#End Region


    ''' <summary>
    ''' Tries LoadProjectF first. If that returns -1 or throws, it falls back to LoadProject. Errors
    ''' from the fallback are swallowed; if it fails too, ProjectFilename is cleared.
    ''' </summary>
    Public Sub OpenFileF(ByVal filename As String, Optional ByVal CeckFlag As Boolean = True)
        ProjectFilename = filename
        Dim bLoadObj As Boolean = False

        Try
            If ProjectSaveLoad.LoadProjectF(filename, CeckFlag) = -1 Then bLoadObj = True
        Catch ex As Exception
            bLoadObj = True
        End Try

        Try
            ' AndAlso keeps LoadProject from running when LoadProjectF succeeded.
            If bLoadObj = True AndAlso ProjectSaveLoad.LoadProject(filename, CeckFlag) = -1 Then ProjectFilename = ""
        Catch ex As Exception
            ProjectFilename = ""
        End Try

        ' The title shows the file only when one of the loaders succeeded.
        If ProjectFilename <> "" Then mdiMain.Text = filename
    End Sub

End Module
