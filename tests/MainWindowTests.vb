Imports System.IO
Imports ZENLARA.My

''' <summary>The main window's keys, the country list and the NavBar.</summary>
<Collection("UI")>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Runs after each test, because xUnit disposes every test instance. It switches description
    ''' mode off in case a test left it on, and it closes all windows.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Tastenbeschreibungsmodus.IstAktiv = False
        Ui.CloseAll()
    End Sub

    <Fact>
    Public Sub F1DescribesKeysInsteadOfRunningThem()
        ' myHelp is the switch that F9 toggles, and it must be on for announcements. Spoken then
        ' discards the start-up speech, so only the output of the key presses is checked.
        MySettings.Default.myHelp = True
        Dim main = Ui.StartMainWindow()
        Ui.Spoken()
        Ui.Press(main, Keys.F1)
        Assert.Contains("Tastenbeschreibung ein", Ui.Spoken())
        ' In description mode F9 is only described, which is why myHelp is still True afterwards.
        Ui.Press(main, Keys.F9)
        Assert.Contains("F neun. Sprachausgabe ein oder aus.", Ui.Spoken())
        Assert.True(MySettings.Default.myHelp)
        Ui.Press(main, Keys.F1)
        Assert.Contains("Tastenbeschreibung aus", Ui.Spoken())
    End Sub

    <Fact>
    Public Sub F9SwitchesSpokenFeedbackAndSaysWhich()
        MySettings.Default.myHelp = True
        Dim main = Ui.StartMainWindow()
        Ui.Spoken()
        Ui.Press(main, Keys.F9)
        Assert.False(MySettings.Default.myHelp)
        Assert.Contains("Sprachausgabe aus", Ui.Spoken())
        Ui.Press(main, Keys.F9)
        Assert.True(MySettings.Default.myHelp)
        Assert.Contains("Sprachausgabe ein", Ui.Spoken())
    End Sub

    <Fact>
    Public Sub F8OpensTheMagnifierWhichMovesZoomsAndKeepsItsPlaceWhateverBoxHasFocus()
        ' Known start values make the result traceable: Alt+Right moves left from 200 to 220,
        ' Alt+Shift+Down grows the height from 200 to 220, and Ctrl+F8 raises the zoom from 2 to
        ' 3.
        MySettings.Default.myMagnifier = False
        MySettings.Default.MagnifierWidth = 300
        MySettings.Default.MagnifierHeight = 200
        MySettings.Default.MagnifierLeft = 200
        MySettings.Default.MagnifierTop = 200
        MySettings.Default.MagnifierZoom = 2
        Dim main = Ui.StartMainWindow()
        ' Focus starts in tbCall to show that F8 leaves it there, so the following keys still
        ' reach the main window.
        main.tbCall.Focus()
        Ui.Press(main, Keys.F8)
        Assert.True(Ui.OpenForm(Of MagnifierForm)().Visible)
        Assert.True(main.tbCall.Focused)
        Ui.Press(main, Keys.Alt Or Keys.Right)
        Ui.Press(main, Keys.Alt Or Keys.Shift Or Keys.Down)
        Ui.Press(main, Keys.Control Or Keys.F8)
        Ui.Press(main, Keys.F8)
        Assert.Null(Ui.OpenForm(Of MagnifierForm)())
        Assert.False(MySettings.Default.myMagnifier)
        Assert.Equal(220, MySettings.Default.MagnifierLeft)
        Assert.Equal(220, MySettings.Default.MagnifierHeight)
        Assert.Equal(3, MySettings.Default.MagnifierZoom)
    End Sub

    <Fact>
    Public Sub F10ComputesDistanceFromLocatorsAndF7AnnouncesIt()
        MySettings.Default.MyQTH = "Berlin"
        MySettings.Default.tbMyLocator = "JO62QM"
        Dim main = Ui.StartMainWindow()
        Ui.Spoken()
        Ui.Press(main, Keys.F7)
        Assert.Contains("Noch keine Distanz berechnet.", Ui.Spoken())

        main.tbQTH.Text = "München"
        main.tbLocator.Text = "JN58TD"
        ' WaitFor pumps messages for up to 20 seconds, so the check still holds if the distance is
        ' filled in after Press returns.
        Ui.Press(main, Keys.F10)
        Assert.True(Ui.WaitFor(Function() main.tbDistance.Text <> "", 20000))
        ' Berlin to München must give 495 to 515 km and a bearing beginning with 19. The map
        ' panel's Tag must list the two numbered points, each starting with its latitude.
        Assert.InRange(Double.Parse(main.tbDistance.Text), 495, 515)
        Assert.StartsWith("19", main.LastBearing)
        Assert.StartsWith("1: 52.5", CStr(main.pnlMap.Tag))
        Assert.Contains("2: 48.1", CStr(main.pnlMap.Tag))
        Ui.Spoken()
        Ui.Press(main, Keys.F7)
        ' The expected sentence is built from the same tbDistance text and LastBearing value that
        ' F7 speaks.
        Assert.Contains("Distanz " & main.tbDistance.Text & " Kilometer. Richtung " & main.LastBearing, Ui.Spoken())
    End Sub

    <Fact>
    Public Sub CityListRecalculatesWithTheEditedPlacesAfterAFailedSearch()
        ' Known rows replace the places file. Any earlier content is written back in Finally, even
        ' when an assertion fails; otherwise the file is deleted.
        Dim places = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "QuickLog", "OrtAuswahl.csv")
        Dim saved = If(File.Exists(places), File.ReadAllText(places), Nothing)
        Directory.CreateDirectory(Path.GetDirectoryName(places))
        File.WriteAllLines(places, {"Berlin;52.52;13.405", "Hamburg;53.55;10.0", "München;48.137;11.575"})
        MySettings.Default.tbMyLocator = ""
        Ui.StartMainWindow()
        Try
            Dim cityList As New CityList With {.ExpectedCountryCode = "DE"}
            ' Berlinn is not in the list, so Show runs a search that fails with a message box. The
            ' answerer adds that box to Messages, and WaitFor watches the count taken just before.
            cityList.tbQTH1.Text = "Berlinn"
            cityList.tbQTH2.Text = "München"
            Dim failed = Ui.Messages.Count
            cityList.Show()
            Assert.True(Ui.WaitFor(Function() Ui.Messages.Count > failed, 20000))
            Assert.Equal("DE", cityList.ExpectedCountryCode)

            cityList.tbQTH1.Text = "Berlin"
            ' This time the failure comes from the second place, and the search is started by
            ' btnRechne instead of Show.
            cityList.tbQTH2.Text = "Münchn"
            failed = Ui.Messages.Count
            Ui.Click(cityList.btnRechne)
            Assert.True(Ui.WaitFor(Function() Ui.Messages.Count > failed, 20000))
            ' With both names found, the form closes itself. Hamburg (53.55, 10.0) to München
            ' (48.137, 11.575) is about 612 km, which lies inside the asserted range.
            cityList.tbQTH1.Text = "Hamburg"
            cityList.tbQTH2.Text = "München"
            Ui.Click(cityList.btnRechne)
            Assert.True(Ui.WaitFor(Function() cityList.IsDisposed, 20000))
            Assert.InRange(Double.Parse(cityList.ResultDistance), 600, 625)
        Finally
            If saved Is Nothing Then File.Delete(places) Else File.WriteAllText(places, saved)
        End Try
    End Sub

    <Fact>
    Public Sub DeleteClearsTheInputBoxes()
        Dim main = Ui.StartMainWindow()
        main.tbCall.Text = "EA8XYZ"
        main.tbQTH.Text = "Teneriffa"
        main.tbLocator.Text = "IL18"
        Ui.Press(main, Keys.Delete)
        ' The joined text is empty only if all three boxes were cleared.
        Assert.Equal("", main.tbCall.Text & main.tbQTH.Text & main.tbLocator.Text)
    End Sub

    <Fact>
    Public Sub CtrlSAndCtrlRUseTheSettingsWindowsProfile()
        MySettings.Default.MyQTH = "Hamburg"
        Dim main = Ui.StartMainWindow()
        ' The backup is taken while MyQTH is Hamburg. After Köln is saved, Ctrl+R's question is
        ' answered Yes, and MessageBoxAnswer goes back to OK for later boxes.
        Ui.Press(main, Keys.Control Or Keys.S)
        MySettings.Default.MyQTH = "Köln"
        MySettings.Default.Save()
        Ui.MessageBoxAnswer = DialogResult.Yes
        Ui.Press(main, Keys.Control Or Keys.R)
        Ui.MessageBoxAnswer = DialogResult.OK
        Assert.Equal("Hamburg", MySettings.Default.MyQTH)
        Assert.True(File.Exists(UserProfileBackup.ProfilePath()))
    End Sub

    <Fact>
    Public Sub CountryListIsFilledAndGrowsThroughDatenManager()
        Dim main = Ui.StartMainWindow()
        Assert.Contains("Germany", main.cbxCountries.Items.Cast(Of String)())
        Dim count = main.cbxCountries.Items.Count
        ' Each input dialog receives the next queued answer in its first text box and is accepted.
        ' Atlantis followed by an empty answer adds nothing, while the second click adds Testland
        ' and selects it.
        Dim answers As New Queue(Of String)({"Atlantis", "", "Testland", "TL", "Capitol", ""})
        Ui.OnDialog = Sub(dialog)
                          dialog.Controls.OfType(Of TextBox)().First().Text = answers.Dequeue()
                          dialog.DialogResult = DialogResult.OK
                      End Sub
        Ui.Click(main.btnAddCountry)
        Assert.Equal(count, main.cbxCountries.Items.Count)
        Ui.Click(main.btnAddCountry)
        Assert.Equal(count + 1, main.cbxCountries.Items.Count)
        Assert.Equal("Testland", main.cbxCountries.SelectedItem)
        Assert.EndsWith("Testland|TL|Capitol|5", File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Countries.txt")).Last())

        Dim selectorItems = 0
        ' The alarm rule form opens the DXCC selector for Country / DXCC. The selector is
        ' cancelled after its item count is taken, and that count must equal the main list's.
        Ui.OnDialog = Sub(dialog)
                          selectorItems = DirectCast(dialog, DXCCSelector).lbDXCC.Items.Count
                          dialog.DialogResult = DialogResult.Cancel
                      End Sub
        Using ruleForm As New AlarmRuleForm()
            ruleForm.Show()
            ruleForm.cmbAlarmType.Text = "Country / DXCC"
            Ui.Pump()
        End Using
        Assert.Equal(main.cbxCountries.Items.Count, selectorItems)
        ' Removes the Testland line so Countries.txt no longer holds the test's entry.
        File.WriteAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Countries.txt"),
                           File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Countries.txt")).Where(Function(l) Not l.StartsWith("Testland")))
    End Sub

    <Fact>
    Public Sub NavBarButtonsRunTheKeysJobs()
        MySettings.Default.myNavBarVisible = True
        Dim main = Ui.StartMainWindow()
        Ui.Spoken()
        ' The NavBar's first child holds buttons whose text begins with the key name, and the F7
        ' one must speak what the F7 key speaks.
        Ui.Click(main.NavBar.Controls(0).Controls.Cast(Of Control)().First(Function(b) b.Text.StartsWith("F7")))
        Assert.Contains("Noch keine Distanz berechnet.", Ui.Spoken())
    End Sub
End Class
