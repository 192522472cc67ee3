' A typed store for per-user program settings, built on ApplicationSettingsBase and reached
' through My.Settings. One shared, synchronized instance serves every caller, and each property
' reads or writes a named slot in the base class's collection by string key. In WindowsForms
' builds, the first read of Default also hooks application shutdown so that values changed during
' the run are saved when the project enables it.
Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Synchronized wraps the instance so settings access from several threads is serialised.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    ''' <summary>
    ''' Set once and never cleared; it is read outside the lock first so that later reads of Default
    ''' skip locking.
    ''' </summary>
    Private Shared addedHandler As Boolean

    ''' <summary>
    ''' Guards only the attaching of the shutdown handler, not reads or writes of settings.
    ''' </summary>
    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        ' Saves on exit only when the project enables saving settings on shutdown.
        If My.Application.SaveMySettingsOnExit Then
            ' Writes the user-scoped values to the per-user configuration; without this or an
            ' explicit Save elsewhere, changes made during the run are lost at exit.
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
               ' The first read of Default attaches AutoSaveSettings to Shutdown once; the inner
               ' test stops a thread that waited on the lock from adding the handler a second
               ' time.
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                ' Every caller gets this same instance; outside WindowsForms builds no handler is
                ' attached, so nothing saves automatically.
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' The user settings of the program: the connection string (Get_App_Details), the last login
        ''' name and date (FrmLogin), the company and location (Cls_MultiCompny).
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=;Initial Catalog=Bpartner;User ID=sa;Password=")>  _
        Public Property ServerConnection() As String
            Get
                ' The key must match the declared property name exactly; a key naming no setting
                ' fails at run time rather than at compile time.
                Return CType(Me("ServerConnection"),String)
            End Get
            Set
                Me("ServerConnection") = value
            End Set
        End Property
        
        ''' <summary>
        ''' Reads return Admin until a different value has been saved for the current user.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Admin")>  _
        Public Property Username() As String
            Get
                Return CType(Me("Username"),String)
            End Get
            Set
                Me("Username") = value
            End Set
        End Property
        
        ''' <summary>
        ''' Held as a string, not a date, so whatever text format a caller writes is read back
        ''' unchanged; it is empty until first saved.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property TodayDate() As String
            Get
                Return CType(Me("TodayDate"),String)
            End Get
            Set
                Me("TodayDate") = value
            End Set
        End Property
        
        ''' <summary>
        ''' Empty by default, so callers reading it before any save must handle an empty code.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Comp_Code() As String
            Get
                Return CType(Me("Comp_Code"),String)
            End Get
            Set
                Me("Comp_Code") = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like Comp_Code, starts empty and persists per user once saved.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Loca_Code() As String
            Get
                Return CType(Me("Loca_Code"),String)
            End Get
            Set
                Me("Loca_Code") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    ''' <summary>
    ''' HideModuleName lets code write My.Settings instead of naming this module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As MySettings
            Get
                ' Delegating to Default means any use of My.Settings also triggers the one-time
                ' shutdown hook.
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
