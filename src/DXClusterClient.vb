' Keeps one TCP session to a DX cluster. Connect opens ASCII reader and writer streams on the
' socket and starts a background thread. That thread raises each received chunk raw, then raises
' each complete line separately. SendLine writes one CRLF-terminated command through the shared
' writer. Disconnect clears the running flag and closes the socket, which ends the reader thread.
' All events from the reader run on that worker thread, not the caller's.
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.IO

Public Class DXClusterClient

    Private client As TcpClient
    Private reader As StreamReader
    Private networkStream As NetworkStream
    Private worker As Thread
    Private running As Boolean = False

    Public Event LineReceived(ByVal line As String)
    Public Event RawDataReceived(ByVal text As String)
    Public Event StatusChanged(ByVal text As String)

    Public Sub Connect(ByVal host As String, ByVal port As Integer)
        Try
            ' Closing any previous session first makes its reader see a different networkStream
            ' and stop.
            Disconnect()

            client = New TcpClient()
            client.Connect(host, port)

            networkStream = client.GetStream()
            reader = New StreamReader(networkStream, Encoding.ASCII)
            writer = New StreamWriter(networkStream, Encoding.ASCII) With {.AutoFlush = True}
            running = True

            ' As a background thread it does not keep the process alive on exit.
            worker = New Thread(AddressOf ReadLoop)
            worker.IsBackground = True
            worker.Start()

            RaiseEvent StatusChanged("DX-Cluster verbunden")
        Catch ex As Exception
            RaiseEvent StatusChanged("DX-Cluster Fehler: " & ex.Message)
        End Try
    End Sub

    Public Sub Disconnect()
        ' Cleared before the socket closes, so the read failure this close causes is not reported
        ' as a lost connection.
        running = False

        Try
            If client IsNot Nothing Then client.Close()
        Catch
        End Try

        client = Nothing
        reader = Nothing
        writer = Nothing
    End Sub

    Public Sub SendLine(ByVal text As String)

        Try
            ' Without a connection the call does nothing and raises no status.
            If writer Is Nothing Then Exit Sub
            ' Trimming drops any line ending the caller supplied, so exactly one CRLF is sent,
            ' e.g. "SH/DX " becomes "SH/DX" plus CRLF.
            writer.Write(text.Trim() & vbCrLf)
            writer.Flush()
            RaiseEvent StatusChanged("Gesendet: " & text)
        Catch ex As Exception
            RaiseEvent StatusChanged("DX-Cluster Senden fehlgeschlagen: " & ex.Message)
        End Try
    End Sub

    Private writer As StreamWriter

    Private Sub ReadLoop()
        Trace.WriteLine("DX READLOOP: gestartet")

        Dim buffer(1023) As Byte
        Dim currentLine As New StringBuilder()
        ' The stream of this connection; a later Connect replaces the field.
        Dim stream = networkStream

        Try
            ' Ends after Disconnect, or once a newer Connect has replaced the stream this loop
            ' captured.
            While running AndAlso stream Is networkStream

                Trace.WriteLine("DX READLOOP: warte auf Daten")

                Dim bytesRead As Integer = stream.Read(buffer, 0, buffer.Length)

                ' Zero bytes means the peer closed the connection; the loop then ends without a
                ' status event.
                If bytesRead <= 0 Then Exit While

                ' With ASCII decoding, any byte above 127 turns into "?".
                Dim chunk As String = Encoding.ASCII.GetString(buffer, 0, bytesRead)

                ' Rohdaten anzeigen
                Dim rawvisual = chunk.Replace(vbCr, "<CR>").Replace(vbLf, "<LF>")
                Trace.WriteLine("DX RAW: [" & rawvisual & "]")

                ' 1) Nur ANKOMMENDE Rohdaten an Formular geben
                RaiseEvent RawDataReceived(chunk)

                ' 2) Fertige Zeilen als Spots weitergeben
                For i As Integer = 0 To chunk.Length - 1

                    Dim c As Char = chunk(i)

                    ' CR or LF both end a line. With CRLF, the LF finds the buffer empty and is
                    ' skipped, so blank lines are never raised. Because currentLine persists
                    ' across reads, a line split over two chunks is joined.
                    If c = ControlChars.Cr OrElse c = ControlChars.Lf Then

                        If currentLine.Length > 0 Then
                            Dim completeLine = currentLine.ToString()
                            currentLine.Clear()

                            Trace.WriteLine("DX READ: [" & completeLine & "]")
                            RaiseEvent LineReceived(completeLine)
                        End If

                    Else
                        currentLine.Append(c)
                    End If

                Next

            End While

        Catch ex As Exception
            Trace.WriteLine("DX READ ERROR: [" & ex.Message & "]")

            ' Reports the drop only when neither Disconnect nor a newer Connect caused the
            ' failure.
            If running AndAlso stream Is networkStream Then
                RaiseEvent StatusChanged("DX-Cluster getrennt")
            End If
        End Try

    End Sub
End Class
