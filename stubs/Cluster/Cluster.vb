' Stand-in for a DX-cluster telnet node, none of which is reachable here. It serves ZENLARA's
' DXClusterClient (host and port from its caller) and VE7CCClient (fixed to ve7cc.net:23, so for
' that one run this on port 23 and map ve7cc.net to 127.0.0.1 in /etc/hosts).
'
' Build: cd stubs/Cluster && dotnet build
' Run:   mono bin/Debug/net48/Cluster.exe [port, default 7300] [spot file]
'        e.g. mono bin/Debug/net48/Cluster.exe 7300 /tmp/spots.txt
'
' Listens on 127.0.0.1 only. Per client: sends "login: " (no newline), reads the callsign line
' (telnet IAC sequences are skipped), greets, sends every non-empty line of the spot file, then the
' prompt line "<CALL> de STANDIN >". Each later client line (e.g. SH/DX) is printed and answered
' with the prompt; BYE/QUIT/B/Q closes. Every line typed on stdin goes to all logged-in clients
' (stdin reaching EOF, e.g. </dev/null, just stops that). Logins and commands go to stdout. All
' lines sent end in CRLF, except "login: ". Spot lines in the usual layout (zero-based: frequency
' right-aligned to end at column 25, call at 27, comment at 40, time at 71):
'   DX de DL1ABC:     14025.0  EA8XYZ       CQ up 2                        1234Z
'   DX de W1AW:        7074.0  JA1ABC       FT8 -12 dB                     1236Z
'   DX de G4XYZ:      21295.0  VK2DEF       59 in UK                       1240Z
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module Program
    Private Const NodeCall As String = "STANDIN"
    Private ReadOnly Clients As New List(Of Client)
    Private FileSpots As String() = {}

    Private Class Client
        Public Stream As NetworkStream
        Public Name As String
        Public Sub Send(text As String)
            Dim b = Encoding.ASCII.GetBytes(text)
            SyncLock Me
                Stream.Write(b, 0, b.Length)
            End SyncLock
        End Sub
    End Class

    Sub Main(args As String())
        Dim port = If(args.Length > 0, Integer.Parse(args(0)), 7300)
        If args.Length > 1 Then FileSpots = File.ReadAllLines(args(1)).Where(Function(l) l.Trim() <> "").ToArray()
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine($"Cluster stand-in on 127.0.0.1:{port}, {FileSpots.Length} spot(s) from file; type spot lines to broadcast")
        Dim stdin As New Thread(AddressOf ReadStdin) With {.IsBackground = True}
        stdin.Start()
        While True
            Dim tcp = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(tcp)) With {.IsBackground = True}
            t.Start()
        End While
    End Sub

    Private Sub ReadStdin()
        Dim line = Console.ReadLine()
        While line IsNot Nothing
            If line.Trim() <> "" Then
                Dim targets As Client()
                SyncLock Clients
                    targets = Clients.ToArray()
                End SyncLock
                For Each c In targets
                    Try
                        c.Send(line.TrimEnd() & vbCrLf)
                    Catch
                    End Try
                Next
                Console.WriteLine($"spot sent to {targets.Length} client(s)")
            End If
            line = Console.ReadLine()
        End While
    End Sub

    Private Sub Serve(tcp As TcpClient)
        Dim c As New Client With {.Stream = tcp.GetStream(), .Name = tcp.Client.RemoteEndPoint.ToString()}
        Try
            c.Send("login: ")
            Dim callsign As String = ""
            While callsign = ""
                callsign = ReadLine(c.Stream)
                If callsign Is Nothing Then Exit Sub
                callsign = callsign.Trim().ToUpperInvariant()
            End While
            Console.WriteLine($"[{c.Name}] login: {callsign}")
            c.Name = callsign
            Dim prompt = $"{callsign} de {NodeCall} >" & vbCrLf
            ' Locked while added, so a stdin spot cannot come before the greeting.
            SyncLock c
                SyncLock Clients
                    Clients.Add(c)
                End SyncLock
                ' The CRLF first ends the "login: " line for clients that do not echo.
                c.Send(vbCrLf & $"Hello {callsign}, this is {NodeCall}, a ZENLARA test stand-in for a DX cluster" & vbCrLf)
                For Each s In FileSpots
                    c.Send(s.TrimEnd() & vbCrLf)
                Next
                c.Send(prompt)
            End SyncLock
            Do
                Dim cmd = ReadLine(c.Stream)
                If cmd Is Nothing Then Exit Do
                cmd = cmd.Trim()
                If cmd = "" Then Continue Do
                Console.WriteLine($"[{c.Name}] {cmd}")
                If {"BYE", "QUIT", "B", "Q"}.Contains(cmd.ToUpperInvariant()) Then
                    c.Send($"73 {callsign}" & vbCrLf)
                    Exit Do
                End If
                c.Send(prompt)
            Loop
        Catch ex As Exception
            Console.WriteLine($"[{c.Name}] error: {ex.Message}")
        Finally
            SyncLock Clients
                Clients.Remove(c)
            End SyncLock
            tcp.Close()
            Console.WriteLine($"[{c.Name}] disconnected")
        End Try
    End Sub

    ''' <summary>Reads one line (ended by CR or LF), skipping telnet IAC sequences; Nothing at end of stream.</summary>
    Private Function ReadLine(s As NetworkStream) As String
        Dim sb As New StringBuilder()
        Do
            Dim b = s.ReadByte()
            If b < 0 Then Return If(sb.Length > 0, sb.ToString(), Nothing)
            If b = 255 Then
                Dim cmd = s.ReadByte()
                If cmd >= 251 AndAlso cmd <= 254 Then
                    s.ReadByte() ' WILL/WONT/DO/DONT option byte
                ElseIf cmd = 250 Then ' SB ... IAC SE
                    Dim prev = 0, cur = 0
                    Do
                        prev = cur : cur = s.ReadByte()
                    Loop Until cur < 0 OrElse (prev = 255 AndAlso cur = 240)
                ElseIf cmd = 255 Then
                    sb.Append(ChrW(255))
                End If
            ElseIf b = 13 OrElse b = 10 Then
                If sb.Length > 0 Then Return sb.ToString()
            ElseIf b <> 0 Then
                sb.Append(ChrW(b))
            End If
        Loop
    End Function
End Module
