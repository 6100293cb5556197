Imports System.Net.Http
Imports System.Text

Module PushManager

    ''' <summary>
    ''' Sendet eine Push-Nachricht via ntfy.sh.
    ''' Ziel = http(s)-URL → direkt als Topic-URL verwenden.
    ''' Ziel = reiner Text  → mit https://ntfy.sh/&lt;ziel&gt; verkettet.
    ''' </summary>
    Public Async Function SendPushAsync(ByVal title As String, ByVal message As String) As Task(Of Boolean)
        Try
            Dim target = My.Settings.myPushTarget.Trim()
            If target = "" Then
                MessageBox.Show("Kein Push-Ziel eingetragen.", "Push")
                Return False
            End If
            Dim url As String
            ' Any target starting with "http" (including "https") is used unchanged as the full
            ' URL; a bare topic is escaped as one path segment, so slashes cannot add path levels.
            If target.StartsWith("http", StringComparison.OrdinalIgnoreCase) Then
                url = target
            Else
                url = "https://ntfy.sh/" & Uri.EscapeDataString(target)
            End If
            Using client As New HttpClient()
                Dim content As New StringContent(message, Encoding.UTF8, "text/plain")
                ' The title and priority travel as request headers, and the body stays plain UTF-8
                ' text.
                content.Headers.Add("Title", title)
                content.Headers.Add("Priority", "5")
                Dim response = Await client.PostAsync(url, content)
                ' A non-success status returns False without a message box; only exceptions show
                ' one.
                Return response.IsSuccessStatusCode
            End Using
        Catch ex As Exception
            MessageBox.Show("Push fehlgeschlagen: " & ex.Message, "Push")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sendet eine formatierte DX-Spot-Push-Nachricht.
    ''' </summary>
    Public Async Function SendDXSpotPushAsync(ByVal callSign As String, ByVal band As String, ByVal mode As String, ByVal freq As String, ByVal utc As String) As Task(Of Boolean)
        Dim title = callSign
        ' The date is the UTC date, to go with the utc time passed in.
        Dim body = band & " • " & mode & vbCrLf & freq & " MHz" & vbCrLf & vbCrLf & DateTime.UtcNow.ToString("dd.MM.yyyy") & vbCrLf & utc & " UTC" & vbCrLf & vbCrLf & "📡 73 QuickLog"
        Return Await SendPushAsync(title, body)
    End Function
End Module
