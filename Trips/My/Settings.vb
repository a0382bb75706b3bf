' Typed settings store built on ApplicationSettingsBase: every property reads or writes the base
' class's string-keyed indexer and casts the stored Object to the declared type, so a property
' name and its key string must stay identical. User-scoped properties can be changed at run time
' and persist per user only when Save runs. The connection string is application-scoped and
' read-only. One shared, synchronized instance serves all callers through Default, and the module
' at the end exposes it as My.Settings. In Windows Forms builds, the first read of Default also
' registers a shutdown handler that saves the user values.
Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        ''' <summary>
        ''' The single instance is created when the type is first used and wrapped by Synchronized,
        ''' so indexer reads and writes from several threads go through one lock. Every caller of
        ''' Default gets this same object, so a value set in one form is seen by all others.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    ''' <summary>
    ''' Records whether AutoSaveSettings has already been attached to the shutdown event. It starts
    ''' False, and only the Default getter sets it, and then only once.
    ''' </summary>
    Private Shared addedHandler As Boolean

    ''' <summary>
    ''' Private lock used only by the Default getter, so the one-time handler registration cannot
    ''' race with unrelated locks on this type.
    ''' </summary>
    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        ' The flag is read at shutdown time, not at registration, so the application can switch
        ' auto-save off at any point before exit and the save is then skipped.
        If My.Application.SaveMySettingsOnExit Then
            ' Save writes only the user-scoped values. The application-scoped connection string is
            ' never written back.
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        ''' <summary>
        ''' Entry point for all settings access; My.Settings below calls it each time. Besides
        ''' returning the shared instance, its first call wires up the save on shutdown.
        ''' </summary>
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               ' Double-checked locking. The outer test skips the lock on every later access, and
               ' the inner test stops a thread that waited at the lock from adding a second
               ' handler, which would make Save run twice on exit.
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            ' The handler is attached lazily. If the settings are never touched
                            ' during a run, nothing is hooked and nothing is saved at shutdown.
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                ' The same synchronized instance is returned whether or not the handler step ran.
                Return defaultInstance
            End Get
        End Property
        
        ''' <summary>
        ''' UserScopedSetting makes the value per user and writable. When no stored value exists
        ''' yet, DefaultSettingValue supplies the text, and the settings provider converts it to the
        ''' property's type.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property File_SavePath() As String
            Get
                ' The indexer returns Object, so CType is needed under Option Strict. A key that
                ' does not match a defined setting makes the base class throw instead of returning
                ' Nothing.
                Return CType(Me("File_SavePath"),String)
            End Get
            Set
                ' Assigning changes only the in-memory value. It reaches disk only when Save runs,
                ' either at shutdown through AutoSaveSettings or by an explicit call.
                Me("File_SavePath") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("啟動")>  _
        Public Property D0() As String
            Get
                ' D0 through D7 are eight user-scoped strings read and written the same way, each
                ' with its own default text; the index in the name is the only thing that tells
                ' them apart.
                Return CType(Me("D0"),String)
            End Get
            Set
                Me("D0") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("前門")>  _
        Public Property D1() As String
            Get
                Return CType(Me("D1"),String)
            End Get
            Set
                Me("D1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("後門")>  _
        Public Property D2() As String
            Get
                Return CType(Me("D2"),String)
            End Get
            Set
                Me("D2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("左燈")>  _
        Public Property D3() As String
            Get
                Return CType(Me("D3"),String)
            End Get
            Set
                Me("D3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("右燈")>  _
        Public Property D4() As String
            Get
                Return CType(Me("D4"),String)
            End Get
            Set
                Me("D4") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("近燈")>  _
        Public Property D5() As String
            Get
                Return CType(Me("D5"),String)
            End Get
            Set
                Me("D5") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("遠燈")>  _
        Public Property D6() As String
            Get
                Return CType(Me("D6"),String)
            End Get
            Set
                Me("D6") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("煞車")>  _
        Public Property D7() As String
            Get
                Return CType(Me("D7"),String)
            End Get
            Set
                Me("D7") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("JAS301")>  _
        Public Property FileType() As String
            Get
                ' FileType is a free string with a fixed default. Nothing here limits it to a set
                ' of known values.
                Return CType(Me("FileType"),String)
            End Get
            Set
                Me("FileType") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property IO_First() As Boolean
            Get
                ' The default text "True" is turned into a Boolean by the provider, so the cast
                ' here unboxes a Boolean rather than parsing a string.
                Return CType(Me("IO_First"),Boolean)
            End Get
            Set
                Me("IO_First") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property File_OpenPath() As String
            Get
                ' Kept separate from File_SavePath, so the open and save locations can differ.
                Return CType(Me("File_OpenPath"),String)
            End Get
            Set
                Me("File_OpenPath") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Password_Admin() As String
            Get
                ' Both passwords are ordinary user-scoped strings. They are read and written
                ' exactly like the other text settings and saved with them.
                Return CType(Me("Password_Admin"),String)
            End Get
            Set
                Me("Password_Admin") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Password_User() As String
            Get
                Return CType(Me("Password_User"),String)
            End Get
            Set
                Me("Password_User") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Login_Account() As Integer
            Get
                ' Login_Account is stored as an Integer with default 0. Any meaning of particular
                ' numbers lies with the callers.
                Return CType(Me("Login_Account"),Integer)
            End Get
            Set
                Me("Login_Account") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Auto")>  _
        Public Property Times_Rule() As String
            Get
                ' Times_Rule is a string whose default is "Auto". Values are not checked against
                ' any list here.
                Return CType(Me("Times_Rule"),String)
            End Get
            Set
                Me("Times_Rule") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property MTF_Interval() As Integer
            Get
                ' MTF_Interval is an Integer with default 0. A caller that divides by it or loops
                ' on it must handle 0 itself.
                Return CType(Me("MTF_Interval"),Integer)
            End Get
            Set
                Me("MTF_Interval") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property Speed_Scale() As Double
            Get
                ' Speed_Scale is a Double with default 1. Assigning an Integer widens implicitly,
                ' and reading it back needs the Double cast shown.
                Return CType(Me("Speed_Scale"),Double)
            End Get
            Set
                Me("Speed_Scale") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property P2P() As Integer
            Get
                ' P2P, Analysis_List and HyperLink follow the same Integer pattern, differing only
                ' in their defaults: 0, 0 and 1.
                Return CType(Me("P2P"),Integer)
            End Get
            Set
                Me("P2P") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Save_File() As Boolean
            Get
                Return CType(Me("Save_File"),Boolean)
            End Get
            Set
                Me("Save_File") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Analysis_List() As Integer
            Get
                Return CType(Me("Analysis_List"),Integer)
            End Get
            Set
                Me("Analysis_List") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property HyperLink() As Integer
            Get
                Return CType(Me("HyperLink"),Integer)
            End Get
            Set
                Me("HyperLink") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Trip_Min_Time() As Integer
            Get
                ' Trip_Min_Time and Trip_Min_Distance both default to 0. They are plain Integers,
                ' so negative values are not rejected here.
                Return CType(Me("Trip_Min_Time"),Integer)
            End Get
            Set
                Me("Trip_Min_Time") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Trip_Min_Distance() As Integer
            Get
                Return CType(Me("Trip_Min_Distance"),Integer)
            End Get
            Set
                Me("Trip_Min_Distance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("203.0.113.10")>  _
        Public Property UpdateIP() As String
            Get
                ' UpdateIP is kept as a string. The format of an address is not checked when it is
                ' set.
                Return CType(Me("UpdateIP"),String)
            End Get
            Set
                Me("UpdateIP") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("8000")>  _
        Public Property UpdatePort() As String
            Get
                ' The port is stored as a String, not an Integer. Callers must convert it; for
                ' example, "8000" parses to 8000, while a non-numeric entry is accepted here and
                ' fails only where it is converted.
                Return CType(Me("UpdatePort"),String)
            End Get
            Set
                Me("UpdatePort") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\SDK\")>  _
        Public Property Map_Path() As String
            Get
                ' The default path ends with a backslash. Nothing here keeps that trailing
                ' separator on values assigned later.
                Return CType(Me("Map_Path"),String)
            End Get
            Set
                Me("Map_Path") = value
            End Set
        End Property
        
        ''' <summary>
        ''' ConnectionString marks this value as a connection string. Being application-scoped, it
        ''' has no setter, because ApplicationSettingsBase does not save application-scoped values.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=|DataDirectory|\Trips_Database.mdb;" & _ 
            "Persist Security Info=True")>  _
        Public ReadOnly Property Trips_DatabaseConnectionString() As String
            Get
                ' |DataDirectory| in the default is not a literal folder. The data layer replaces
                ' it with the application's data directory when the connection opens, so the .mdb
                ' file is found relative to that location.
                Return CType(Me("Trips_DatabaseConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
        Public Property Role() As Integer
            Get
                ' Role is an Integer with default 5. It is saved with the other user values, so a
                ' change persists to the next run.
                Return CType(Me("Role"),Integer)
            End Get
            Set
                Me("Role") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("50")>  _
        Public Property DataAnalysisCount() As Integer
            Get
                ' DataAnalysisCount and ShowDataList are Integer counts with defaults 50 and 200.
                ' No upper or lower bound is enforced here.
                Return CType(Me("DataAnalysisCount"),Integer)
            End Get
            Set
                Me("DataAnalysisCount") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property ShowDataList() As Integer
            Get
                Return CType(Me("ShowDataList"),Integer)
            End Get
            Set
                Me("ShowDataList") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShowMessage() As Boolean
            Get
                ' ShowMessage defaults to False. The three Show... name flags that follow all
                ' default to True.
                Return CType(Me("ShowMessage"),Boolean)
            End Get
            Set
                Me("ShowMessage") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShowStationName() As Boolean
            Get
                Return CType(Me("ShowStationName"),Boolean)
            End Get
            Set
                Me("ShowStationName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShowLineName() As Boolean
            Get
                Return CType(Me("ShowLineName"),Boolean)
            End Get
            Set
                Me("ShowLineName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShowDriverName() As Boolean
            Get
                Return CType(Me("ShowDriverName"),Boolean)
            End Get
            Set
                Me("ShowDriverName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FixCurve() As Integer
            Get
                ' FixCurve is an Integer with default 0, read and written like the other numeric
                ' settings.
                Return CType(Me("FixCurve"),Integer)
            End Get
            Set
                Me("FixCurve") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    ''' <summary>
    ''' HideModuleName lets code write My.Settings without naming this module. The module is Friend,
    ''' so only this assembly sees it.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.Trips.My.MySettings
            Get
                ' Goes through Default instead of the private field, so any use of My.Settings
                ' also triggers the one-time shutdown handler registration.
                Return Global.Trips.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
