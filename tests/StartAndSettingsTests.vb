Imports System.IO
Imports ZENLARA.My

''' <summary>Start, the Settings window, the profile backup and spoken feedback.</summary>
<Collection("UI")>
Public Class StartAndSettingsTests
    Implements IDisposable

    ''' <summary>
    ''' Runs after every test and closes all windows.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    <Fact>
    Public Sub StartShowsOwnCallsignAndNavBar()
        ' The saved callsign must appear in tbMyCall on start, and myNavBarVisible makes the
        ' NavBar visible.
        MySettings.Default.MyCall = "DL1TST"
        MySettings.Default.myNavBarVisible = True
        Dim main = Ui.StartMainWindow()
        Assert.Equal("DL1TST", main.tbMyCall.Text)
        Assert.True(main.NavBar.Visible)
    End Sub

    <Fact>
    Public Sub F11OpensSettingsWhichKeepsStationDataAndTheMainWindowFollows()
        MySettings.Default.myNavBarVisible = True
        Dim main = Ui.StartMainWindow()
        ' While Settings is open the NavBar's first button is disabled, and it is enabled again
        ' once Settings closes.
        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        Assert.Equal(7, settings.TabControl1.TabPages.Count)
        Assert.False(main.NavBar.Controls(0).Controls(0).Enabled)

        ' Entries are saved trimmed and upper-cased: " dk2abc " becomes DK2ABC and jo62qm becomes
        ' JO62QM. The main window then shows the new call.
        settings.tbMyCall.Text = " dk2abc "
        settings.tbMyGrid.Text = "jo62qm"
        Ui.Press(settings, Keys.F11)

        Assert.Null(Ui.OpenForm(Of Settings)())
        Assert.Equal("DK2ABC", MySettings.Default.MyCall)
        Assert.Equal("JO62QM", MySettings.Default.tbMyLocator)
        Assert.Equal("DK2ABC", main.tbMyCall.Text)
        Assert.True(main.NavBar.Controls(0).Controls(0).Enabled)
        ' Reopening Settings shows the saved call.
        Ui.Press(main, Keys.F11)
        Assert.Equal("DK2ABC", Ui.OpenForm(Of Settings)().tbMyCall.Text)
    End Sub

    <Fact>
    Public Sub DifferentHamqthPasswordsAreRefused()
        MySettings.Default.myPassword = "old"
        Dim main = Ui.StartMainWindow()
        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        settings.tbPW1.Text = "one"
        settings.tbPW2.Text = "two"
        ' Messages is cleared so the assertion sees only this click's box. With unequal passwords
        ' the stored password stays "old".
        Ui.Messages.Clear()
        Ui.Click(settings.btnSaveHAMQTHSettings)
        Assert.Contains("Passwörter stimmen nicht überein!", Ui.Messages)
        Assert.Equal("old", MySettings.Default.myPassword)
    End Sub

    <Fact>
    Public Sub QrzWidgetUrlIsBuiltFromTheMainWindowsCallsign()
        MySettings.Default.MyCall = ""
        Dim main = Ui.StartMainWindow()
        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        Ui.Messages.Clear()
        ' The widget address is built from the main window's call box, not from Settings. An empty
        ' call gives a prompt, and dl1tst gives an address ending in /DL1TST.png.
        Ui.Click(settings.btnQRZ_Widget)
        Assert.Contains("Please enter your own callsign first.", Ui.Messages)

        main.tbMyCall.Text = "dl1tst"
        Ui.Click(settings.btnQRZ_Widget)
        Assert.EndsWith("/DL1TST.png", settings.tbQRZ_Widget.Text)
    End Sub

    <Fact>
    Public Sub AutostartWritesAndRemovesTheShortcut()
        MySettings.Default.myAutostart = False
        Dim main = Ui.StartMainWindow()
        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        Dim shortcut = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Startup), "QuickLog.lnk")
        ' Ticking the box writes the shortcut at once, as a text file beginning with TargetPath=,
        ' and unticking it deletes the file.
        settings.cbAutostart.Checked = True
        Assert.StartsWith("TargetPath=", File.ReadAllText(shortcut))
        settings.cbAutostart.Checked = False
        Assert.False(File.Exists(shortcut))
    End Sub

    <Fact>
    Public Sub CtrlSSavesTheProfileAndCtrlRRestoresIt()
        MySettings.Default.MyCall = "DL1SAV"
        Dim main = Ui.StartMainWindow()
        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        ' Ctrl+S and Ctrl+R also work inside Settings, and the restore refreshes its call box as
        ' well as the setting.
        Ui.Press(settings, Keys.Control Or Keys.S)
        MySettings.Default.MyCall = "DL9XXX"
        MySettings.Default.Save()
        Ui.MessageBoxAnswer = DialogResult.Yes
        Ui.Press(settings, Keys.Control Or Keys.R)
        Ui.MessageBoxAnswer = DialogResult.OK
        Assert.Equal("DL1SAV", MySettings.Default.MyCall)
        Assert.Equal("DL1SAV", settings.tbMyCall.Text)
    End Sub

    <Fact>
    Public Sub FocusIsSpokenOnlyWhileSpeechIsOn()
        Dim main = Ui.StartMainWindow()
        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        MySettings.Default.myHelp = True
        Ui.Spoken()
        ' SpeakControl produces output naming the control's kind only while myHelp is on; with it
        ' off, nothing is captured.
        SpeechManager.SpeakControl(settings.tbOperatorname)
        Assert.Contains("Eingabefeld", Ui.Spoken())
        MySettings.Default.myHelp = False
        SpeechManager.SpeakControl(settings.tbOperatorname)
        Assert.Equal("", Ui.Spoken())
    End Sub
End Class
