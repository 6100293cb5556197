' Keeps a telnet session to a fixed host and port, strips telnet commands from the incoming bytes
' and raises each non-blank text line through LineReceived. ConnectAsync closes any old session,
' resets all session state, opens the socket and starts ReadLoop on a worker thread. Each read
' passes through ProcessTelnetBytes, NormalizeLineEndings, UpdateRecentText and SplitAndRaiseLines
' in that order. Login happens in two steps keyed on recent server text: the callsign after a
' login prompt, then the fixed command once a line ends with '>'. Disconnect sets _closing, which
' ends the loop and silences its error report.
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading.Tasks

Public Class VE7CCClient
    Public Event LineReceived(ByVal line As String)
    Public Event StatusChanged(ByVal text As String)

    Private Const VE7CC_HOST As String = "ve7cc.net"
    Private Const VE7CC_PORT As Integer = 23
    Private Const AUTO_COMMAND As String = "SH/DX"

    Private _client As TcpClient
    Private _stream As NetworkStream
    Private _readTask As Task
    Private _callsign As String = String.Empty
    Private _loginSent As Boolean = False
    Private _autoCommandSent As Boolean = False
    Private _closing As Boolean = False
    ''' <summary>
    ''' Holds received bytes not yet consumed, so a telnet command split across two reads is
    ''' completed on the next read.
    ''' </summary>
    Private ReadOnly _telnetBuffer As New List(Of Byte)
    ''' <summary>
    ''' Recent server text searched for prompts; it is cleared after each login step so an old
    ''' prompt cannot trigger the next step.
    ''' </summary>
    Private ReadOnly _recentServerText As New StringBuilder
    ' Text after the last line end of a read, completed by the next read.
    Private _pendingLine As String = String.Empty

    Private Const TelnetIac As Byte = 255
    Private Const TelnetSb As Byte = 250
    Private Const TelnetSe As Byte = 240
    Private Const TelnetWill As Byte = 251
    Private Const TelnetWont As Byte = 252
    Private Const TelnetDo As Byte = 253
    Private Const TelnetDont As Byte = 254

    ''' <summary>
    ''' _closing is set before disposing so the read loop treats the resulting read failure as a
    ''' deliberate close; both fields are null-checked, so repeated calls do nothing more.
    ''' </summary>
    Public Sub Disconnect()
        _closing = True
        Try
            If _stream IsNot Nothing Then _stream.Dispose()
        Catch
        End Try
        Try
            If _client IsNot Nothing Then _client.Dispose()
        Catch
        End Try
        _stream = Nothing
        _client = Nothing
    End Sub

    Private Function IsConnected() As Boolean
        Return _client IsNot Nothing AndAlso _client.Connected AndAlso _stream IsNot Nothing
    End Function

    Private Sub ReadLoop()
        Dim buffer(4095) As Byte
        ' The stream of this session; a later ConnectAsync replaces the field.
        Dim stream = _stream
        Try
            ' The identity check ends this loop once a newer session has replaced _stream, so an
            ' old loop never handles data of a new connection.
            While Not _closing AndAlso IsConnected() AndAlso stream Is _stream
                Dim count = stream.Read(buffer, 0, buffer.Length)
                ' A zero-length read means the server closed the connection; the loop ends without
                ' a status message.
                If count <= 0 Then Exit While

                Dim text = ProcessTelnetBytes(buffer, count)
                ' A read holding only telnet commands yields no text.
                If text.Length = 0 Then Continue While

                text = NormalizeLineEndings(text)
                UpdateRecentText(text)
                SplitAndRaiseLines(text)

                ' Each login step runs at most once per connection, and the second can only follow
                ' the first.
                If Not _loginSent AndAlso LooksLikeLoginPrompt(_recentServerText.ToString()) Then
                    SendLine(_callsign)
                    _loginSent = True
                    _recentServerText.Clear()
                    RaiseEvent StatusChanged("VE7CC Rufzeichen gesendet")
                ElseIf _loginSent AndAlso Not _autoCommandSent AndAlso LooksLikeCommandPrompt(_recentServerText.ToString()) Then
                    SendLine(AUTO_COMMAND)
                    _autoCommandSent = True
                    _recentServerText.Clear()
                    RaiseEvent StatusChanged("VE7CC angemeldet")
                End If
            End While
        Catch ex As Exception
            ' Errors are reported only for the current session when it was not closed on purpose.
            If Not _closing AndAlso stream Is _stream Then RaiseEvent StatusChanged("VE7CC getrennt: " & ex.Message)
        End Try
    End Sub

    Private Sub SplitAndRaiseLines(ByVal text As String)
        ' The pending fragment is prepended and the last split element is kept back: 'a\r\nb'
        ' gives 'a' raised now and 'b' pending, while text ending in a line break leaves an empty
        ' fragment.
        Dim lines = (_pendingLine & text).Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ControlChars.Lf)
        _pendingLine = lines(lines.Length - 1)
        For Each line In lines.Take(lines.Length - 1)
            Dim trimmedLine = line.TrimEnd()
            ' Blank and whitespace-only lines are dropped.
            If trimmedLine.Length = 0 Then Continue For
            RaiseEvent LineReceived(trimmedLine)
        Next
    End Sub

    ''' <summary>
    ''' IAC IAC yields one 255 byte, a subnegotiation up to IAC SE is dropped, WILL/WONT/DO/DONT get
    ''' a refusal and other two-byte commands are skipped. An incomplete command stops the walk and
    ''' stays buffered.
    ''' </summary>
    Private Function ProcessTelnetBytes(ByVal buffer() As Byte, ByVal count As Integer) As String
        For i = 0 To count - 1
            _telnetBuffer.Add(buffer(i))
        Next

        Dim output As New List(Of Byte)
        Dim index = 0

        While index < _telnetBuffer.Count
            Dim value = _telnetBuffer(index)
            If value = TelnetIac Then
                If index + 1 >= _telnetBuffer.Count Then Exit While
                Dim command = _telnetBuffer(index + 1)
                If command = TelnetIac Then
                    output.Add(TelnetIac)
                    index += 2
                ElseIf command = TelnetSb Then
                    Dim foundEnd = False
                    Dim i = index + 2
                    ' Scans for IAC SE after IAC SB; if absent, the whole subnegotiation waits for
                    ' more bytes.
                    While i < _telnetBuffer.Count - 1
                        If _telnetBuffer(i) = TelnetIac AndAlso _telnetBuffer(i + 1) = TelnetSe Then
                            foundEnd = True
                            Exit While
                        End If
                        i += 1
                    End While
                    If Not foundEnd Then Exit While
                    index = i + 2
                ElseIf command = TelnetWill OrElse command = TelnetWont OrElse command = TelnetDo OrElse command = TelnetDont Then
                    If index + 2 >= _telnetBuffer.Count Then Exit While
                    RespondToTelnetNegotiation(command, _telnetBuffer(index + 2))
                    index += 3
                Else
                    index += 2
                End If
            Else
                output.Add(value)
                index += 1
            End If
        End While

        ' Only consumed bytes are removed: for buffer [65, 255] the walk outputs 'A', stops at
        ' index 1 and the lone 255 remains.
        If index > 0 Then _telnetBuffer.RemoveRange(0, index)
        If output.Count = 0 Then Return String.Empty
        ' ASCII decoding turns bytes above 127 into '?'.
        Return Encoding.ASCII.GetString(output.ToArray())
    End Function

    ''' <summary>
    ''' Every option is refused: DO or DONT is answered with WONT, WILL or WONT with DONT, so IAC DO
    ''' x gets IAC WONT x.
    ''' </summary>
    Private Sub RespondToTelnetNegotiation(ByVal command As Byte, ByVal optionCode As Byte)
        Dim responseCommand As Byte
        If command = TelnetDo OrElse command = TelnetDont Then
            responseCommand = TelnetWont
        Else
            responseCommand = TelnetDont
        End If
        SendTelnetCommand(responseCommand, optionCode)
    End Sub

    Private Sub SendTelnetCommand(ByVal command As Byte, ByVal optionCode As Byte)
        If _stream Is Nothing OrElse _closing Then Exit Sub
        Dim bytes = New Byte() {TelnetIac, command, optionCode}
        Try
            ' Writes lock on the stream object so negotiation replies and lines do not interleave;
            ' write errors here are ignored, unlike in SendLine.
            SyncLock _stream
                _stream.Write(bytes, 0, bytes.Length)
                _stream.Flush()
            End SyncLock
        Catch
        End Try
    End Sub

    Private Sub SendLine(ByVal value As String)
        If _stream Is Nothing OrElse _closing Then Exit Sub
        ' CRLF is appended; characters outside ASCII are sent as '?'.
        Dim bytes = Encoding.ASCII.GetBytes(value & vbCrLf)
        Try
            SyncLock _stream
                _stream.Write(bytes, 0, bytes.Length)
                _stream.Flush()
            End SyncLock
        Catch ex As Exception
            RaiseEvent StatusChanged("VE7CC Sendefehler: " & ex.Message)
        End Try
    End Sub

    Private Function LooksLikeLoginPrompt(ByVal recentText As String) As Boolean
        Dim text = recentText.ToLowerInvariant()
        ' Only the last 512 characters are searched, lower-cased so matching ignores case.
        If text.Length > 512 Then text = text.Substring(text.Length - 512)
        Return text.Contains("login:") OrElse text.Contains("please enter your call") OrElse text.Contains("enter your call")
    End Function

    Private Function LooksLikeCommandPrompt(ByVal recentText As String) As Boolean
        Dim text = recentText
        If text.Length > 512 Then text = text.Substring(text.Length - 512)

        Dim lines = text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        If lines.Length = 0 Then Return False

        ' A command prompt is the last non-empty line ending with '>' once trailing whitespace is
        ' trimmed.
        Return lines(lines.Length - 1).TrimEnd().EndsWith(">")
    End Function

    Private Sub UpdateRecentText(ByVal text As String)
        _recentServerText.Append(text)
        ' Keeps the newest 1024 characters: 1000 held plus 100 appended removes the first 76.
        If _recentServerText.Length > 1024 Then
            _recentServerText.Remove(0, _recentServerText.Length - 1024)
        End If
    End Sub

    ''' <summary>
    ''' Removes NUL characters and unifies CR, LF and CRLF to CRLF, so 'a\rb\n' becomes
    ''' 'a\r\nb\r\n'.
    ''' </summary>
    Private Function NormalizeLineEndings(ByVal text As String) As String
        text = text.Replace(vbNullChar, String.Empty)
        text = text.Replace(vbCrLf, vbLf)
        text = text.Replace(vbCr, vbLf)
        text = text.Replace(vbLf, vbCrLf)
        Return text
    End Function

    Public Async Function ConnectAsync(ByVal callsign As String) As Task
        Disconnect()
        ' The callsign is trimmed and upper-cased; a blank one aborts after the old session is
        ' already closed.
        _callsign = (If(callsign, "")).Trim().ToUpperInvariant()
        If String.IsNullOrWhiteSpace(_callsign) Then
            RaiseEvent StatusChanged("VE7CC: Kein Rufzeichen angegeben")
            Exit Function
        End If

        ' Reset before connecting so the new session starts with fresh login flags and empty
        ' buffers.
        _loginSent = False
        _autoCommandSent = False
        _closing = False
        _telnetBuffer.Clear()
        _recentServerText.Clear()
        _pendingLine = String.Empty

        Try
            RaiseEvent StatusChanged("VE7CC verbindet")
            _client = New TcpClient()
            Await _client.ConnectAsync(VE7CC_HOST, VE7CC_PORT)
            _stream = _client.GetStream()
            RaiseEvent StatusChanged("VE7CC verbunden")
            ' ReadLoop runs on a thread-pool thread with blocking reads, so its events are raised
            ' there.
            _readTask = Task.Run(AddressOf ReadLoop)
        Catch ex As Exception
            RaiseEvent StatusChanged("VE7CC Fehler: " & ex.Message)
            ' A failed connect disposes the partly opened client.
            Disconnect()
        End Try
    End Function
End Class
