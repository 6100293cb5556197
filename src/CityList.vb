' Resolves two places, the own station and a partner, to coordinates, derives great-circle
' distance, initial bearing and local times, hands these to the main form and closes. Each place
' comes from a locator when one converts, else from a saved place in a semicolon CSV, else from an
' OpenStreetMap Nominatim search. Nominatim hits are filtered by country and de-duplicated, and if
' several remain the user picks one from lbAuswahl. btnRechne_Click drives a run and is awaited
' once by the Load handler, and it shares the counter rechenLauf with SucheOrt so a stale pick
' loop can cancel itself.
Imports Newtonsoft.Json.Linq
Imports System.IO
Imports System.Collections.Generic
Imports System.Threading
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Linq

Public Class CityList
    ''' <summary>
    ''' Fixed when the form is constructed; shown in lbUTC and sent as Unix seconds with each
    ''' local-time request, so both local times refer to the same instant.
    ''' </summary>
    Public Property ReferenceUtc As DateTime = DateTime.UtcNow
    ''' <summary>
    ''' Country code that the partner's geocoder hits must carry, compared case-insensitively; empty
    ''' accepts every country.
    ''' </summary>
    Public Property ExpectedCountryCode As String = ""
    Public Property ResultLat1 As Double
    Public Property ResultLon1 As Double
    Public Property ResultLat2 As Double
    Public Property ResultLon2 As Double
    ''' <summary>
    ''' The Result properties are written only when a run resolves both places.
    ''' </summary>
    Public Property ResultDistance As String = ""
    Public Property ResultBearing As String = ""
    Public Property ResultLT1 As String = ""
    Public Property ResultLT2 As String = ""
    ''' <summary>
    ''' Partner locator; when LocatorToCoordinates accepts it, it takes precedence over the tbQTH2
    ''' search.
    ''' </summary>
    Public Property Locator2 As String = ""

    ''' <summary>
    ''' Trims and drops every control character from a geocoder name before it is listed; null or
    ''' blank gives "".
    ''' </summary>
    Private Function CleanTextForDisplay(ByVal text As String) As String
        If String.IsNullOrWhiteSpace(text) Then
            Return ""
        End If

        Dim cleaned As String

        cleaned = text.Trim()

        ' Steuerzeichen entfernen, z. B. 0x0E, 0x1E, 0x1F usw.
        cleaned = New String(cleaned.Where(Function(c) Not Char.IsControl(c)).ToArray())

        Return cleaned
    End Function

    ''' <summary>
    ''' Upper-case form used only in duplicate keys; umlauts and ß are spelled out, so "München" and
    ''' "MUENCHEN" both give "MUENCHEN".
    ''' </summary>
    Private Function NormalizeText(ByVal text As String) As String
        If String.IsNullOrWhiteSpace(text) Then
            Return ""
        End If

        Return text.
        Trim().
        ToUpperInvariant().
        Replace("Ä", "AE").
        Replace("Ö", "OE").
        Replace("Ü", "UE").
        Replace("ß", "SS")
    End Function
    ''' <summary>
    ''' An empty filter accepts everything; with a filter set, a hit without a country code is
    ''' rejected. Example: filter " de " matches "DE".
    ''' </summary>
    Private Function CountryCodeMatches(ByVal foundCountryCode As String) As Boolean
        If String.IsNullOrWhiteSpace(ExpectedCountryCode) Then
            Return True
        End If

        If String.IsNullOrWhiteSpace(foundCountryCode) Then
            Return False
        End If

        Return foundCountryCode.Trim().ToUpper() = ExpectedCountryCode.Trim().ToUpper()
    End Function

    ''' <summary>
    ''' Groups hits for the same place. With a post code known, the key is country plus post code,
    ''' e.g. "DE|PLZ|10115". Otherwise it is country plus coordinates rounded to three decimals,
    ''' e.g. "DE|GPS|52.520|13.405", so hits whose rounded coordinates agree collapse.
    ''' </summary>
    Private Function BuildDuplicateKey(ByVal loc As GeoLocation) As String

        Dim cc As String = NormalizeText(If(loc.CountryCode, loc.Country))
        Dim plz As String = NormalizeText(loc.PostCode)

        ' Falls back to a 4–6 digit number in the display name when the address had no post code.
        If plz = "" Then
            plz = ExtractPostCodeFromDisplayName(loc.DisplayName)
        End If

        If plz <> "" Then
            Return cc & "|PLZ|" & plz
        End If

        Return cc & "|GPS|" &
            Math.Round(loc.Lat, 3).ToString(Globalization.CultureInfo.InvariantCulture) & "|" &
            Math.Round(loc.Lon, 3).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function
    ''' <summary>
    ''' One geocoder hit or saved place; entries loaded from the CSV carry only name and
    ''' coordinates.
    ''' </summary>
    Private Class GeoLocation
        Public DisplayName As String
        Public Lat As Double
        Public Lon As Double
        Public Country As String = ""
        Public CountryCode As String = ""
        Public PostCode As String = ""
    End Class

    ''' <summary>
    ''' Shared by all instances, so the User-Agent is added once and the rate-limit timestamp below
    ''' applies across instances.
    ''' </summary>
    Private Shared ReadOnly client As New HttpClient()
    Private Shared lastRequestTime As DateTime = DateTime.MinValue
    Private locationResults1 As New List(Of GeoLocation)()
    Private locationResults2 As New List(Of GeoLocation)()
    Private selectedLocation1 As GeoLocation
    Private selectedLocation2 As GeoLocation
    ''' <summary>
    ''' btnRechne_Click increments this per run and SucheOrt compares against it while waiting for a
    ''' pick, so an older pick loop notices a newer run.
    ''' </summary>
    Private rechenLauf As Integer

    ''' <summary>
    ''' Each line is name;lat;lon with invariant-culture numbers.
    ''' </summary>
    Private ReadOnly csvDatei As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "QuickLog", "OrtAuswahl.csv")
    ''' <summary>
    ''' Keyed by the exact search text with the default case-sensitive comparer; filled in Load and
    ''' extended by SpeichernCsv.
    ''' </summary>
    Private gespeicherteOrte As New Dictionary(Of String, GeoLocation)()

    ''' <summary>
    ''' Initial great-circle bearing in degrees from point 1 to point 2, clockwise from north.
    ''' Example: (0,0) to (0,10) gives y = sin 10°, x = 0, θ = 90°.
    ''' </summary>
    Private Function BerechnePeilung(ByVal lat1 As Double, lon1 As Double, lat2 As Double, lon2 As Double) As Double
        Dim φ1 = lat1 * Math.PI / 180
        Dim λ1 = lon1 * Math.PI / 180
        Dim φ2 = lat2 * Math.PI / 180
        Dim Δλ = lon2 * Math.PI / 180 - λ1

        Dim y = Math.Sin(Δλ) * Math.Cos(φ2)
        Dim x = Math.Cos(φ1) * Math.Sin(φ2) -
                Math.Sin(φ1) * Math.Cos(φ2) * Math.Cos(Δλ)
        Dim θ = Math.Atan2(y, x)

        ' Atan2 yields -180..180; adding 360 and taking Mod 360 maps it into 0..360, e.g. -90
        ' becomes 270 while 45 stays 45.
        Return (θ * 180 / Math.PI + 360) Mod 360
    End Function

    ''' <summary>
    ''' Appends only names not yet in the dictionary, so this instance never writes a name twice;
    ''' the dictionary entry makes the place reusable at once.
    ''' </summary>
    Private Sub SpeichernCsv(ByVal name As String, loc As GeoLocation)
        If Not gespeicherteOrte.ContainsKey(name) Then
            gespeicherteOrte(name) = loc
            Using writer As New StreamWriter(csvDatei, True)
                writer.WriteLine(name & ";" & loc.Lat.ToString(Globalization.CultureInfo.InvariantCulture) & ";" & loc.Lon.ToString(Globalization.CultureInfo.InvariantCulture))
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Haversine distance in km on a sphere of radius 6371 km. Example: points 1° of latitude apart
    ''' on one meridian give c ≈ 0.017453 and about 111.2 km.
    ''' </summary>
    Private Function Entfernung(ByVal lat1 As Double, lon1 As Double, lat2 As Double, lon2 As Double) As Double
        Const R = 6371.0 ' Erdradius in km
        Dim dLat = GradZuRadiant(lat2 - lat1)
        Dim dLon = GradZuRadiant(lon2 - lon1)
        Dim a = Math.Sin(dLat / 2) * Math.Sin(dLat / 2) +
                Math.Cos(GradZuRadiant(lat1)) * Math.Cos(GradZuRadiant(lat2)) *
                Math.Sin(dLon / 2) * Math.Sin(dLon / 2)
        Dim c = 2 * Math.Atan2(Math.Sqrt(a), Math.Sqrt(1 - a))
        Return R * c
    End Function

    Private Function GradZuRadiant(ByVal winkel As Double) As Double
        Return winkel * Math.PI / 180
    End Function

    ''' <summary>
    ''' Returns the first stand-alone run of 4 to 6 digits, e.g. "Mitte, Berlin, 10115, Germany"
    ''' gives "10115"; no match gives "".
    ''' </summary>
    Private Function ExtractPostCodeFromDisplayName(ByVal displayName As String) As String
        If String.IsNullOrWhiteSpace(displayName) Then
            Return ""
        End If

        Dim postCodeMatch = Regex.Match(displayName, "\b\d{4,6}\b")

        If postCodeMatch.Success Then
            Return postCodeMatch.Value.Trim()
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Copies the main form title, shows the wait cursor, loads saved places, fills defaults and
    ''' then starts a run at once without a click.
    ''' </summary>
    Private Async Sub CityList_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Text = Form1.Text
        Me.Cursor = Cursors.WaitCursor
        Me.KeyPreview = True

        ' Not awaited, so loading goes on. After 10 s, if the form is still open and visible, it
        ' marshals onto the UI thread via BeginInvoke. There it makes the form opaque, restores
        ' the cursor, brings it to front, registers it with SpeechManager and, when myHelp is set,
        ' speaks a prompt.
        Task.Run(Async Function()
                     Await Task.Delay(10000)
                     If Not Me.IsDisposed AndAlso Me.Visible Then
                         Me.BeginInvoke(Sub()
                                            If Not Me.IsDisposed Then
                                                Me.Opacity = 1
                                                Me.Cursor = Cursors.Default
                                                Me.BringToFront()
                                                Me.Activate()
                                                SpeechManager.RegisterForm(Me)
                                                If My.Settings.myHelp Then SpeechManager.Speak("Bitte prüfen Sie die Ortsauswahl.")
                                            End If
                                        End Sub)
                     End If
                 End Function)

        ' The shared client keeps its headers, so the check stops later instances from adding the
        ' User-Agent again.
        If client.DefaultRequestHeaders.UserAgent.Count = 0 Then client.DefaultRequestHeaders.UserAgent.ParseAdd("VB.NET QTH Distance Tool")

        tbQTH1.Tag = "Eigener Standort"
        tbQTH2.Tag = "Standort der Gegenstation"
        btnRechne.Tag = "Entfernung berechnen"
        lbAuswahl.Tag = "Ortsauswahl"

        ' Verzeichnis sicherstellen und vorhandene Orte laden
        Directory.CreateDirectory(Path.GetDirectoryName(csvDatei))
        If File.Exists(csvDatei) Then
            ' Lines without exactly three fields are skipped; a later line with the same name
            ' replaces an earlier one in the dictionary.
            For Each line In File.ReadAllLines(csvDatei)
                Dim teile = line.Split(";"c)
                If teile.Length = 3 Then
                    Dim loc As New GeoLocation With {
                    .DisplayName = teile(0),
                    .Lat = Double.Parse(teile(1), Globalization.CultureInfo.InvariantCulture),
                    .Lon = Double.Parse(teile(2), Globalization.CultureInfo.InvariantCulture)
                }
                    gespeicherteOrte(teile(0)) = loc
                End If
            Next
        End If

        ' Standardwerte eintragen
        If tbQTH1.Text.Trim() = "" Then tbQTH1.Text = "Berlin"
        ' Defaults fill only empty boxes; the run started right after uses these texts.
        If tbQTH2.Text.Trim() = "" Then tbQTH2.Text = "München"

        ' Sofortige Suche starten
        Await btnRechne_Click(Nothing, EventArgs.Empty)

    End Sub
    ''' <summary>
    ''' Event handlers must be Subs; this one just awaits the Task-returning worker, which Load also
    ''' awaits directly.
    ''' </summary>
    Private Async Sub btnRechne_Click_Handler(sender As Object, e As EventArgs) Handles btnRechne.Click
        Await btnRechne_Click(sender, e)
    End Sub
    ''' <summary>
    ''' One run: resolve own place, then partner, compute distance and bearing, fetch local times,
    ''' publish results and close. Early exits leave the Result properties as they were.
    ''' </summary>
    Private Async Function btnRechne_Click(sender As Object, e As EventArgs) As Task

        ' Kept so the filter can be put back after it is cleared for the own-location lookup.
        Dim requiredCountryCode As String = ExpectedCountryCode
        ' This run's number; a later run makes it stale, which the filter on the cancellation
        ' catch checks.
        Dim lauf = Interlocked.Increment(rechenLauf)
        Try

            lbDistance.Text = ""
            lbLT1.Text = ""
            lbLT2.Text = ""
            lbUTC.Text = ""
            lbAuswahl.Items.Clear()

            If tbQTH1.Text.Trim() = "" Then
                MessageBox.Show("Bitte Ort 1 eingeben.")
                Return
            End If
            If tbQTH2.Text.Trim() = "" Then
                MessageBox.Show("Bitte Ort 2 eingeben.")
                Return
            End If

            Dim lat1 As Double = 0
            Dim lon1 As Double = 0

            Dim distanceValue As Double = 0
            Dim bearingValue As Double = 0

            ' ---------- Eigener Standort ----------

            ' The country filter applies only to the partner search. It is cleared here so the
            ' own-location search accepts any country, and it is restored from requiredCountryCode
            ' before the partner lookup and when the run ends.
            Me.ExpectedCountryCode = ""
            selectedLocation1 = Nothing

            ' A configured own locator that converts wins over tbQTH1; the box text then serves
            ' only as display name.
            If Not String.IsNullOrWhiteSpace(My.Settings.tbMyLocator) Then
                If LocatorHelper.LocatorToCoordinates(My.Settings.tbMyLocator, lat1, lon1) Then
                    selectedLocation1 = New GeoLocation With {
                        .DisplayName = tbQTH1.Text.Trim(),
                        .Lat = lat1,
                        .Lon = lon1,
                        .CountryCode = "" ' ausdrücklich leer
                    }
                End If
            End If

            ' When no locator applies, tbQTH1 is searched on every run, so an edited text counts;
            ' a text found before comes back from the saved places without asking again.
            If selectedLocation1 Is Nothing Then
                selectedLocation1 = Await SucheOrt(tbQTH1.Text.Trim(), locationResults1)
            End If

            ' SucheOrt returns Nothing only after showing a message, so the run just stops here.
            If selectedLocation1 Is Nothing Then Exit Function

            ' ---------- QSO-Partner ----------

            Me.ExpectedCountryCode = requiredCountryCode
            Dim lat2Value As Double
            Dim lon2Value As Double

            ' A converting Locator2 skips the tbQTH2 search; its entry takes the expected country
            ' code.
            If LocatorHelper.LocatorToCoordinates(Locator2, lat2Value, lon2Value) Then
                selectedLocation2 = New GeoLocation With {
                    .DisplayName = Locator2,
                    .Lat = lat2Value,
                    .Lon = lon2Value,
                    .CountryCode = ExpectedCountryCode
                }
            Else
                selectedLocation2 = Await SucheOrt(tbQTH2.Text.Trim(), locationResults2)
            End If

            If selectedLocation2 Is Nothing Then Exit Function

            ' ---------- Distanz und Peilung ----------

            distanceValue = Entfernung(
        selectedLocation1.Lat, selectedLocation1.Lon,
        selectedLocation2.Lat, selectedLocation2.Lon)

            bearingValue = BerechnePeilung(
        selectedLocation1.Lat, selectedLocation1.Lon,
        selectedLocation2.Lat, selectedLocation2.Lon)

            ' ---------- Ergebnisse speichern ----------

            ResultLat1 = selectedLocation1.Lat
            ResultLon1 = selectedLocation1.Lon

            ResultLat2 = selectedLocation2.Lat
            ResultLon2 = selectedLocation2.Lon

            ' "0.0" follows the current culture, so 504.26 yields "504.3" or "504,3" depending on
            ' the decimal separator.
            ResultDistance = distanceValue.ToString("0.0")
            ResultBearing = bearingValue.ToString("0.0") & "°"

            lbDistance.Text = distanceValue.ToString("0.0")
            lbUTC.Text = "UTC: " & ReferenceUtc.ToString("dd.MM.yyyy HH:mm:ss")
            ' Two sequential requests; each gives "" on any failure, so an empty label means no
            ' usable answer.
            lbLT1.Text = Await HoleLokaleZeit(selectedLocation1)
            lbLT2.Text = Await HoleLokaleZeit(selectedLocation2)

            ResultLT1 = lbLT1.Text
            ResultLT2 = lbLT2.Text

            ' ---------- Hauptfenster aktualisieren und Karte zeichnen ----------

            Dim mainForm As Form1 =
        Application.OpenForms.OfType(Of Form1)().FirstOrDefault()

            ' Only the first open Form1 is updated; without one, results remain only in the Result
            ' properties.
            If mainForm IsNot Nothing Then

                mainForm.tbDistance.Text = lbDistance.Text
                mainForm.UTCTime = lbUTC.Text
                mainForm.LocalTime1 = lbLT1.Text
                mainForm.LocalTime2 = lbLT2.Text
                mainForm.LastBearing = bearingValue.ToString("0.0") & "°"

                mainForm.ZeigeZweiPunkteAufKarte(
            selectedLocation1.Lat, selectedLocation1.Lon,
            selectedLocation2.Lat, selectedLocation2.Lon,
            "", "", "", "", "", "", "", "", "", "", "", "")

            End If

            Await Task.Delay(200)

            Me.Close()

        Catch ex As OperationCanceledException When IsDisposed OrElse lauf <> rechenLauf
            ' SucheOrt stopped waiting for a pick: the form is closed or a newer run has taken over.
        Catch ex As Exception
            Me.Opacity = 1
            ' Shows type, message and stack trace; the run ends without results.
            MessageBox.Show(
        "Fehler in CityList:" & vbCrLf & vbCrLf &
        ex.GetType().Name & vbCrLf &
        ex.Message & vbCrLf & vbCrLf &
        ex.StackTrace,
        "CityList Diagnose",
        MessageBoxButtons.OK,
        MessageBoxIcon.Warning)

        Finally

            ' Runs on every exit, including cancellation and early exits, so ExpectedCountryCode
            ' leaves a run as it entered.
            Me.ExpectedCountryCode = requiredCountryCode
            Me.Cursor = Cursors.Default

        End Try

    End Function

    ' Suche mit gespeichertem Ort prüfen, keine API aufrufen, zuerst doppelte von der Liste entfernen, falls in Auswahl
    ' speichern, falls neu. Suchergebnis zurückgeben gem. Auswahl
    Private Async Function SucheOrt(ByVal suchtext As String, ByVal resultList As List(Of GeoLocation)) As Task(Of GeoLocation)
        ' Captured before any await so the pick loop can tell whether a newer run started
        ' meanwhile.
        Dim lauf = rechenLauf
        resultList.Clear()
        lbAuswahl.Items.Clear()
        ' --- Prüfung auf gespeicherten Ort ---
        If gespeicherteOrte.ContainsKey(suchtext) Then
            ' Saved hits bypass the network, the country filter and the pick list.
            Return gespeicherteOrte(suchtext)
        End If

        ' --- Rate-Limiting einhalten ---
        Await WaitForRateLimit()

        ' Geocoder abfragen, falls nicht gespeichert
        Dim url = $"https://nominatim.openstreetmap.org/search?q={Uri.EscapeDataString(suchtext)}&format=jsonv2&addressdetails=1&limit=50&accept-language=en"
        ' addressdetails, um country_code zu erhalten
        Dim response = Await client.GetStringAsync(url)
        ' The query text is escaped, e.g. "München" becomes "M%C3%BCnchen", and up to 50 hits come
        ' back with English names and address details. A failed request or parse throws into the
        ' caller's general catch.
        Dim jsonArray = JArray.Parse(response)

        ' The form is made visible and registered before the message so the user sees it; the
        ' caller stops on Nothing.
        If jsonArray.Count = 0 Then
            Me.Opacity = 1
            SpeechManager.RegisterForm(Me)
            Me.Cursor = Cursors.Default
            MessageBox.Show("Ort nicht gefunden: " & suchtext)
            Return Nothing
        End If

        ' Each hit becomes a GeoLocation unless the country filter rejects it; the code is
        ' upper-cased before the comparison.
        For Each treffer In jsonArray

            Dim addressObj As JObject = TryCast(treffer("address"), JObject)
            Dim country As String = ""
            Dim countryCode As String = ""
            Dim postCode As String = ""

            If addressObj IsNot Nothing Then
                If addressObj("country") IsNot Nothing Then
                    country = addressObj("country").ToString()
                End If
                ' Zum Abgleich der Auswahl:
                If addressObj("country_code") IsNot Nothing Then
                    countryCode = addressObj("country_code").ToString().ToUpper()
                End If
                If addressObj("postcode") IsNot Nothing Then
                    postCode = addressObj("postcode").ToString()
                End If
            End If
            If Not CountryCodeMatches(countryCode) Then
                Continue For
            End If
            Dim loc As New GeoLocation With {
                .DisplayName = CleanTextForDisplay(treffer("display_name").ToString()),
                .Lat = Double.Parse(treffer("lat").ToString(), Globalization.CultureInfo.InvariantCulture),
                .Lon = Double.Parse(treffer("lon").ToString(), Globalization.CultureInfo.InvariantCulture),
                .Country = country,
                .CountryCode = countryCode,
                .PostCode = postCode
            }
            resultList.Add(loc)
        Next

        ' Reached when hits existed but none passed the country filter.
        If resultList.Count = 0 Then
            Me.Opacity = 1
            Me.Cursor = Cursors.Default

            MessageBox.Show(
                "Es konnte kein passender Ort gefunden werden." & vbCrLf & vbCrLf &
                "Bitte überprüfen Sie die Schreibweise oder geben Sie einen vollständigeren Ortsnamen ein.",
                "CityList",
                MessageBoxButtons.OK,
                MessageBoxIcon.Information
            )

            Return Nothing
        End If


        ' Keeps the first hit of each duplicate key in first-seen order, e.g. two DE hits with
        ' post code 10115 leave only the earlier one.
        resultList = resultList _
            .GroupBy(Function(loc) BuildDuplicateKey(loc)) _
            .Select(Function(g) g.First()) _
            .ToList()


        ' Then merges hits whose names read alike within one country.
        resultList = RemoveSimilarLocations(resultList)

        ' A single remaining hit is taken without asking and saved under the search text.
        If resultList.Count = 1 Then
            SpeichernCsv(suchtext, resultList(0))
            Return resultList(0)
        Else
            ' The list box order equals resultList order, so SelectedIndex indexes resultList
            ' directly.
            lbAuswahl.Items.Clear()
            For Each loc As GeoLocation In resultList
                lbAuswahl.Items.Add(loc.DisplayName)
            Next
            Me.Opacity = 1
            MessageBox.Show("Mehrere Orte gefunden. Bitte Ort auswählen.")
            Dim auswahlIndex = -1
            ' Polls every 200 ms and returns only after an entry is selected in lbAuswahl. Once the
            ' form is closed or another run has started and refills the list, it cancels instead.
            Do
                Await Task.Delay(200)
                If IsDisposed OrElse lauf <> rechenLauf Then Throw New OperationCanceledException()
                If lbAuswahl.SelectedIndex >= 0 Then
                    auswahlIndex = lbAuswahl.SelectedIndex
                End If
            Loop Until auswahlIndex >= 0
            ' Saved under the typed text, so the same text later returns this place without a
            ' query.
            SpeichernCsv(suchtext, resultList(auswahlIndex))
            Return resultList(auswahlIndex)
        End If

    End Function

    'Zeiten über timezonedb.com (API Key separat beantragen)
    Private Async Function HoleLokaleZeit(ByVal loc As GeoLocation) As Task(Of String)
        ' Asks TimeZoneDB for the local time at the coordinates at ReferenceUtc and returns its
        ' "formatted" field; a failure, timeout or non-OK status gives "".
        Try
            Dim apiKey = "YOUR_TIMEZONEDB_API_KEY"
            ' Unix seconds of ReferenceUtc. A Local value is converted to UTC first, while a Utc or
            ' Unspecified one is used as is.
            Dim unixTime = CLng((If(ReferenceUtc.Kind = DateTimeKind.Local, ReferenceUtc.ToUniversalTime(), ReferenceUtc) - New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds)
            ' Example: a value one day after the Unix epoch yields time=86400.
            Dim url = $"https://api.timezonedb.com/v2.1/get-time-zone?key={apiKey}&format=json&by=position&lat={loc.Lat.ToString(Globalization.CultureInfo.InvariantCulture)}&lng={loc.Lon.ToString(Globalization.CultureInfo.InvariantCulture)}&time={unixTime.ToString(Globalization.CultureInfo.InvariantCulture)}"


            ' Caps the request at 5 s; cancellation raises an exception that the Catch turns into
            ' "".
            Using cts As New CancellationTokenSource(TimeSpan.FromSeconds(5))
                Dim antwort = Await (Await client.GetAsync(url, cts.Token)).EnsureSuccessStatusCode().Content.ReadAsStringAsync()
                Dim json = JObject.Parse(antwort)
                If json("status") Is Nothing OrElse json("status").ToString() <> "OK" Then
                    Return ""
                End If
                Return json("formatted").ToString()
            End Using

        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Spaces geocoder requests at least 1200 ms apart across instances. If 300 ms have passed
    ''' since the last one, it waits 900 ms; the stamp is taken after the wait.
    ''' </summary>
    Private Async Function WaitForRateLimit() As Task
        Dim elapsed = DateTime.Now - lastRequestTime
        If elapsed.TotalMilliseconds < 1200 Then
            Await Task.Delay(1200 - CInt(elapsed.TotalMilliseconds))
        End If
        lastRequestTime = DateTime.Now
    End Function

    ''' <summary>
    ''' Lower-cases, removes 4–6 digit numbers, turns punctuation into spaces and collapses spaces.
    ''' Example: "Berlin, 10115, Germany" becomes "berlin germany".
    ''' </summary>
    Private Function NormalizeForSimilarity(ByVal text As String) As String
        If String.IsNullOrWhiteSpace(text) Then Return ""

        Dim normalized = text.ToLowerInvariant()

        ' PLZ entfernen
        normalized = Regex.Replace(normalized, "\b\d{4,6}\b", "")

        ' Interpunktion entfernen
        normalized = Regex.Replace(normalized, "[^\p{L}\p{N}\s]", " ")

        ' Mehrfache Leerzeichen entfernen
        normalized = Regex.Replace(normalized, "\s+", " ").Trim()

        Return normalized
    End Function
    ''' <summary>
    ''' Keeps one entry per group of alike names with the same country code, compared
    ''' case-insensitively. Names are alike when one normalized name contains the other or
    ''' SimilarEnough holds. The kept entry is replaced by the longer display name but keeps its
    ''' position. Example: "Berlin, Germany" then "Berlin, 10115, Germany" both normalize to "berlin
    ''' germany", so only the longer one remains.
    ''' </summary>
    Private Function RemoveSimilarLocations(ByVal list As List(Of GeoLocation)) As List(Of GeoLocation)
        Dim result As New List(Of GeoLocation)()

        For Each loc As GeoLocation In list
            Dim currentNormalized = NormalizeForSimilarity(loc.DisplayName)
            Dim isSimilar As Boolean = False

            For i = 0 To result.Count - 1
                If String.Equals(result(i).CountryCode, loc.CountryCode, StringComparison.OrdinalIgnoreCase) Then
                    Dim existingNormalized = NormalizeForSimilarity(result(i).DisplayName)

                    If currentNormalized.Contains(existingNormalized) OrElse
                   existingNormalized.Contains(currentNormalized) OrElse
                   SimilarEnough(loc.DisplayName, result(i).DisplayName) Then

                        If loc.DisplayName.Length > result(i).DisplayName.Length Then
                            result(i) = loc
                        End If

                        isSimilar = True
                        ' The first alike kept entry wins; later kept entries are not compared.
                        Exit For
                    End If
                End If
            Next

            If Not isSimilar Then
                result.Add(loc)
            End If
        Next

        Return result
    End Function


    ''' <summary>
    ''' True when at least 80 % of the distinct words of the name with fewer words also occur in the
    ''' other. Example: 5 words with 4 shared gives 0.8, true; 4 words with 3 shared gives 0.75,
    ''' false.
    ''' </summary>
    Private Function SimilarEnough(ByVal a As String, ByVal b As String) As Boolean
        Dim wordsA = NormalizeForSimilarity(a).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Distinct().ToList()
        Dim wordsB = NormalizeForSimilarity(b).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Distinct().ToList()

        ' Blank or digits-only names never count as similar here.
        If wordsA.Count = 0 OrElse wordsB.Count = 0 Then Return False

        ' With equal counts wordsA is smaller and wordsB larger, so both never refer to the same
        ' list.
        Dim smaller = If(wordsA.Count <= wordsB.Count, wordsA, wordsB)
        Dim larger = If(wordsA.Count > wordsB.Count, wordsA, wordsB)

        Dim matchCount As Integer = 0

        For Each word In smaller
            If larger.Contains(word) Then
                matchCount += 1
            End If
        Next

        ' Mindestanteil identischer Wörter (bezogen auf den kleineren Namen)
        Return matchCount / smaller.Count >= 0.8
    End Function
End Class
