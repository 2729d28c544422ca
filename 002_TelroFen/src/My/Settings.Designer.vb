Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The program's user settings: startup options, window layout and process priority. An empty
    ''' mdiMainSize means that no layout was ever saved.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Private Shared addedHandler As Boolean
        Private Shared addedHandlerLockObject As New Object

        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property stAutoloadProject() As Boolean
            Get
                Return CType(Me("stAutoloadProject"), Boolean)
            End Get
            Set
                Me("stAutoloadProject") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property stFileToLoad() As String
            Get
                Return CType(Me("stFileToLoad"), String)
            End Get
            Set
                Me("stFileToLoad") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property stRunAtStartUp() As Boolean
            Get
                Return CType(Me("stRunAtStartUp"), Boolean)
            End Get
            Set
                Me("stRunAtStartUp") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property stMinimiseAtStartup() As Boolean
            Get
                Return CType(Me("stMinimiseAtStartup"), Boolean)
            End Get
            Set
                Me("stMinimiseAtStartup") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property mdiMainSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("mdiMainSize"), Global.System.Drawing.Size)
            End Get
            Set
                Me("mdiMainSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")> _
        Public Property mdiMainState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("mdiMainState"), Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("mdiMainState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property frmTopTreeLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmTopTreeLocation"), Global.System.Drawing.Point)
            End Get
            Set
                Me("frmTopTreeLocation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property frmTopTreeSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmTopTreeSize"), Global.System.Drawing.Size)
            End Get
            Set
                Me("frmTopTreeSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")> _
        Public Property frmTopTreeState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("frmTopTreeState"), Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("frmTopTreeState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property frmTopTreeVisible() As Boolean
            Get
                Return CType(Me("frmTopTreeVisible"), Boolean)
            End Get
            Set
                Me("frmTopTreeVisible") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property frmResultLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmResultLocation"), Global.System.Drawing.Point)
            End Get
            Set
                Me("frmResultLocation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property frmResultSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmResultSize"), Global.System.Drawing.Size)
            End Get
            Set
                Me("frmResultSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")> _
        Public Property frmResultState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("frmResultState"), Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("frmResultState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property frmResultVisible() As Boolean
            Get
                Return CType(Me("frmResultVisible"), Boolean)
            End Get
            Set
                Me("frmResultVisible") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property frmAlertsLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmAlertsLocation"), Global.System.Drawing.Point)
            End Get
            Set
                Me("frmAlertsLocation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property frmAlertsSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmAlertsSize"), Global.System.Drawing.Size)
            End Get
            Set
                Me("frmAlertsSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")> _
        Public Property frmAlertsState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("frmAlertsState"), Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("frmAlertsState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property frmAlertsVisible() As Boolean
            Get
                Return CType(Me("frmAlertsVisible"), Boolean)
            End Get
            Set
                Me("frmAlertsVisible") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("100")> _
        Public Property frmResultNameWidth() As Integer
            Get
                Return CType(Me("frmResultNameWidth"), Integer)
            End Get
            Set
                Me("frmResultNameWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("100")> _
        Public Property frmResultPathWidth() As Integer
            Get
                Return CType(Me("frmResultPathWidth"), Integer)
            End Get
            Set
                Me("frmResultPathWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("100")> _
        Public Property frmResultROMWidth() As Integer
            Get
                Return CType(Me("frmResultROMWidth"), Integer)
            End Get
            Set
                Me("frmResultROMWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("100")> _
        Public Property frmResultValueWidth() As Integer
            Get
                Return CType(Me("frmResultValueWidth"), Integer)
            End Get
            Set
                Me("frmResultValueWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("100")> _
        Public Property frmResultValTypeWidth() As Integer
            Get
                Return CType(Me("frmResultValTypeWidth"), Integer)
            End Get
            Set
                Me("frmResultValTypeWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("100")> _
        Public Property frmResultInfoWidth() As Integer
            Get
                Return CType(Me("frmResultInfoWidth"), Integer)
            End Get
            Set
                Me("frmResultInfoWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("100")> _
        Public Property frmAlertInfoWidth() As Integer
            Get
                Return CType(Me("frmAlertInfoWidth"), Integer)
            End Get
            Set
                Me("frmAlertInfoWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("100")> _
        Public Property frmAlertTimeWidth() As Integer
            Get
                Return CType(Me("frmAlertTimeWidth"), Integer)
            End Get
            Set
                Me("frmAlertTimeWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Priority() As Integer
            Get
                Return CType(Me("Priority"), Integer)
            End Get
            Set
                Me("Priority") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.TelroFen.My.MySettings
            Get
                Return Global.TelroFen.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
