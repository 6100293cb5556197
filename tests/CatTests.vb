Imports ZENLARA.My

''' <summary>CAT against the radio stand-in, the rig list and the Tri-Band-Watch.</summary>
<Collection("UI")>
Public Class CatTests
    Implements IClassFixture(Of RadioStandIn), IDisposable

    ''' <summary>
    ''' xUnit shares one fixture instance across all tests in this class, so radio.Port stays the
    ''' same for every test here.
    ''' </summary>
    Private ReadOnly radio As RadioStandIn

    ''' <summary>
    ''' xUnit builds a new instance for each test, so these settings are written again before every
    ''' test. The tuner and DNR flags set here are what the first test expects to read back as 1
    ''' from the rig.
    ''' </summary>
    Public Sub New(radio As RadioStandIn)
        Me.radio = radio
        radio.UseAsRadio(200)
        MySettings.Default.myTunerAlwaysOn = True
        MySettings.Default.myDNRAlwaysOn = True
    End Sub

    ''' <summary>
    ''' MySettings.Default outlives each test instance, so CAT is switched off here and is not left
    ''' on for the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
        MySettings.Default.myCatEnabled = False
    End Sub

    <Fact>
    Public Sub ConnectsOnStartAppliesAlwaysOnOptionsAndDisconnectsOnClose()
        MySettings.Default.myHelp = True
        Ui.Spoken()
        Dim main = Ui.StartMainWindow()
        Assert.True(main.Cat.IsConnected)
        Assert.Equal("CAT: connected", main.lblCatStatus.Text)
        Assert.Contains("CAT connected", Ui.Spoken())
        Assert.Equal(1, main.Cat.GetAntennaTuner())
        Assert.Equal(1, main.Cat.GetDNR())
        ' The manager is kept in a local because main is closed before the last check and the
        ' connection is queried afterwards.
        Dim cat = main.Cat
        main.Close()
        Ui.Pump()
        Assert.False(cat.IsConnected)
    End Sub

    <Fact>
    Public Sub APortThatDoesNotOpenShowsTheErrorAndSettingsReconnect()
        ' A path that cannot be opened as a serial port makes the connect at window start fail.
        MySettings.Default.myComPort = "/nonexistent/tty"
        Dim main = Ui.StartMainWindow()
        Assert.False(main.Cat.IsConnected)
        Assert.StartsWith("CAT: error", main.lblCatStatus.Text)

        ' F11 opens Settings, and F11 on Settings closes it. The test expects that close to
        ' reconnect with the port typed into cmbComPort.
        Ui.Press(main, Keys.F11)
        Ui.OpenForm(Of Settings)().cmbComPort.Text = radio.Port
        Ui.Press(Ui.OpenForm(Of Settings)(), Keys.F11)
        Assert.True(main.Cat.IsConnected)
    End Sub

    <Fact>
    Public Sub PollingShowsFrequencyBandAndModeAndTestCatReportsThem()
        Dim main = Ui.StartMainWindow()
        ' 7074000 Hz lies in the 40 m band. WaitFor is needed because the window picks up the
        ' frequency by polling, not from this call.
        main.Cat.SetVFOAFrequency(7074000)
        Assert.True(Ui.WaitFor(Function() main.AktuelleFrequenz = 7074000))
        Assert.Equal("40m", main.AktuellesBand)
        Assert.Equal("USB", main.AktuellerMode)
        Assert.Contains("40m", main.lblRadio.Text)

        Ui.Press(main, Keys.F11)
        ' Messages are cleared so that Single sees only the reply to btnTestCat.
        Ui.Messages.Clear()
        Ui.Click(Ui.OpenForm(Of Settings)().btnTestCat)
        Assert.Contains("Band: 40m", Ui.Messages.Single())
    End Sub

    <Fact>
    Public Sub SettingsListsTheRigsFromRigctl()
        Dim main = Ui.StartMainWindow()
        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        ' Choosing a maker is expected to fill cboDevice with that maker's models from the rig
        ' list.
        settings.cboCompany.SelectedItem = "Yaesu"
        Assert.Contains("FT-991", settings.cboDevice.Items.Cast(Of Object)().Select(Function(i) i.ToString()))
    End Sub

    <Fact>
    Public Sub TriBandWatchStartsFromSettingsSwitchesChannelsAndStopsOnTheMainChannel()
        Dim main = Ui.StartMainWindow()
        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        Ui.Click(settings.btnMEMReset)
        settings.numTBWMEM1.Value = 1
        settings.numTBWMEM2.Value = 2
        Assert.Equal("14.074000 MHz", settings.lblMainF.Text)
        ' (0.5).ToString() uses the current culture's decimal separator, so the box gets text in
        ' the form this culture parses.
        settings.tbTBWTimeMain.Text = (0.5).ToString()
        ' Yes answers the confirmation that comes up when cbTBW is checked. It is put back to OK
        ' straight away.
        Ui.MessageBoxAnswer = DialogResult.Yes
        settings.cbTBW.Checked = True
        Ui.MessageBoxAnswer = DialogResult.OK
        Assert.True(main.IsTBWRunning)
        Assert.Equal(2.5, MySettings.Default.myTBWTime2)
        ' The switch to channel 2 happens on the watch's own timing, hence WaitFor rather than a
        ' direct check.
        Assert.True(Ui.WaitFor(Function() main.Cat.GetMemoryChannel() = 2))

        settings.cbTBW.Checked = False
        Assert.False(main.IsTBWRunning)
        ' Unchecking is expected to leave the rig on memory 1, the main channel.
        Assert.Equal(1, main.Cat.GetMemoryChannel())
    End Sub

    <Fact>
    Public Sub FilterWidthAndContourFrequencyReadBackAsSet()
        Dim main = Ui.StartMainWindow()
        ' Each width is set and read back before the next, and SetFilterWidth must return True for
        ' each.
        For Each width In {200, 1500, 1800}
            Assert.True(main.Cat.SetFilterWidth(width))
            Assert.Equal(width, main.Cat.GetFilterWidth())
        Next
        main.Cat.SetContourFrequency(800)
        Assert.Equal(800, main.Cat.GetContourFrequency())
    End Sub

    <Fact>
    Public Sub RepliesThatArriveInTwoPiecesAreReadWhole()
        ' This test builds its own RadioStandIn with split replies and its own CatManager, without
        ' the class fixture or a main window.
        Using slowRadio As New RadioStandIn(splitReplies:=True)
            Dim cat As New CatManager()
            cat.Connect(slowRadio.Port, 38400)
            ' Under Mono a getter that misses the reply blocks in ReadExisting, so the reads get a deadline.
            Dim read = Threading.Tasks.Task.Run(Function() {cat.GetSMeter(), cat.GetVoltage(), cat.GetMonitorLevel(),
                                                          cat.GetDNRLevel(), cat.GetAntennaTuner(), cat.GetClarifier(), cat.GetNarrow()})
            ' Wait(10000) gives up after ten seconds, so a hanging getter fails the test instead
            ' of stalling the run.
            Assert.True(read.Wait(10000))
            ' The expected values follow the order of the getters in the array above.
            Assert.Equal({45, 138, 50, 7, 0, 0, 0}, read.Result)
            cat.Disconnect()
        End Using
    End Sub
End Class
