Imports System.Text.RegularExpressions

''' <summary>
''' The main window's DX cluster panel: connects the clusters switched on in Settings, shows their
''' spots through the Settings window's filters, tunes the radio to a spot and raises DX alarms.
''' </summary>
Partial Public Class Form1

    ''' <summary>
    ''' Host and port of the clusters reached through DXClusterClient; VE7CCClient has its own
    ''' (ve7cc.net:23). No address is known for HamServe, so it fails at once.
    ''' </summary>
    Friend Shared ReadOnly DXClusterAddresses As New Dictionary(Of String, (Host As String, Port As Integer)) From {
        {"DXSpider", ("dx.ka2pbt.com", 7300)}, {"EA7JXH", ("dxfun.com", 8000)}, {"AR", ("dxc.nc7j.com", 23)}}

    ''' <summary>
    ''' Counters and state per cluster, by the names used in Settings (VE7CC, DXSpider, EA7JXH, AR,
    ''' HamServe); the order of its entries is the order of the fallback.
    ''' </summary>
    Public ReadOnly DXClusters As New DXClusterManager()

    Private Class DXSpot
        Public Time, CallSign, Spotter, Comment, Band, Mode, Country As String
        Public FrequencyKHz As Double
    End Class

    ' "DX de SPOTTER: FREQ CALL COMMENT TIME", the time (HHMMZ) may be followed by a locator.
    Private Shared ReadOnly spotLine As New Regex("^DX de\s+([^\s:]+):?\s+(\d+(?:\.\d+)?)\s+(\S+)(.*?)(?:\s(\d\d)(\d\d)Z.*)?$")

    Private WithEvents ve7cc As New VE7CCClient()
    Private ReadOnly dxClients As New Dictionary(Of String, DXClusterClient)
    Private ReadOnly dxSpots As New List(Of DXSpot)
    Private ReadOnly dxPrefixes As New Dictionary(Of String, String)
    Private ReadOnly dxConnecting As New HashSet(Of String)
    ' Clusters a failing one handed over to; each only once until it connects.
    Private ReadOnly dxHandedOver As New HashSet(Of String)
    Private ReadOnly lastDXAlarms As New Dictionary(Of String, Date)
    Private dxClusterShown As Boolean
    Private dxAnnounce As Boolean

    ''' <summary>
    ''' Sets up the spot grid and the clients and shows the panel (and connects) when
    ''' myDXClusterVisible.
    ''' </summary>
    Private Sub StartDXClusters()
        For Each column In {("Time", "UTC"), ("Frequency", "kHz"), ("Call", "Rufzeichen"), ("Spotter", "Spotter"),
                            ("Comment", "Kommentar"), ("Band", "Band"), ("Mode", "Mode"), ("Country", "Land")}
            dgvDXCluster.Columns.Add(column.Item1, column.Item2)
        Next
        For Each clusterName In DXClusters.Clusters.Keys.Where(Function(n) n <> "VE7CC")
            Dim client As New DXClusterClient()
            AddHandler client.StatusChanged, Sub(text) OnDXStatus(clusterName, text)
            AddHandler client.LineReceived, Sub(line) OnDXLine(clusterName, line)
            ' The node's "login:" prompt has no line end, so it shows only in the raw data.
            AddHandler client.RawDataReceived, Sub(text) If text.Contains("login:") Then client.SendLine(My.Settings.MyCall)
            dxClients(clusterName) = client
        Next
        ShowDXCluster(My.Settings.myDXClusterVisible)
    End Sub

    Private Sub StopDXClusters()
        For Each clusterName In DXClusters.Clusters.Keys
            DisconnectDXCluster(clusterName)
        Next
    End Sub

    ''' <summary>
    ''' F6: shows or hides the cluster panel (myDXClusterVisible), connecting or disconnecting with it.
    ''' </summary>
    Private Sub ToggleDXCluster()
        My.Settings.myDXClusterVisible = Not My.Settings.myDXClusterVisible
        My.Settings.Save()
        ShowDXCluster(My.Settings.myDXClusterVisible)
        SpeechManager.Speak("DX-Cluster " & If(My.Settings.myDXClusterVisible, "ein", "aus"))
    End Sub

    ''' <summary>
    ''' F5: switches the spoken announcement of each new spot on or off.
    ''' </summary>
    Private Sub ToggleDXAnnouncement()
        dxAnnounce = Not dxAnnounce
        SpeechManager.SpeakAlways("DX-Ansage " & If(dxAnnounce, "ein", "aus"))
    End Sub

    Private Sub ShowDXCluster(visible As Boolean)
        dxClusterShown = visible
        pnlDXCluster.Visible = visible
        For Each clusterName In DXClusters.Clusters.Keys
            If Not visible Then
                DisconnectDXCluster(clusterName)
            ElseIf IsDXClusterOn(clusterName) Then
                ConnectDXCluster(clusterName)
            End If
        Next
        RefreshDXClusterGrid()
    End Sub

    ''' <summary>
    ''' Called by Settings when a cluster's box changes: connects (while the panel is shown) or
    ''' disconnects that cluster at once.
    ''' </summary>
    Public Sub SetDXClusterEnabled(name As String, enabled As Boolean)
        dxHandedOver.Remove(name)
        If enabled AndAlso dxClusterShown Then ConnectDXCluster(name) Else DisconnectDXCluster(name)
    End Sub

    Private Shared Function IsDXClusterOn(name As String) As Boolean
        Return CBool(My.Settings("myDXCluster" & name))
    End Function

    Private Async Sub ConnectDXCluster(name As String)
        DXClusters.Clusters(name).ConnectionAttempts += 1
        dxConnecting.Add(name)
        If name = "VE7CC" Then
            Await ve7cc.ConnectAsync(My.Settings.MyCall)
        ElseIf DXClusterAddresses.ContainsKey(name) Then
            ' Connect blocks until the node answers, so it runs off the UI thread.
            Dim address = DXClusterAddresses(name)
            Await Task.Run(Sub() dxClients(name).Connect(address.Host, address.Port))
        Else
            OnDXStatus(name, "DX-Cluster Fehler: keine Adresse bekannt")
        End If
    End Sub

    Private Sub DisconnectDXCluster(name As String)
        If name = "VE7CC" Then ve7cc.Disconnect() Else dxClients(name).Disconnect()
        dxConnecting.Remove(name)
        DXClusters.Clusters(name).Connected = False
        OpenSettings?.ShowDXClusterStates(DXClusters)
    End Sub

    Private Sub ve7cc_StatusChanged(text As String) Handles ve7cc.StatusChanged
        OnDXStatus("VE7CC", text)
    End Sub

    Private Sub ve7cc_LineReceived(line As String) Handles ve7cc.LineReceived
        OnDXLine("VE7CC", line)
    End Sub

    ''' <summary>
    ''' Shows a client's status on the panel and counts connections and failures from it; with
    ''' myDXClusterAutoFallback a failing cluster hands over to the next one switched on.
    ''' </summary>
    Private Sub OnDXStatus(name As String, text As String)
        If IsDisposed Then Return
        If InvokeRequired Then
            BeginInvoke(Sub() OnDXStatus(name, text))
            Return
        End If
        lblDXStatus.Text = name & ": " & text
        Dim info = DXClusters.Clusters(name)
        If text.EndsWith(" verbunden") Then
            dxConnecting.Remove(name)
            ' A connection that completes after its cluster was switched off is closed again.
            If Not (dxClusterShown AndAlso IsDXClusterOn(name)) Then
                DisconnectDXCluster(name)
                Return
            End If
            info.SuccessfulConnections += 1
            info.Connected = True
            dxHandedOver.Remove(name)
        ElseIf text.Contains("Fehler:") OrElse text.Contains("getrennt") OrElse text.Contains("Kein Rufzeichen") Then
            dxConnecting.Remove(name)
            info.Connected = False
            info.FailedConnections += 1
            If My.Settings.myDXClusterAutoFallback AndAlso dxClusterShown Then
                Dim names = DXClusters.Clusters.Keys.ToList()
                Dim index = names.IndexOf(name)
                Dim nextName = names.Skip(index + 1).Concat(names.Take(index)).FirstOrDefault(
                    Function(n) IsDXClusterOn(n) AndAlso Not DXClusters.Clusters(n).Connected AndAlso
                                Not dxConnecting.Contains(n) AndAlso Not dxHandedOver.Contains(n))
                If nextName IsNot Nothing Then
                    dxHandedOver.Add(nextName)
                    ConnectDXCluster(nextName)
                End If
            End If
        End If
        OpenSettings?.ShowDXClusterStates(DXClusters)
    End Sub

    ''' <summary>
    ''' A "DX de" line becomes a spot: counted for its cluster, shown through the filters, announced
    ''' (F5) and checked against the alarm rules.
    ''' </summary>
    Private Sub OnDXLine(name As String, line As String)
        If IsDisposed Then Return
        If InvokeRequired Then
            BeginInvoke(Sub() OnDXLine(name, line))
            Return
        End If
        Dim m = spotLine.Match(line.Trim())
        If Not m.Success Then Return
        Dim inv = Globalization.CultureInfo.InvariantCulture
        Dim spot As New DXSpot With {
            .Spotter = m.Groups(1).Value, .FrequencyKHz = Double.Parse(m.Groups(2).Value, inv),
            .CallSign = m.Groups(3).Value.ToUpperInvariant(), .Comment = m.Groups(4).Value.Trim(),
            .Time = If(m.Groups(5).Success, m.Groups(5).Value & ":" & m.Groups(6).Value, Date.UtcNow.ToString("HH:mm"))}
        spot.Band = BandFromFrequency(CLng(spot.FrequencyKHz * 1000))
        spot.Mode = DXModeOf(spot)
        ' Longest matching prefix of the country file.
        spot.Country = dxPrefixes.Keys.Where(Function(p) spot.CallSign.StartsWith(p)).
            OrderByDescending(Function(p) p.Length).Select(Function(p) dxPrefixes(p)).FirstOrDefault()
        Dim info = DXClusters.Clusters(name)
        info.TotalSpots += 1
        info.LastValidSpot = Date.Now
        dxSpots.Insert(0, spot)
        ' The newest 500 spots are kept.
        If dxSpots.Count > 500 Then dxSpots.RemoveAt(dxSpots.Count - 1)
        RefreshDXClusterGrid()
        If Not PassesDXFilter(spot) Then Return
        If dxAnnounce Then SpeechManager.SpeakAlways($"DX {spot.CallSign}, {spot.FrequencyKHz.ToString("0.0", inv)}, {spot.Band} {spot.Mode}")
        RaiseDXAlarm(spot)
    End Sub

    ''' <summary>
    ''' CW, SSB or DIGI from the comment's words; failing that, the lowest 40 kHz of a band count as
    ''' CW and the rest as SSB.
    ''' </summary>
    Private Shared Function DXModeOf(spot As DXSpot) As String
        Dim comment = spot.Comment.ToUpperInvariant()
        If Regex.IsMatch(comment, "\b(FT8|FT4|RTTY|PSK\d*|JT65|JT9|JS8|MSK144|Q65|FSK|OLIVIA|DIGI)\b") Then Return "DIGI"
        If Regex.IsMatch(comment, "\b(CW|WPM)\b") Then Return "CW"
        If Regex.IsMatch(comment, "\b(SSB|USB|LSB|AM|FM|PHONE)\b") Then Return "SSB"
        Dim hz = CLng(spot.FrequencyKHz * 1000)
        Return If(BandFromFrequency(hz) <> "" AndAlso BandFromFrequency(hz - 40000) <> BandFromFrequency(hz), "CW", "SSB")
    End Function

    ''' <summary>
    ''' The band boxes (myDX160m … myDX70cm, myDXLF) and mode boxes (myDXCW, myDXSSB, myDXDIGI);
    ''' a spot outside the bands passes none.
    ''' </summary>
    Private Shared Function PassesDXFilter(spot As DXSpot) As Boolean
        Return spot.Band <> "" AndAlso CBool(My.Settings("myDX" & spot.Band)) AndAlso CBool(My.Settings("myDX" & spot.Mode))
    End Function

    ''' <summary>
    ''' Refills the grid, newest spot first, through the Settings window's filters; the UTC column
    ''' follows myDXShowUTC and the country column stands for the flags (myDXShowFlags). Also
    ''' shows or hides the panel when Settings changed myDXClusterVisible.
    ''' </summary>
    Public Sub RefreshDXClusterGrid()
        If dxClusterShown <> My.Settings.myDXClusterVisible Then
            ShowDXCluster(My.Settings.myDXClusterVisible)
            Return
        End If
        dgvDXCluster.Columns("Time").Visible = My.Settings.myDXShowUTC
        dgvDXCluster.Columns("Country").Visible = My.Settings.myDXShowFlags
        dgvDXCluster.Rows.Clear()
        For Each spot In dxSpots.Where(AddressOf PassesDXFilter)
            Dim row = dgvDXCluster.Rows.Add(spot.Time, spot.FrequencyKHz.ToString("0.0", Globalization.CultureInfo.InvariantCulture),
                                            spot.CallSign, spot.Spotter, spot.Comment, spot.Band, spot.Mode, spot.Country)
            dgvDXCluster.Rows(row).Tag = spot
        Next
    End Sub

    ''' <summary>
    ''' With myDXAutoTuneEnabled a double-click on a spot sets VFO A to its frequency.
    ''' </summary>
    Private Sub dgvDXCluster_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDXCluster.CellDoubleClick
        If Not My.Settings.myDXAutoTuneEnabled OrElse e.RowIndex < 0 Then Return
        Dim spot = DirectCast(dgvDXCluster.Rows(e.RowIndex).Tag, DXSpot)
        If Cat.SetVFOAFrequency(CLng(spot.FrequencyKHz * 1000)) Then SpeechManager.Speak($"VFO A {spot.CallSign}")
    End Sub

    ''' <summary>
    ''' With myDXAlarmEnabled, a spot matching an active rule of myDXAlarmRules raises the alarm
    ''' kinds switched on (sound, voice, push, message box), with myDXAlarmOnlyIfClusterHidden only
    ''' while the panel is hidden or the window minimized; the same call and band alarm again only
    ''' after myDXCancelDoubleAlert minutes.
    ''' </summary>
    Private Sub RaiseDXAlarm(spot As DXSpot)
        If Not My.Settings.myDXAlarmEnabled Then Return
        If My.Settings.myDXAlarmOnlyIfClusterHidden AndAlso dxClusterShown AndAlso WindowState <> FormWindowState.Minimized Then Return
        Dim rules As List(Of AlarmRule) = Nothing
        Try
            rules = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of AlarmRule))(My.Settings.myDXAlarmRules)
        Catch ex As Exception
        End Try
        If rules Is Nothing OrElse Not rules.Any(Function(r) DXRuleMatches(r, spot)) Then Return
        Dim key = spot.CallSign & "|" & spot.Band
        Dim last As Date
        If lastDXAlarms.TryGetValue(key, last) AndAlso (Date.Now - last).TotalMinutes < My.Settings.myDXCancelDoubleAlert Then Return
        lastDXAlarms(key) = Date.Now

        Dim freq = spot.FrequencyKHz.ToString("0.0", Globalization.CultureInfo.InvariantCulture)
        Dim text = $"DX-Alarm: {spot.CallSign} auf {spot.Band} {spot.Mode}, {freq} kHz, {spot.Country}"
        If My.Settings.myDXSignalSound Then Media.SystemSounds.Exclamation.Play()
        If My.Settings.myDXVoiceMessage Then SpeechManager.SpeakAlways(text)
        If My.Settings.myDXPushToPhone Then
            ' Not awaited, so the push does not wait for the message box to be answered.
            Dim sending = PushManager.SendDXSpotPushAsync(spot.CallSign, spot.Band, spot.Mode,
                                            (spot.FrequencyKHz / 1000).ToString("0.000", Globalization.CultureInfo.InvariantCulture), spot.Time)
        End If
        If My.Settings.myDXMessageBox Then MessageBox.Show(text, "DX Alarm", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Callsign: the whole call; Prefix: its start; Country / DXCC: the country from the prefixes.
    ''' Band and mode count where set (not "All"); Phonie is SSB.
    ''' </summary>
    Private Shared Function DXRuleMatches(rule As AlarmRule, spot As DXSpot) As Boolean
        Dim value = If(rule.SearchValue, "")
        Dim found As Boolean
        Select Case rule.AlertType
            Case "Callsign" : found = String.Equals(spot.CallSign, value, StringComparison.OrdinalIgnoreCase)
            Case "Prefix" : found = spot.CallSign.StartsWith(value, StringComparison.OrdinalIgnoreCase)
            Case "Country / DXCC" : found = String.Equals(spot.Country, value, StringComparison.OrdinalIgnoreCase)
        End Select
        Return rule.Active AndAlso found AndAlso
               (String.IsNullOrEmpty(rule.Band) OrElse rule.Band = "All" OrElse rule.Band = spot.Band) AndAlso
               (String.IsNullOrEmpty(rule.Mode) OrElse rule.Mode = "All" OrElse If(rule.Mode = "Phonie", "SSB", rule.Mode) = spot.Mode)
    End Function

End Class
