' Holds the application's per-user preferences as typed properties over the
' ApplicationSettingsBase store, with one shared, synchronized instance reached through Default.
' Each property reads and writes the base indexer under a key equal to its own name. Values come
' from the user's saved configuration when present, and otherwise from the text in the
' DefaultSettingValue attribute, converted to the property's type. The first read of Default hooks
' the application's Shutdown event. At shutdown, AutoSaveSettings writes changed values back only
' when the application's save-on-exit flag is set, so assignments stay in memory until that save
' or an explicit Save call.
Imports System.Configuration

Namespace My
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.14.0.0"), _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    ''' <summary>
    ''' Created once during type initialization and wrapped by Synchronized, so indexer reads and
    ''' writes from several threads go through a lock on one shared store. The CType is needed
    ''' because Synchronized returns the base type. Every caller of Default gets this same object,
    ''' so a value assigned anywhere is seen everywhere.
    ''' </summary>
    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

    ''' <summary>
    ''' Records whether the Shutdown handler is attached. It only ever changes from False to True,
    ''' which is what lets Default skip the lock once registration is done.
    ''' </summary>
    Private Shared addedHandler As Boolean

    ''' <summary>
    ''' Lock target used only for attaching the handler. Being private and shared, it cannot be
    ''' locked by outside code and so cannot stall Default.
    ''' </summary>
    Private Shared addedHandlerLockObject As New Object

    ''' <summary>
    ''' Shutdown handler attached by Default; the sender and event arguments are ignored. Save
    ''' persists user-scoped values, and every setting in this class is user-scoped, so a successful
    ''' save writes all of them.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
        ' The flag is read at the moment of shutdown rather than when the handler is attached, so
        ' switching it off at runtime skips the write.
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' Entry point for the shared instance, using double-checked locking. The outer test lets every
    ''' call after the first return without taking the lock. The inner test stops two threads that
    ''' both saw False from each attaching the handler, which would make shutdown run the save
    ''' twice.
    ''' </summary>
    Public Shared ReadOnly Property [Default]() As MySettings
        Get
            If Not addedHandler Then
                SyncLock addedHandlerLockObject
                    If Not addedHandler Then
                        ' This is the only place in the class where the handler is attached, so
                        ' until Default is first read, AutoSaveSettings is not wired to Shutdown.
                        AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                        ' Set only after AddHandler has run, so once this reads True the handler
                        ' is already in place.
                        addedHandler = True
                    End If
                End SyncLock
            End If
            ' Every call returns the same instance, whether or not this call did the registration.
            Return defaultInstance
        End Get
    End Property

    ''' <summary>
    ''' Every property below follows this pattern. The getter reads the base indexer with a key that
    ''' must equal the property name, because the store looks settings up by that name and an
    ''' unknown key throws. Renaming a property without moving its stored data leaves the old saved
    ''' value unread, and the new name starts from its default. An empty DefaultSettingValue gives
    ''' an empty string for String settings.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property GridColumnWidths() As String
        Get
            ' The indexer returns Object, already converted to the setting's declared type by the
            ' settings base, so CType here is a plain cast or unbox.
            Return CType(Me("GridColumnWidths"), String)
        End Get
        Set(ByVal value As String)
            ' Assignment only changes the in-memory value: the base class raises SettingChanging,
            ' which a handler may cancel, then PropertyChanged. Nothing reaches disk until Save
            ' runs.
            Me("GridColumnWidths") = value
        End Set
    End Property

    ''' <summary>
    ''' The default text "30" becomes the Integer 30 the first time this setting is read while no
    ''' saved value exists.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("30")> _
    Public Property GridRowHeight() As Integer
        Get
            Return CType(Me("GridRowHeight"), Integer)
        End Get
        Set
            ' A Set block without a parameter list uses the implicit parameter named value, typed
            ' as the property, so it behaves like the explicit Set(ByVal value As String) form
            ' above.
            Me("GridRowHeight") = value
        End Set
    End Property
    ''' <summary>
    ''' Free text with no check in this class; it reads as an empty string until the user stores
    ''' something.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property MyCall() As String
        Get
            Return CType(Me("MyCall"), String)
        End Get
        Set(Value As String)
            Me("MyCall") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same empty-string default as MyCall; the class imposes no format on the stored text.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property MyQTH() As String
        Get
            Return CType(Me("MyQTH"), String)
        End Get
        Set(Value As String)
            Me("MyQTH") = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike its neighbours, this setting carries no DefaultSettingValue attribute, so its
    ''' starting value comes from the settings base rather than from text written here.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode()> _
    Public Property DayAndNight() As Boolean
        Get
            Return CType(Me("DayAndNight"), Boolean)
        End Get
        Set(Value As Boolean)
            Me("DayAndNight") = Value
        End Set
    End Property

    ''' <summary>
    ''' The defaults "0", "12" and "10" on this and the next two settings are parsed into the
    ''' Integers 0, 12 and 10. A saved user value replaces them entirely, and no range is enforced
    ''' here.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")> _
    Public Property myVoice() As Integer
        Get
            Return CType(Me("myVoice"), Integer)
        End Get
        Set
            Me("myVoice") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("12")> _
    Public Property myVolume() As Integer
        Get
            Return CType(Me("myVolume"), Integer)
        End Get
        Set
            Me("myVolume") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("10")> _
    Public Property mySpeed() As Integer
        Get
            Return CType(Me("mySpeed"), Integer)
        End Get
        Set
            Me("mySpeed") = value
        End Set
    End Property

    ''' <summary>
    ''' Boolean defaults written as "False" or "True" are parsed case-insensitively into the Boolean
    ''' values.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myHelp() As Boolean
        Get
            Return CType(Me("myHelp"), Boolean)
        End Get
        Set
            Me("myHelp") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myMagnifier() As Boolean
        Get
            Return CType(Me("myMagnifier"), Boolean)
        End Get
        Set
            Me("myMagnifier") = value
        End Set
    End Property

    ''' <summary>
    ''' Distinct from the Integer MagnifierZoom further down: the keys differ only by the "my"
    ''' prefix, and each keeps its own stored value. Here the default "3" becomes the Double 3.0.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("3")>
    Public Property myMagnifierZoom() As Double
        Get
            Return CType(Me("myMagnifierZoom"), Double)
        End Get
        Set
            Me("myMagnifierZoom") = value
        End Set
    End Property

    ''' <summary>
    ''' Both this and the next setting start as empty strings and are stored exactly as assigned;
    ''' the class does no transformation on read or write.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property myUserName() As String
        Get
            Return CType(Me("myUserName"), String)
        End Get
        Set(Value As String)
            Me("myUserName") = Value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property myPassword() As String
        Get
            Return CType(Me("myPassword"), String)
        End Get
        Set(Value As String)
            Me("myPassword") = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts False; the related connection settings below keep their own values whether this is on
    ''' or off.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myCatEnabled() As Boolean
        Get
            Return CType(Me("myCatEnabled"), Boolean)
        End Get
        Set
            Me("myCatEnabled") = value
        End Set
    End Property

    ''' <summary>
    ''' Declared as String, so the default text "False" is returned as that string rather than as a
    ''' Boolean.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myCatConnectionType() As String
        Get
            Return CType(Me("myCatConnectionType"), String)
        End Get
        Set
            Me("myCatConnectionType") = value
        End Set
    End Property

    ''' <summary>
    ''' Empty text until assigned; nothing here ties it to the port or host settings that follow.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property myRigModel() As String
        Get
            Return CType(Me("myRigModel"), String)
        End Get
        Set(Value As String)
            Me("myRigModel") = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text whose default is the string "0". A caller that needs a number must convert it,
    ''' and the same holds for the baud rate setting below.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property myComPort() As String
        Get
            Return CType(Me("myComPort"), String)
        End Get
        Set
            Me("myComPort") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property myBaudrate() As String
        Get
            Return CType(Me("myBaudrate"), String)
        End Get
        Set
            Me("myBaudrate") = value
        End Set
    End Property

    ''' <summary>
    ''' Empty host text by default. Together with the Integer port below, whose default is 0, it
    ''' forms an independent pair with no cross-check in this class.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property myRigHost() As String
        Get
            Return CType(Me("myRigHost"), String)
        End Get
        Set(Value As String)
            Me("myRigHost") = Value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property myRigPort() As Integer
        Get
            Return CType(Me("myRigPort"), Integer)
        End Get
        Set
            Me("myRigPort") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0; no lower bound is applied here, so callers decide how 0 is handled.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property myPollInterval() As Integer
        Get
            Return CType(Me("myPollInterval"), Integer)
        End Get
        Set
            Me("myPollInterval") = value
        End Set
    End Property

    ''' <summary>
    ''' This and the next two flags all default to False and are stored independently of each other.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myAutoFreq() As Boolean
        Get
            Return CType(Me("myAutoFreq"), Boolean)
        End Get
        Set
            Me("myAutoFreq") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myAutoMode() As Boolean
        Get
            Return CType(Me("myAutoMode"), Boolean)
        End Get
        Set
            Me("myAutoMode") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myAutoBand() As Boolean
        Get
            Return CType(Me("myAutoBand"), Boolean)
        End Get
        Set
            Me("myAutoBand") = value
        End Set
    End Property

    ''' <summary>
    ''' Both this and the following device setting default to empty text.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property myCompany() As String
        Get
            Return CType(Me("myCompany"), String)
        End Get
        Set(Value As String)
            Me("myCompany") = Value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property myDevice() As String
        Get
            Return CType(Me("myDevice"), String)
        End Get
        Set(Value As String)
            Me("myDevice") = Value
        End Set
    End Property

    ''' <summary>
    ''' This flag and the next default to False.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myQRZWidget() As Boolean
        Get
            Return CType(Me("myQRZWidget"), Boolean)
        End Get
        Set
            Me("myQRZWidget") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myInfoNewQSO() As Boolean
        Get
            Return CType(Me("myInfoNewQSO"), Boolean)
        End Get
        Set
            Me("myInfoNewQSO") = value
        End Set
    End Property

    ''' <summary>
    ''' These three text settings start empty and are stored as assigned.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property mytbQRZCALLSIGN() As String
        Get
            Return CType(Me("mytbQRZCALLSIGN"), String)
        End Get
        Set(Value As String)
            Me("mytbQRZCALLSIGN") = Value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property mytbQRZBOOK() As String
        Get
            Return CType(Me("mytbQRZBOOK"), String)
        End Get
        Set(Value As String)
            Me("mytbQRZBOOK") = Value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property mytbQRZPASSWORD() As String
        Get
            Return CType(Me("mytbQRZPASSWORD"), String)
        End Get
        Set(Value As String)
            Me("mytbQRZPASSWORD") = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False regardless of whether the three text settings above are filled.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property mycbQRZAutoReg() As Boolean
        Get
            Return CType(Me("mycbQRZAutoReg"), Boolean)
        End Get
        Set
            Me("mycbQRZAutoReg") = value
        End Set
    End Property

    ''' <summary>
    ''' The four magnifier geometry settings default to left 100, top 100, height 300 and width 800.
    ''' They are stored independently, and no check here keeps them consistent with one another or
    ''' with any screen size.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("100")>
    Public Property MagnifierLeft() As Integer
        Get
            Return CType(Me("MagnifierLeft"), Integer)
        End Get
        Set
            Me("MagnifierLeft") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("100")>
    Public Property MagnifierTop() As Integer
        Get
            Return CType(Me("MagnifierTop"), Integer)
        End Get
        Set
            Me("MagnifierTop") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("300")>
    Public Property MagnifierHeight() As Integer
        Get
            Return CType(Me("MagnifierHeight"), Integer)
        End Get
        Set
            Me("MagnifierHeight") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("800")>
    Public Property MagnifierWidth() As Integer
        Get
            Return CType(Me("MagnifierWidth"), Integer)
        End Get
        Set
            Me("MagnifierWidth") = value
        End Set
    End Property

    ''' <summary>
    ''' Integer defaulting to 0.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property myDonation() As Integer
        Get
            Return CType(Me("myDonation"), Integer)
        End Get
        Set
            Me("myDonation") = value
        End Set
    End Property

    ''' <summary>
    ''' Integer zoom with default 2, kept apart from the Double myMagnifierZoom with default 3.0.
    ''' Changing one does not affect the other.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("2")>
    Public Property MagnifierZoom() As Integer
        Get
            Return CType(Me("MagnifierZoom"), Integer)
        End Get
        Set
            Me("MagnifierZoom") = value
        End Set
    End Property

    ''' <summary>
    ''' Empty text by default, stored separately from the Integer myVoice setting.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property myVoiceName() As String
        Get
            Return CType(Me("myVoiceName"), String)
        End Get
        Set(Value As String)
            Me("myVoiceName") = Value
        End Set
    End Property

    ''' <summary>
    ''' Empty by default; the key keeps its mixed-case spelling, and the stored value is found under
    ''' exactly that spelling.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property MyOperatorname() As String
        Get
            Return CType(Me("MyOperatorname"), String)
        End Get
        Set(Value As String)
            Me("MyOperatorname") = Value
        End Set
    End Property

    ''' <summary>
    ''' Band flags: 160m, 80m, 60m, 40m, 30m, 6m, 4m and LF default to False, while 20m, 17m, 15m,
    ''' 12m, 10m, 2m and 70cm default to True. Each flag is a separate key.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myDX160m() As Boolean
        Get
            Return CType(Me("myDX160m"), Boolean)
        End Get
        Set
            Me("myDX160m") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myDX80m() As Boolean
        Get
            Return CType(Me("myDX80m"), Boolean)
        End Get
        Set
            Me("myDX80m") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myDX60m() As Boolean
        Get
            Return CType(Me("myDX60m"), Boolean)
        End Get
        Set
            Me("myDX60m") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myDX40m() As Boolean
        Get
            Return CType(Me("myDX40m"), Boolean)
        End Get
        Set
            Me("myDX40m") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myDX30m() As Boolean
        Get
            Return CType(Me("myDX30m"), Boolean)
        End Get
        Set
            Me("myDX30m") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDX20m() As Boolean
        Get
            Return CType(Me("myDX20m"), Boolean)
        End Get
        Set
            Me("myDX20m") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDX17m() As Boolean
        Get
            Return CType(Me("myDX17m"), Boolean)
        End Get
        Set
            Me("myDX17m") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDX15m() As Boolean
        Get
            Return CType(Me("myDX15m"), Boolean)
        End Get
        Set
            Me("myDX15m") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDX12m() As Boolean
        Get
            Return CType(Me("myDX12m"), Boolean)
        End Get
        Set
            Me("myDX12m") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDX10m() As Boolean
        Get
            Return CType(Me("myDX10m"), Boolean)
        End Get
        Set
            Me("myDX10m") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myDX6m() As Boolean
        Get
            Return CType(Me("myDX6m"), Boolean)
        End Get
        Set
            Me("myDX6m") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myDX4m() As Boolean
        Get
            Return CType(Me("myDX4m"), Boolean)
        End Get
        Set
            Me("myDX4m") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDX2m() As Boolean
        Get
            Return CType(Me("myDX2m"), Boolean)
        End Get
        Set
            Me("myDX2m") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDX70cm() As Boolean
        Get
            Return CType(Me("myDX70cm"), Boolean)
        End Get
        Set
            Me("myDX70cm") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myDXLF() As Boolean
        Get
            Return CType(Me("myDXLF"), Boolean)
        End Get
        Set
            Me("myDXLF") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True, paired with a width setting that defaults to 0.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXClusterVisible() As Boolean
        Get
            Return CType(Me("myDXClusterVisible"), Boolean)
        End Get
        Set
            Me("myDXClusterVisible") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property myDXClusterWidth() As Integer
        Get
            Return CType(Me("myDXClusterWidth"), Integer)
        End Get
        Set
            Me("myDXClusterWidth") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False, while the flags and mode settings that follow mostly default to True.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myDXAutoTuneEnabled() As Boolean
        Get
            Return CType(Me("myDXAutoTuneEnabled"), Boolean)
        End Get
        Set
            Me("myDXAutoTuneEnabled") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXShowFlags() As Boolean
        Get
            Return CType(Me("myDXShowFlags"), Boolean)
        End Get
        Set
            Me("myDXShowFlags") = value
        End Set
    End Property

    ''' <summary>
    ''' The second display flag; it defaults to False.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myDXShowUTC() As Boolean
        Get
            Return CType(Me("myDXShowUTC"), Boolean)
        End Get
        Set
            Me("myDXShowUTC") = value
        End Set
    End Property

    ''' <summary>
    ''' This and the next two mode flags default to True, so all three start enabled.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXCW() As Boolean
        Get
            Return CType(Me("myDXCW"), Boolean)
        End Get
        Set
            Me("myDXCW") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXSSB() As Boolean
        Get
            Return CType(Me("myDXSSB"), Boolean)
        End Get
        Set
            Me("myDXSSB") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXDIGI() As Boolean
        Get
            Return CType(Me("myDXDIGI"), Boolean)
        End Get
        Set
            Me("myDXDIGI") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False; the name is used exactly as the key.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myPoser() As Boolean
        Get
            Return CType(Me("myPoser"), Boolean)
        End Get
        Set
            Me("myPoser") = value
        End Set
    End Property

    ''' <summary>
    ''' The alert-related flags from here onward mix their defaults: sound, message box and voice
    ''' start True, while alarm, push and hidden-cluster-only start False.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXSignalSound() As Boolean
        Get
            Return CType(Me("myDXSignalSound"), Boolean)
        End Get
        Set
            Me("myDXSignalSound") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myDXAlarmEnabled() As Boolean
        Get
            Return CType(Me("myDXAlarmEnabled"), Boolean)
        End Get
        Set
            Me("myDXAlarmEnabled") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXMessageBox() As Boolean
        Get
            Return CType(Me("myDXMessageBox"), Boolean)
        End Get
        Set
            Me("myDXMessageBox") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXVoiceMessage() As Boolean
        Get
            Return CType(Me("myDXVoiceMessage"), Boolean)
        End Get
        Set
            Me("myDXVoiceMessage") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myDXPushToPhone() As Boolean
        Get
            Return CType(Me("myDXPushToPhone"), Boolean)
        End Get
        Set
            Me("myDXPushToPhone") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myDXAlarmOnlyIfClusterHidden() As Boolean
        Get
            Return CType(Me("myDXAlarmOnlyIfClusterHidden"), Boolean)
        End Get
        Set
            Me("myDXAlarmOnlyIfClusterHidden") = value
        End Set
    End Property

    ''' <summary>
    ''' Integer defaulting to 15; the class gives the number no unit and applies no bounds.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("15")>
    Public Property myDXCancelDoubleAlert() As Integer
        Get
            Return CType(Me("myDXCancelDoubleAlert"), Integer)
        End Get
        Set
            Me("myDXCancelDoubleAlert") = value
        End Set
    End Property

    ''' <summary>
    ''' DefaultSettingValue and DefaultSettingValueAttribute name the same attribute class, so both
    ''' spellings used in this class behave identically. This one gives an empty string.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("")>
    Public Property myDXAlarmRules() As String
        Get
            Return CType(Me("myDXAlarmRules"), String)
        End Get
        Set
            Me("myDXAlarmRules") = value
        End Set
    End Property

    ''' <summary>
    ''' Empty text by default.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("")> _
    Public Property myPushTarget() As String
        Get
            Return CType(Me("myPushTarget"), String)
        End Get
        Set(Value As String)
            Me("myPushTarget") = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property mySplash() As Boolean
        Get
            Return CType(Me("mySplash"), Boolean)
        End Get
        Set
            Me("mySplash") = value
        End Set
    End Property

    ''' <summary>
    ''' Integer index defaulting to 0; no range check is made against any tab count here.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property myLastSettingsTab() As Integer
        Get
            Return CType(Me("myLastSettingsTab"), Integer)
        End Get
        Set
            Me("myLastSettingsTab") = value
        End Set
    End Property

    ''' <summary>
    ''' Empty text by default; the key keeps its "tb" prefix and is looked up with that exact
    ''' spelling.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("")>
    Public Property tbMyLocator() As String
        Get
            Return CType(Me("tbMyLocator"), String)
        End Get
        Set
            Me("tbMyLocator") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myAutostart() As Boolean
        Get
            Return CType(Me("myAutostart"), Boolean)
        End Get
        Set
            Me("myAutostart") = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False, while the announce and confirm flags after it start True, so those flags hold
    ''' True even while this one is off.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myQACEnabled() As Boolean
        Get
            Return CType(Me("myQACEnabled"), Boolean)
        End Get
        Set
            Me("myQACEnabled") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myQACAnnounceStartup() As Boolean
        Get
            Return CType(Me("myQACAnnounceStartup"), Boolean)
        End Get
        Set
            Me("myQACAnnounceStartup") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myQACConfirmChanges() As Boolean
        Get
            Return CType(Me("myQACConfirmChanges"), Boolean)
        End Get
        Set
            Me("myQACConfirmChanges") = value
        End Set
    End Property

    ''' <summary>
    ''' The default is the literal text "German", returned unchanged as a String.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("German")>
    Public Property myQACLanguage() As String
        Get
            Return CType(Me("myQACLanguage"), String)
        End Get
        Set
            Me("myQACLanguage") = value
        End Set
    End Property

    ''' <summary>
    ''' Integer index defaulting to 0, kept separate from myLastSettingsTab.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property myLastQACTab() As Integer
        Get
            Return CType(Me("myLastQACTab"), Integer)
        End Get
        Set
            Me("myLastQACTab") = value
        End Set
    End Property

    ''' <summary>
    ''' This and the following cluster flags, including the fallback flag, all default to True.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXClusterVE7CC() As Boolean
        Get
            Return CType(Me("myDXClusterVE7CC"), Boolean)
        End Get
        Set
            Me("myDXClusterVE7CC") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXClusterDXSpider() As Boolean
        Get
            Return CType(Me("myDXClusterDXSpider"), Boolean)
        End Get
        Set
            Me("myDXClusterDXSpider") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXClusterEA7JXH() As Boolean
        Get
            Return CType(Me("myDXClusterEA7JXH"), Boolean)
        End Get
        Set
            Me("myDXClusterEA7JXH") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXClusterAR() As Boolean
        Get
            Return CType(Me("myDXClusterAR"), Boolean)
        End Get
        Set
            Me("myDXClusterAR") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXClusterHamServe() As Boolean
        Get
            Return CType(Me("myDXClusterHamServe"), Boolean)
        End Get
        Set
            Me("myDXClusterHamServe") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDXClusterAutoFallback() As Boolean
        Get
            Return CType(Me("myDXClusterAutoFallback"), Boolean)
        End Get
        Set
            Me("myDXClusterAutoFallback") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myCATLaborWarning() As Boolean
        Get
            Return CType(Me("myCATLaborWarning"), Boolean)
        End Get
        Set
            Me("myCATLaborWarning") = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False; the memory, time and threshold settings that follow keep their own values
    ''' regardless of it.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("False")>
    Public Property myTBWEnabled() As Boolean
        Get
            Return CType(Me("myTBWEnabled"), Boolean)
        End Get
        Set
            Me("myTBWEnabled") = value
        End Set
    End Property

    ''' <summary>
    ''' The three memory settings are Integers defaulting to 0.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property myTBWMemoryMain() As Integer
        Get
            Return CType(Me("myTBWMemoryMain"), Integer)
        End Get
        Set
            Me("myTBWMemoryMain") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property myTBWMemory2() As Integer
        Get
            Return CType(Me("myTBWMemory2"), Integer)
        End Get
        Set
            Me("myTBWMemory2") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property myTBWMemory3() As Integer
        Get
            Return CType(Me("myTBWMemory3"), Integer)
        End Get
        Set
            Me("myTBWMemory3") = value
        End Set
    End Property

    ''' <summary>
    ''' Double with default 5.0; the next two default to 2.5. Default text is parsed with the
    ''' invariant culture, so "2.5" gives 2.5 even where a comma is the local decimal separator.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("5")>
    Public Property myTBWTimeMain() As Double
        Get
            Return CType(Me("myTBWTimeMain"), Double)
        End Get
        Set
            Me("myTBWTimeMain") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("2.5")>
    Public Property myTBWTime2() As Double
        Get
            Return CType(Me("myTBWTime2"), Double)
        End Get
        Set
            Me("myTBWTime2") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("2.5")>
    Public Property myTBWTime3() As Double
        Get
            Return CType(Me("myTBWTime3"), Double)
        End Get
        Set
            Me("myTBWTime3") = value
        End Set
    End Property

    ''' <summary>
    ''' Held as text; the default is the string "10", not a number.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("10")>
    Public Property myCWMessageDelay() As String
        Get
            Return CType(Me("myCWMessageDelay"), String)
        End Get
        Set
            Me("myCWMessageDelay") = value
        End Set
    End Property

    ''' <summary>
    ''' Integer defaulting to 0; the key is spelled exactly as the property name.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property Einstellung() As Integer
        Get
            Return CType(Me("Einstellung"), Integer)
        End Get
        Set
            Me("Einstellung") = value
        End Set
    End Property

    ''' <summary>
    ''' Y is an Integer defaulting to 0, while X below is held as the text "0". Code that uses them
    ''' as a pair must convert X.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property myCWOverlayY() As Integer
        Get
            Return CType(Me("myCWOverlayY"), Integer)
        End Get
        Set
            Me("myCWOverlayY") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("0")>
    Public Property myCWOverlayX() As String
        Get
            Return CType(Me("myCWOverlayX"), String)
        End Get
        Set
            Me("myCWOverlayX") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True; this block uses the explicit ByVal parameter form, which behaves like the
    ''' implicit one.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")> _
    Public Property myTunerAlwaysOn() As Boolean
        Get
            Return CType(Me("myTunerAlwaysOn"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("myTunerAlwaysOn") = value
        End Set
    End Property

    ''' <summary>
    ''' Navigation bar settings default to visible, left and top 0.0 as Doubles, width 1150 and
    ''' height 70 as Integers.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("True")>
    Public Property myNavBarVisible As Boolean
        Get
            Return CType(Me("myNavBarVisible"), Boolean)
        End Get
        Set(value As Boolean)
             ' Only the in-memory value changes here; the new visibility persists at the next
             ' Save.
             Me("myNavBarVisible") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("0")>
    Public Property myNavBarLeft As Double
        Get
            Return CType(Me("myNavBarLeft"), Double)
        End Get
        Set(value As Double)
             ' Stored as Double, so fractional positions survive a save and reload.
             Me("myNavBarLeft") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("0")>
    Public Property myNavBarTop As Double
        Get
            Return CType(Me("myNavBarTop"), Double)
        End Get
        Set(value As Double)
            Me("myNavBarTop") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("1150")>
    Public Property myNavBarWidth As Integer
        Get
            Return CType(Me("myNavBarWidth"), Integer)
        End Get
        Set(value As Integer)
             ' Integer width; the default text "1150" becomes the Integer 1150.
             Me("myNavBarWidth") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValueAttribute("70")>
    Public Property myNavBarHeight As Integer
        Get
            Return CType(Me("myNavBarHeight"), Integer)
        End Get
        Set(value As Integer)
            Me("myNavBarHeight") = value
        End Set
    End Property

    ''' <summary>
    ''' Negative default text parses as a signed Integer: -80 here and -110 for the next setting.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("-80")>
    Public Property myTBWThresholdVHFUHF() As Integer
        Get
            Return CType(Me("myTBWThresholdVHFUHF"), Integer)
        End Get
        Set
            Me("myTBWThresholdVHFUHF") = value
        End Set
    End Property

    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("-110")>
    Public Property myTBWThresholdHF() As Integer
        Get
            Return CType(Me("myTBWThresholdHF"), Integer)
        End Get
        Set
            Me("myTBWThresholdHF") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True.
    ''' </summary>
    <UserScopedSetting(), DebuggerNonUserCode(), DefaultSettingValue("True")>
    Public Property myDNRAlwaysOn() As Boolean
        Get
            Return CType(Me("myDNRAlwaysOn"), Boolean)
        End Get
        Set
            Me("myDNRAlwaysOn") = value
        End Set
    End Property

End Class
End Namespace
