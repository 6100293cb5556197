' Stand-in for the web services ZENLARA calls, for runs on a machine without internet:
'   GET  /search?q=..          nominatim.openstreetmap.org geocoder (CityList, GeodatenService), from the table below
'   GET  /v2.1/get-time-zone   api.timezonedb.com (CityList, QsoTimeService); local time = time + round(lng/15) h
'   POST any other path        ntfy-style push (PushManager); prints Title header and body, answers 200
' Plain HTTP on 127.0.0.1:<port> (default 8088). Run: mono stubs/Web/bin/Debug/net48/Web.exe [port]
' The https names are served through stubs/Web/run.sh (hosts entries, local CA, socat TLS on :443).
Option Strict On
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Serves each loopback connection on its own thread: Handle parses one HTTP request, routes it by
''' method and path to Search, TimeZoneAnswer or the push branch, and writes one response through
''' Send; J quotes the string values put into the hand-built JSON.
''' </summary>
Module Web
    ''' <summary>
    ''' Used for number parsing and formatting, so decimal points stay '.' whatever the machine's
    ''' culture.
    ''' </summary>
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    ''' <summary>
    ''' Shared by Log so that lines from concurrent handler threads do not interleave.
    ''' </summary>
    Private ReadOnly OutLock As New Object()

    ''' <summary>
    ''' One row of the place table; Aliases holds ';'-separated other names that Search matches just
    ''' like Name, and Id doubles as place_id and osm_id in results.
    ''' </summary>
    Private Class Place
        Public Name, Aliases, DisplayName, State, Country, CountryCode As String
        Public Lat, Lon As Double
        Public Id As Long
    End Class

    ' Name, other names (;-separated, also searched), state, country, code, lat, lon.
    Private ReadOnly Places As Place() = {
        P("Berlin", "", "Berlin", "Germany", "de", 52.5170365, 13.3888599),
        P("Munich", "München;Muenchen", "Bavaria", "Germany", "de", 48.1371079, 11.5753822),
        P("Hamburg", "", "Hamburg", "Germany", "de", 53.550341, 10.000654),
        P("Frankfurt am Main", "", "Hesse", "Germany", "de", 50.1106444, 8.6820917),
        P("Frankfurt (Oder)", "", "Brandenburg", "Germany", "de", 52.3412273, 14.549452),
        P("Vienna", "Wien", "Vienna", "Austria", "at", 48.2083537, 16.3725042),
        P("Zurich", "Zürich", "Zurich", "Switzerland", "ch", 47.3744489, 8.5410422),
        P("London", "", "England", "United Kingdom", "gb", 51.5074456, -0.1277653),
        P("Paris", "", "Ile-de-France", "France", "fr", 48.8534951, 2.3483915),
        P("Madrid", "", "Community of Madrid", "Spain", "es", 40.4167047, -3.7035825),
        P("Rome", "Rom;Roma", "Lazio", "Italy", "it", 41.8933203, 12.4829321),
        P("New York", "", "New York", "United States", "us", 40.7127281, -74.0060152),
        P("Tokyo", "Tokio", "Tokyo", "Japan", "jp", 35.6768601, 139.7638947),
        P("Sydney", "", "New South Wales", "Australia", "au", -33.8698439, 151.2082848),
        P("Reykjavik", "Reykjavík", "Capital Region", "Iceland", "is", 64.145981, -21.9422367)}

    ''' <summary>
    ''' Numbers Ids from a static counter; the table initializer calls this in row order, so Berlin
    ''' gets 100001 and the last row 100015. DisplayName drops the state when it equals the name:
    ''' Berlin gives 'Berlin, Germany', Munich gives 'Munich, Bavaria, Germany'.
    ''' </summary>
    Private Function P(name As String, aliases As String, state As String, country As String, cc As String, lat As Double, lon As Double) As Place
        Static n As Long = 100000
        n += 1
        Return New Place With {.Name = name, .Aliases = aliases, .State = state, .Country = country, .CountryCode = cc,
            .Lat = lat, .Lon = lon, .Id = n,
            .DisplayName = name & If(state = name, "", ", " & state) & ", " & country}
    End Function

    ''' <summary>
    ''' A non-numeric port argument makes Integer.Parse throw, ending the program before it listens.
    ''' </summary>
    Sub Main(args As String())
        Dim port = If(args.Length > 0, Integer.Parse(args(0), Inv), 8088)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Log($"Web stand-in listening on http://127.0.0.1:{port}/")
        Do
            Dim c = listener.AcceptTcpClient()
            ' One background thread per connection, so a stalled client does not hold up accepting
            ' the next one.
            Dim t As New Thread(Sub() Handle(c)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    ''' <summary>
    ''' Flushes after each line so output shows at once when standard output is piped.
    ''' </summary>
    Private Sub Log(s As String)
        SyncLock OutLock
            Console.WriteLine(s)
            Console.Out.Flush()
        End SyncLock
    End Sub

    ' One request per connection (answers with Connection: close).
    Private Sub Handle(c As TcpClient)
        Try
            Using c
                Dim s = c.GetStream()
                ' A client that sends nothing for 15 seconds makes the next read throw; the Catch
                ' below logs it and Using closes the socket.
                s.ReadTimeout = 15000
                Dim head = ReadHead(s)
                ' Nothing means the peer closed without sending a byte, so there is nothing to
                ' answer.
                If head Is Nothing Then Return
                Dim lines = head.Split({vbCrLf}, StringSplitOptions.None)
                Log(lines(0))
                ' 'GET /search?q=Berlin HTTP/1.1' gives method GET and target '/search?q=Berlin';
                ' a line with fewer than two parts gets a 400.
                Dim parts = lines(0).Split(" "c)
                If parts.Length < 2 Then Send(s, 400, "text/plain", "bad request") : Return
                Dim method = parts(0).ToUpperInvariant(), target = parts(1)
                ' Header names match case-insensitively; a repeated header keeps its last value,
                ' and lines without a colon after the first character are skipped.
                Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each l In lines.Skip(1)
                    Dim i = l.IndexOf(":"c)
                    If i > 0 Then headers(l.Substring(0, i).Trim()) = l.Substring(i + 1).Trim()
                Next
                Dim path = target, query = ""
                Dim q = target.IndexOf("?"c)
                ' Splits at the first '?', so '/v2.1/get-time-zone?lat=1&lng=2' gives that path
                ' and query 'lat=1&lng=2'.
                If q >= 0 Then path = target.Substring(0, q) : query = target.Substring(q + 1)
                Dim qs = ParseQuery(query)

                If method = "GET" AndAlso path = "/search" Then
                    Send(s, 200, "application/json; charset=utf-8", Search(qs))
                ElseIf method = "GET" AndAlso path = "/v2.1/get-time-zone" Then
                    Send(s, 200, "application/json; charset=utf-8", TimeZoneAnswer(qs))
                ElseIf method = "POST" OrElse method = "PUT" Then
                    Dim v As String = Nothing
                    ' A client sending Expect: 100-continue may hold back the body until it sees
                    ' this interim reply, so it has to go out before ReadBody starts reading.
                    If headers.TryGetValue("Expect", v) AndAlso v.ToLowerInvariant().Contains("100-continue") Then
                        Dim cont = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                        s.Write(cont, 0, cont.Length)
                    End If
                    Dim body = Encoding.UTF8.GetString(ReadBody(s, headers))
                    Dim title As String = Nothing, prio As String = Nothing
                    headers.TryGetValue("Title", title)
                    headers.TryGetValue("Priority", prio)
                    Log($"PUSH {path} Title: {title} Priority: {prio}" & vbLf & body & vbLf & "--- end of push ---")
                    ' The reply is message-shaped: a 12-hex-character id cut from a GUID, the Unix
                    ' time, and the path without leading slashes as topic, so POST /alerts gives
                    ' topic 'alerts'.
                    Dim id = Guid.NewGuid().ToString("N").Substring(0, 12)
                    Dim unix = DateTimeOffset.UtcNow.ToUnixTimeSeconds()
                    Send(s, 200, "application/json; charset=utf-8",
                         $"{{""id"":""{id}"",""time"":{unix},""event"":""message"",""topic"":{J(path.TrimStart("/"c))},""title"":{J(If(title, ""))},""message"":{J(body)}}}")
                Else
                    Send(s, 404, "application/json; charset=utf-8", "{""error"":""not found""}")
                End If
            End Using
        Catch ex As Exception
            ' Timeouts, unparsable Content-Length or chunk sizes and oversized headers all land
            ' here; they are only logged, and no HTTP error reply is sent.
            Log("  error: " & ex.Message)
        End Try
    End Sub

    ' Reads up to the blank line; header bytes are decoded as UTF-8 (ntfy titles may carry non-ASCII).
    Private Function ReadHead(s As Stream) As String
        Dim buf As New MemoryStream()
        Dim last4 = 0
        Do
            Dim b = s.ReadByte()
            ' A stream that ends mid-header still returns what arrived, and Handle parses it as if
            ' complete.
            If b < 0 Then Return If(buf.Length = 0, Nothing, Encoding.UTF8.GetString(buf.ToArray()))
            buf.WriteByte(CByte(b))
            ' Keeps the last four bytes read in one Integer, oldest in the high byte, as each left
            ' shift pushes the oldest out.
            last4 = ((last4 << 8) Or b) And &HFFFFFFFF
            ' &HD0A0D0A is CR LF CR LF; cutting those four bytes leaves the last header line
            ' without a trailing CRLF, so Split in Handle yields no empty last entry.
            If last4 = &HD0A0D0A Then
                Dim a = buf.ToArray()
                Return Encoding.UTF8.GetString(a, 0, a.Length - 4)
            End If
            ' Caps the header at 64 KiB so a client that never sends the blank line cannot grow
            ' the buffer without bound.
            If buf.Length > 65536 Then Throw New IOException("header too long")
        Loop
    End Function

    Private Function ReadBody(s As Stream, headers As Dictionary(Of String, String)) As Byte()
        Dim v As String = Nothing
        Dim ms As New MemoryStream()
        ' Content-Length wins over chunked encoding; with neither header the body is empty and
        ' nothing more is read.
        If headers.TryGetValue("Content-Length", v) Then
            ReadExact(s, ms, Integer.Parse(v, Inv))
        ElseIf headers.TryGetValue("Transfer-Encoding", v) AndAlso v.ToLowerInvariant().Contains("chunked") Then
            Do
                Dim sizeLine = ReadLine(s)
                ' A chunk-size line is hex with optional ';' extensions, e.g. '1a;name=x' gives
                ' 26.
                Dim size = Convert.ToInt32(sizeLine.Split(";"c)(0).Trim(), 16)
                If size = 0 Then
                    Do While ReadLine(s) <> "" : Loop ' trailers
                    Exit Do
                End If
                ReadExact(s, ms, size)
                ' Consumes the CRLF that follows each chunk's data.
                ReadLine(s)
            Loop
        End If
        Return ms.ToArray()
    End Function

    ''' <summary>
    ''' Read may return fewer bytes than asked, so this loops until exactly n bytes are copied; a
    ''' close before that throws instead of giving a short body.
    ''' </summary>
    Private Sub ReadExact(s As Stream, ms As MemoryStream, n As Integer)
        Dim buf(8191) As Byte
        Do While n > 0
            Dim r = s.Read(buf, 0, Math.Min(n, buf.Length))
            If r <= 0 Then Throw New IOException("connection closed in body")
            ms.Write(buf, 0, r)
            n -= r
        Loop
    End Sub

    ''' <summary>
    ''' Drops CR and stops at LF or end of stream, returning what was gathered, possibly empty; each
    ''' byte becomes one char, enough for the ASCII chunk framing it reads.
    ''' </summary>
    Private Function ReadLine(s As Stream) As String
        Dim sb As New StringBuilder()
        Do
            Dim b = s.ReadByte()
            If b < 0 OrElse b = 10 Then Exit Do
            If b <> 13 Then sb.Append(ChrW(b))
        Loop
        Return sb.ToString()
    End Function

    Private Sub Send(s As Stream, code As Integer, contentType As String, body As String)
        ' 200 gives OK, 404 gives Not Found, and every other code gives Bad Request.
        Dim reason = If(code = 200, "OK", If(code = 404, "Not Found", "Bad Request"))
        ' Content-Length counts UTF-8 bytes, not characters: 'München' is 7 characters but 8
        ' bytes.
        Dim b = Encoding.UTF8.GetBytes(body)
        Dim h = $"HTTP/1.1 {code} {reason}" & vbCrLf & $"Content-Type: {contentType}" & vbCrLf &
                $"Content-Length: {b.Length}" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
        Dim hb = Encoding.ASCII.GetBytes(h)
        s.Write(hb, 0, hb.Length)
        s.Write(b, 0, b.Length)
        s.Flush()
    End Sub

    ''' <summary>
    ''' '+' becomes a space before percent-decoding, so 'q=New+York' gives 'New York' and a literal
    ''' plus must come as %2B; a key without '=' gets an empty value and a repeated key keeps its
    ''' last value.
    ''' </summary>
    Private Function ParseQuery(q As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each kv In q.Split("&"c)
            If kv = "" Then Continue For
            Dim i = kv.IndexOf("="c)
            Dim k = If(i < 0, kv, kv.Substring(0, i)), v = If(i < 0, "", kv.Substring(i + 1))
            d(Uri.UnescapeDataString(k.Replace("+", " "))) = Uri.UnescapeDataString(v.Replace("+", " "))
        Next
        Return d
    End Function

    ''' <summary>
    ''' A missing parameter reads as an empty string, which callers treat as absent: no hits, the
    ''' default limit, or a failed time-zone parse.
    ''' </summary>
    Private Function Arg(d As Dictionary(Of String, String), k As String) As String
        Dim v As String = Nothing
        Return If(d.TryGetValue(k, v), v, "")
    End Function

    ' Nominatim-shaped array, compact (GeodatenService reads "lat":" textually, without spaces).
    ' Match: case-insensitive substring of the name or an alias; text after a comma in q is ignored.
    Private Function Search(qs As Dictionary(Of String, String)) As String
        ' 'Frankfurt, Germany' searches for 'Frankfurt' and so returns both Frankfurt rows unless
        ' limit or countrycodes narrows them.
        Dim q = Arg(qs, "q").Split(","c)(0).Trim()
        Dim limit As Integer
        If Not Integer.TryParse(Arg(qs, "limit"), NumberStyles.Integer, Inv, limit) Then limit = 10 ' Nominatim's default
        ' A parsed limit is clamped to 1..50, so limit=0 still returns one hit and limit=100 at
        ' most 50.
        limit = Math.Max(1, Math.Min(limit, 50))
        ' 'DE, at' gives the list de, at; an empty list means no country filter.
        Dim ccs = Arg(qs, "countrycodes").ToLowerInvariant().Split(","c).Select(Function(x) x.Trim()).Where(Function(x) x <> "").ToList()
        ' jsonv2 replaces the class key with category and adds place_rank; addressdetails=1 adds
        ' the address object.
        Dim v2 = Arg(qs, "format").ToLowerInvariant() = "jsonv2"
        Dim withAddress = Arg(qs, "addressdetails") = "1"
        ' Hits keep table order and Take stops at the limit; 'rom' matches Rome by name, 'wien'
        ' Vienna by alias, and an empty q matches nothing.
        Dim hits = Places.Where(Function(pl) q <> "" AndAlso
                                    (pl.Name & ";" & pl.Aliases).Split(";"c).Any(Function(n) n <> "" AndAlso n.IndexOf(q, StringComparison.OrdinalIgnoreCase) >= 0) AndAlso
                                    (ccs.Count = 0 OrElse ccs.Contains(pl.CountryCode))).Take(limit)
        Dim items As New List(Of String)
        For Each pl In hits
            Dim sb As New StringBuilder("{")
            sb.Append($"""place_id"":{pl.Id},""licence"":""Data: local stand-in table"",""osm_type"":""relation"",""osm_id"":{pl.Id},")
            ' Coordinates go out as JSON strings; '0.0######' keeps one to seven decimals, e.g.
            ' 52.5170365.
            sb.Append($"""lat"":{J(pl.Lat.ToString("0.0######", Inv))},""lon"":{J(pl.Lon.ToString("0.0######", Inv))},")
            sb.Append(If(v2, """category"":""boundary"",""type"":""administrative"",""place_rank"":16,",
                             """class"":""boundary"",""type"":""administrative"","))
            sb.Append($"""importance"":0.8,""addresstype"":""city"",""name"":{J(pl.Name)},""display_name"":{J(pl.DisplayName)},")
            If withAddress Then
                sb.Append($"""address"":{{""city"":{J(pl.Name)},""state"":{J(pl.State)},""country"":{J(pl.Country)},""country_code"":{J(pl.CountryCode)}}},")
            End If
            ' The box is ordered min lat, max lat, min lon, max lon; for Berlin about 52.317,
            ' 52.717, 13.089, 13.689.
            Dim bb = {pl.Lat - 0.2, pl.Lat + 0.2, pl.Lon - 0.3, pl.Lon + 0.3}.Select(Function(x) J(x.ToString("0.0######", Inv)))
            sb.Append($"""boundingbox"":[{String.Join(",", bb)}]}}")
            items.Add(sb.ToString())
        Next
        Log($"  search q=""{q}"" countrycodes={String.Join(",", ccs)} limit={limit} -> {items.Count} hit(s)")
        Return "[" & String.Join(",", items) & "]"
    End Function

    ' timezonedb-shaped answer; offset = round(lng/15) hours, no DST.
    Private Function TimeZoneAnswer(qs As Dictionary(Of String, String)) As String
        Dim lat, lng As Double
        If Not Double.TryParse(Arg(qs, "lat"), NumberStyles.Float, Inv, lat) OrElse
           Not Double.TryParse(Arg(qs, "lng"), NumberStyles.Float, Inv, lng) OrElse
           Math.Abs(lat) > 90 OrElse Math.Abs(lng) > 180 Then
            ' Missing, non-numeric or out-of-range coordinates get this FAILED status, still
            ' inside an HTTP 200 since Handle always sends 200 for this path.
            Return "{""status"":""FAILED"",""message"":""Invalid latitude or longitude.""}"
        End If
        Dim t As Long
        ' Without a usable time parameter the current Unix time is used.
        If Not Long.TryParse(Arg(qs, "time"), NumberStyles.Integer, Inv, t) Then t = DateTimeOffset.UtcNow.ToUnixTimeSeconds()
        ' Rounds half away from zero: lng 13.39 gives 0.89 and off 1, lng 7.5 gives exactly 0.5
        ' and off 1, lng -74.0 gives -4.93 and off -5.
        Dim off = CInt(Math.Round(lng / 15.0, MidpointRounding.AwayFromZero))
        Dim localTs = t + off * 3600L
        ' The shifted timestamp is formatted as if UTC, which yields local wall-clock time; with
        ' off 1, time 0 gives '1970-01-01 01:00:00'.
        Dim formatted = DateTimeOffset.FromUnixTimeSeconds(localTs).UtcDateTime.ToString("yyyy-MM-dd HH:mm:ss", Inv)
        ' off 1 gives 'UTC+01' and zone 'Etc/GMT-1', off -5 gives 'UTC-05' and 'Etc/GMT+5', off 0
        ' gives plain 'UTC' and 'Etc/GMT'.
        Dim abbr = "UTC" & If(off = 0, "", off.ToString("+00;-00", Inv))
        Dim zone = "Etc/GMT" & If(off = 0, "", (-off).ToString("+0;-0", Inv)) ' Etc/ names have the inverted sign
        Log($"  time-zone lat={lat.ToString(Inv)} lng={lng.ToString(Inv)} time={t} -> {abbr} {formatted}")
        ' gmtOffset is in seconds, and timestamp is the local-shifted value rather than the input
        ' time.
        Return $"{{""status"":""OK"",""message"":"""",""countryCode"":"""",""countryName"":"""",""regionName"":"""",""cityName"":"""",""zoneName"":{J(zone)},""abbreviation"":{J(abbr)},""gmtOffset"":{off * 3600},""dst"":""0"",""zoneStart"":null,""zoneEnd"":null,""nextAbbreviation"":null,""timestamp"":{localTs},""formatted"":{J(formatted)}}}"
    End Function

    ''' <summary>
    ''' Returns s as a quoted JSON string, escaping quote, backslash, CR, LF and tab by name; other
    ''' characters pass through and are UTF-8 encoded later by Send.
    ''' </summary>
    Private Function J(s As String) As String
        Dim sb As New StringBuilder("""")
        For Each ch In s
            Select Case ch
                Case """"c : sb.Append("\""")
                Case "\"c : sb.Append("\\")
                Case ControlChars.Cr : sb.Append("\r")
                Case ControlChars.Lf : sb.Append("\n")
                Case ControlChars.Tab : sb.Append("\t")
                Case Else
                    If AscW(ch) < 32 Then sb.Append("\u" & AscW(ch).ToString("x4", Inv)) Else sb.Append(ch)
            End Select
        Next
        Return sb.Append(""""c).ToString()
    End Function
End Module
