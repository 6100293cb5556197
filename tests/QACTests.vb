Imports System.IO
Imports ZENLARA.My

''' <summary>QAC mode against the radio stand-in, and the order kept by the Settings window.</summary>
<Collection("UI")>
Public Class QACTests
    Implements IClassFixture(Of RadioStandIn), IDisposable

    ''' <summary>
    ''' xUnit creates RadioStandIn once for this class and passes the same instance to every test.
    ''' This points the program at it with a 1000 ms poll, turns QAC on without confirmation boxes
    ''' and switches speech on.
    ''' </summary>
    Public Sub New(radio As RadioStandIn)
        radio.UseAsRadio(1000)
        MySettings.Default.myQACEnabled = True
        MySettings.Default.myQACConfirmChanges = False
        MySettings.Default.myHelp = True
    End Sub

    ''' <summary>
    ''' CAT is switched off again, so later test classes start the program without a radio
    ''' connection.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
        MySettings.Default.myCatEnabled = False
    End Sub

    ''' <summary>Puts these functions first, in this order, into the Settings window's QAC file.</summary>
    Private Shared Sub QACOrder(ParamArray ids As String())
        ' For AF_GAIN and MODE the file text is
        ' [{"ID":"AF_GAIN","Aktiv":true,"Reihenfolge":0},{"ID":"MODE","Aktiv":true,"Reihenfolge":1}];
        ' the doubled braces and quotes are escapes. Each test calls this before starting the main
        ' window.
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "QAC")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "QACFunctions.json"),
                          "[" & String.Join(",", ids.Select(Function(id, i) $"{{""ID"":""{id}"",""Aktiv"":true,""Reihenfolge"":{i}}}")) & "]")
    End Sub

    ''' <summary>Starts QAC mode and steps past the Tri-Band-Watch, which is always first.</summary>
    Private Shared Function StartInQAC() As Form1
        Dim main = Ui.StartMainWindow()
        Ui.Spoken()
        ' Ctrl+Q enters QAC on its first entry, and one Right moves to the first function of the
        ' QAC file.
        Ui.Press(main, Keys.Control Or Keys.Q)
        Ui.Press(main, Keys.Right)
        Return main
    End Function

    <Fact>
    Public Sub CtrlQSwitchesTheModeWhenEnabledAndTheStartIsAnnounced()
        QACOrder("AF_GAIN")
        ' With QAC disabled, Ctrl+Q only says that it is switched off. After the windows are
        ' closed, the next start announces that QAC is ready.
        MySettings.Default.myQACEnabled = False
        Dim main = StartInQAC()
        Assert.Contains("ausgeschaltet", Ui.Spoken())
        Ui.CloseAll()

        MySettings.Default.myQACEnabled = True
        MySettings.Default.myQACAnnounceStartup = True
        Ui.Spoken()
        main = Ui.StartMainWindow()
        Assert.Contains("Q A C bereit", Ui.Spoken())
        Ui.Press(main, Keys.Control Or Keys.Q)
        Assert.Contains("QAC Modus ein", Ui.Spoken())
        ' Ctrl+Q still leaves the mode after the setting has been turned off.
        MySettings.Default.myQACEnabled = False
        Ui.Press(main, Keys.Control Or Keys.Q)
        Assert.Contains("QAC Modus aus", Ui.Spoken())
    End Sub

    <Fact>
    Public Sub ArrowsWalkInTheSettingsOrderAndHighlightTheFunctionInSettings()
        QACOrder("AF_GAIN", "MODE", "ATT")
        Dim main = StartInQAC()
        Assert.Contains("Lautstärke " & main.Cat.GetAFGain(), Ui.Spoken())
        ' The mode is set on the radio directly, so the next announcement is known in advance.
        main.Cat.SetMode("USB")
        Ui.Press(main, Keys.Right)
        Assert.Contains("Betriebsart USB", Ui.Spoken())
        ' Settings is opened during QAC. Walking on moves the grid's current cell to ATT, and Left
        ' goes back to the mode.
        Ui.Press(main, Keys.F11)
        Ui.Press(main, Keys.Right)
        Assert.Contains("ATT " & If(main.Cat.GetATT() = 1, "ein", "aus"), Ui.Spoken())
        Assert.Equal("ATT", Ui.OpenForm(Of Settings)().dgvQACFunctions.CurrentCell.Value)
        Ui.Press(main, Keys.Left)
        Assert.Contains("USB", Ui.Spoken())
    End Sub

    <Fact>
    Public Sub UpDownAndSpaceChangeTheRadioAndSpeakTheValueReadBack()
        QACOrder("AF_GAIN", "MODE", "ATT", "VFO_SWAP", "INFO_BAND", "CW_PITCH", "BAND")
        Dim main = StartInQAC()
        ' Values are read back from the radio: Up raises AF gain from 128 to 133, Up turns USB
        ' into CW-USB, and Space switches ATT to 1.
        main.Cat.SetAFGain(128)
        Ui.Press(main, Keys.Up)
        Assert.Equal(133, main.Cat.GetAFGain())
        Assert.Contains("133", Ui.Spoken())
        main.Cat.SetMode("USB")
        Ui.Press(main, Keys.Right)
        Ui.Press(main, Keys.Up)
        Assert.Equal("CW-USB", main.Cat.GetMode())
        Ui.Press(main, Keys.Right)
        Ui.Press(main, Keys.Space)
        Assert.Equal(1, main.Cat.GetATT())
        Ui.Press(main, Keys.Right)
        ' The swap makes the current frequency what VFO B held before.
        Dim b = main.Cat.GetVFOBFrequency()
        Ui.Press(main, Keys.Space)
        Assert.Equal(b, main.Cat.GetFrequency())
        ' At 14200000 Hz the band info says 20m. Later, Up takes a CW pitch of 700 to 710 Hz.
        main.Cat.SetVFOAFrequency(14200000)
        Ui.Spoken()
        Ui.Press(main, Keys.Right)
        Assert.Contains("Aktuelles Band 20m", Ui.Spoken())
        main.Cat.SetCWPitch(700)
        Ui.Press(main, Keys.Right)
        Assert.Contains("CW Pitch 700 Hz", Ui.Spoken())
        Ui.Press(main, Keys.Up)
        Assert.Equal(710, main.Cat.GetCWPitch())
        Assert.Contains("710 Hz", Ui.Spoken())
        Ui.Press(main, Keys.Right)
        ' On BAND, Up moves from 20m to 17m, and two Downs go back through 20m to 30m.
        Ui.Press(main, Keys.Up)
        Assert.Equal("17m", Form1.BandFromFrequency(main.Cat.GetFrequency()))
        Ui.Press(main, Keys.Down)
        Ui.Press(main, Keys.Down)
        Assert.Equal("30m", Form1.BandFromFrequency(main.Cat.GetFrequency()))
    End Sub

    <Fact>
    Public Sub RefusedValuesUnsupportedFunctionsConfirmationAndMissingCatAreSaid()
        QACOrder("LED_DIMMER", "BEEP", "RF_POWER")
        Dim main = StartInQAC()
        ' The radio refuses the LED dimmer change and BEEP is announced as unsupported. With
        ' confirmation on, a No answer leaves RF power unchanged.
        main.Cat.SetLEDDimmer(1)
        Ui.Press(main, Keys.Up)
        Assert.Contains("abgelehnt", Ui.Spoken())
        Ui.Press(main, Keys.Right)
        Assert.Contains("Tastenton nicht unterstützt", Ui.Spoken())
        Ui.Press(main, Keys.Right)
        Dim power = main.Cat.GetRFPower()
        MySettings.Default.myQACConfirmChanges = True
        Ui.MessageBoxAnswer = DialogResult.No
        Ui.Press(main, Keys.Down)
        Ui.MessageBoxAnswer = DialogResult.OK
        Assert.Equal(power, main.Cat.GetRFPower())
        ' Once the radio link is closed, moving on announces that there is no CAT connection.
        main.Cat.Disconnect()
        Ui.Spoken()
        Ui.Press(main, Keys.Right)
        Assert.Contains("keine CAT-Verbindung", Ui.Spoken())
    End Sub

    <Fact>
    Public Sub ActionsRunTheTriBandWatchTheCwEditorAndTheFrequencyInput()
        QACOrder("CW_MEMORY_2_EDIT", "VFO_A_FREQUENCY_INPUT", "SYS_DATE_TIME_SYNC")
        MySettings.Default.myTBWMemoryMain = 1
        MySettings.Default.myTBWMemory2 = 2
        MySettings.Default.myTBWTimeMain = 5
        MySettings.Default.myTBWTime2 = 5
        Dim main = Ui.StartMainWindow()
        Ui.Press(main, Keys.Control Or Keys.Q)
        ' With Settings open over QAC, Space on the first entry starts the Tri-Band-Watch and
        ' ticks cbTBW; a second Space stops it.
        Ui.Press(main, Keys.F11)
        Ui.Press(main, Keys.Space)
        Assert.True(main.IsTBWRunning)
        Assert.True(Ui.OpenForm(Of Settings)().cbTBW.Checked)
        Ui.Press(main, Keys.Space)
        Assert.False(main.IsTBWRunning)
        Ui.Press(main, Keys.F11)

        Dim editors = 0
        ' The editor gets the text, then Escape the first time and Enter the second, posted with
        ' BeginInvoke so its own message loop handles the key after this returns. Other dialogs
        ' get 7030000 and OK, or Yes if they have no text box.
        Ui.OnDialog = Sub(dialog)
                          Dim editor = TryCast(dialog, CWMemoryEditor)
                          If editor IsNot Nothing Then
                              editors += 1
                              editor.tbCWText.Text = "cq de dl1tst"
                              editor.BeginInvoke(Sub() Ui.Press(editor.tbCWText, If(editors = 1, Keys.Escape, Keys.Enter)))
                          Else
                              Dim input = dialog.Controls.OfType(Of TextBox)().FirstOrDefault()
                              If input IsNot Nothing Then input.Text = "7030000"
                              dialog.DialogResult = DialogResult.Yes
                              If input IsNot Nothing Then dialog.DialogResult = DialogResult.OK
                          End If
                      End Sub
        Ui.Press(main, Keys.Right)
        Ui.Spoken()
        ' The cancelled edit must not be reported as refused. The second edit stores the text in
        ' memory 2 in capitals.
        Ui.Press(main, Keys.Space)
        Assert.DoesNotContain("abgelehnt", Ui.Spoken())
        Ui.Press(main, Keys.Space)
        Assert.Equal("CQ DE DL1TST", main.Cat.GetCWKeyerMemoryText(2))
        Ui.Press(main, Keys.Right)
        Ui.Press(main, Keys.Space)
        Assert.Equal(7030000, main.Cat.GetFrequency())
        ' The radio date is set back so the sync visibly moves it to today.
        main.Cat.SetRadioDate(New Date(2001, 1, 1))
        Ui.Press(main, Keys.Right)
        Ui.Press(main, Keys.Space)
        Assert.Equal(DateTime.Now.Date, main.Cat.GetRadioDate().Value)
    End Sub

    <Fact>
    Public Sub TheOrderSetInSettingsIsSavedAndWalked()
        QACOrder("AF_GAIN", "MODE")
        Dim main = Ui.StartMainWindow()
        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        ' With the Tri-Band-Watch first, row 1 is AF_GAIN. Moving it down makes MODE the first
        ' function after the watch, and closing Settings with F11 makes QAC walk the new order.
        settings.dgvQACFunctions.CurrentCell = settings.dgvQACFunctions.Rows(1).Cells("colQACFunktion")
        Ui.Click(settings.btnDown)
        Ui.Pump(500)
        Ui.Press(settings, Keys.F11)
        Ui.Spoken()
        Ui.Press(main, Keys.Control Or Keys.Q)
        Ui.Press(main, Keys.Right)
        Assert.Contains("Betriebsart", Ui.Spoken())
        ' MODE sits directly after the watch, so Ctrl+Up cannot move it and announces that.
        Ui.Press(main, Keys.Control Or Keys.Up)
        Assert.Contains("nicht verschoben", Ui.Spoken())

        Ui.Press(main, Keys.F11)
        ' Ctrl+Down moves MODE one place down in the open Settings grid too. Leaving and
        ' re-entering QAC then walks the changed order, AF gain first.
        Ui.Press(main, Keys.Control Or Keys.Down)
        Assert.Equal("Betriebsart", Ui.OpenForm(Of Settings)().dgvQACFunctions.Rows(2).Cells("colQACFunktion").Value)
        Ui.Press(main, Keys.F11)
        Ui.Press(main, Keys.Control Or Keys.Q)
        Ui.Press(main, Keys.Control Or Keys.Q)
        Ui.Press(main, Keys.Right)
        Assert.Contains("Lautstärke", Ui.Spoken())
    End Sub
End Class
