' Keeps the user-scoped settings in a single shared, synchronized instance that Default hands out.
' Each property reads and writes the base class indexer under a key identical to its own name.
' When nothing is stored yet, that key falls back to the DefaultSettingValue attribute string,
' converted to the property type. In a Windows Forms build, the first read of Default also hooks
' application Shutdown, so the values are written to disk on exit when SaveMySettingsOnExit is
' true.
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "14.0.0.0"), _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    ''' <summary>
    ''' Built once at type initialization and wrapped by Synchronized, so indexer reads and writes
    ''' from several threads go through one lock.
    ''' </summary>
    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    ''' <summary>
    ''' Records whether the Shutdown handler is attached. It is checked before and inside the lock
    ''' so that the handler is added at most once.
    ''' </summary>
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        ' If SaveMySettingsOnExit is false, any change made during the run is lost at shutdown
        ' unless the program calls Save itself.
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region

    Public Shared ReadOnly Property [Default]() As MySettings
        Get

#If _MyType = "WindowsForms" Then
            ' Double-checked locking: the unlocked test skips the lock on every later call. The
            ' second test inside the lock stops two racing first callers from both attaching the
            ' handler, which would save twice.
            If Not addedHandler Then
                SyncLock addedHandlerLockObject
                    If Not addedHandler Then
                        AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                        addedHandler = True
                    End If
                End SyncLock
            End If
#End If
            ' Every caller gets the same object, so a value set on one form is seen by all others
            ' before it is saved.
            Return defaultInstance
        End Get
    End Property

    ''' <summary>
    ''' Reads every setting before writing, because Mono's provider stores a setting that was not
    ''' read yet as an empty value instead of its default.
    ''' </summary>
    Public Overrides Sub Save()
        For Each setting As Global.System.Configuration.SettingsProperty In Me.Properties
            Dim value As Object = Me(setting.Name)
        Next
        MyBase.Save()
    End Sub

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property PortName() As String
        Get
            ' The key string must match the setting name exactly, since ApplicationSettingsBase
            ' throws SettingsPropertyNotFoundException for an unknown name.
            Return CType(Me("PortName"), String)
        End Get
        Set(ByVal value As String)
            ' This only changes the in-memory value; the file is written on Save.
            Me("PortName") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("230400")> _
    Public Property BaudRate() As Integer
        Get
            ' With no stored value, the default text "230400" is converted to the Integer 230400
            ' on first read.
            Return CType(Me("BaudRate"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("BaudRate") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property DataFolderName() As String
        Get
            Return CType(Me("DataFolderName"), String)
        End Get
        Set(ByVal value As String)
            Me("DataFolderName") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("40")> _
    Public Property SR() As String
        Get
            ' Held as a String even though its default "40" looks numeric, so any arithmetic use
            ' needs a conversion first.
            Return CType(Me("SR"), String)
        End Get
        Set(ByVal value As String)
            Me("SR") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("100")> _
    Public Property REC_CNT() As String
        Get
            ' Also a String with default "100"; a stored non-numeric value would only fail where
            ' it gets parsed.
            Return CType(Me("REC_CNT"), String)
        End Get
        Set(ByVal value As String)
            Me("REC_CNT") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("2")> _
    Public Property ACC_FS() As Integer
        Get
            ' An Integer with default 2, so no parsing is needed by readers.
            Return CType(Me("ACC_FS"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("ACC_FS") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("50")> _
    Public Property MNT_RATE() As String
        Get
            ' A String defaulting to "50", like SR and REC_CNT.
            Return CType(Me("MNT_RATE"), String)
        End Get
        Set(ByVal value As String)
            Me("MNT_RATE") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("1000")> _
    Public Property GraphWidth() As Integer
        Get
            ' Defaults to 1000 when no user value has been saved.
            Return CType(Me("GraphWidth"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("GraphWidth") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("2")> _
    Public Property ACC_TRIG() As Integer
        Get
            Return CType(Me("ACC_TRIG"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("ACC_TRIG") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property MEA_MODE() As Integer
        Get
            ' Defaults to 0, the only default of zero among these settings.
            Return CType(Me("MEA_MODE"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("MEA_MODE") = value
        End Set
    End Property
End Class

Namespace My

    ''' <summary>
    ''' Gives the shared MySettings instance the name My.Settings.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.AccStick.MySettings
            Get
                Return Global.AccStick.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
