' Controls a radio over a serial port using text commands that end in ";". Connect opens the port,
' and every query writes a command and then polls ReadNextMessage until a matching reply arrives
' or a deadline passes. ReadNextMessage keeps partial input in readBuffer between calls. readLock
' wraps each write/read pair so one thread cannot take another's reply. Failures are reported
' through StatusChanged as text beginning "error" instead of being thrown, and getters return 0,
' -1, False or Nothing when unconnected.
Imports System.IO.Ports

Partial Public Class CatManager
    ''' <summary>
    ''' Handlers get plain text: "connected", "disconnected", or a message starting with "error: ".
    ''' </summary>
    Public Event StatusChanged As StatusChangedEventHandler
    Private serial As SerialPort
    ''' <summary>
    ''' Text received but not yet returned as a message; a partial reply stays here until its ";"
    ''' arrives, and Connect clears it.
    ''' </summary>
    Private readBuffer As String = ""
    ''' <summary>
    ''' Shared by writes, reads and readBuffer updates so a query and its reply are not interleaved
    ''' with another thread's traffic.
    ''' </summary>
    Private readLock As New Object

    ''' <summary>
    ''' Polls for up to 300 ms, appending whatever the port holds, and returns the first message up
    ''' to and including ";". For example, buffer "FA00014074000;AG0" returns "FA00014074000;" and
    ''' keeps "AG0". It takes no lock itself; every caller shown wraps it in readLock.
    ''' </summary>
    Private Function ReadNextMessage() As String
        Dim timeout = DateTime.Now.AddMilliseconds(300)

        Try
            If serial IsNot Nothing AndAlso serial.IsOpen Then
                Do While DateTime.Now < timeout
                    If serial.BytesToRead > 0 Then
                        readBuffer &= serial.ReadExisting()
                    End If

                    ' The buffer is checked even when nothing new arrived, so a message left over
                    ' from an earlier read is returned at once.
                    Dim index = readBuffer.IndexOf(";"c)
                    If index >= 0 Then
                        Dim message = readBuffer.Substring(0, index + 1)
                        readBuffer = readBuffer.Substring(index + 1)
                        Return message
                    End If

                    ' A short sleep keeps the wait loop from spinning the CPU.
                    Threading.Thread.Sleep(5)
                Loop
            End If
        Catch ex As System.IO.IOException
            ' Closing the port makes IsConnected False, so later calls return early instead of
            ' hitting the same IO error; any error from Close is ignored.
            RaiseEvent StatusChanged("error: Connection lost (IO Error). Please reconnect.")
            Try
                serial.Close()
            Catch
            End Try
            ' Callers detect this with StartsWith("error"), which also matches the generic case
            ' below.
            Return "error"
        Catch ex As Exception
            Return "error: " & ex.Message
        End Try

        ' An empty string means the deadline passed or the port was not open.
        Return ""
    End Function

    ''' <summary>
    ''' Reads one raw message under the lock, with the same return values as ReadNextMessage.
    ''' </summary>
    Public Function ReadTest() As String
        SyncLock readLock
            Return ReadNextMessage()
        End SyncLock
    End Function

    ''' <summary>
    ''' Uses 8 data bits, no parity, one stop bit and no handshake. Failures are reported through
    ''' StatusChanged, not thrown; serial can then hold an unopened port, so IsConnected reports
    ''' False.
    ''' </summary>
    Public Sub Connect(portName As String, baudrate As Integer)
        Try
            ' A port still open from an earlier Connect is closed first, so it is not left held.
            If serial IsNot Nothing AndAlso serial.IsOpen Then serial.Close()
            serial = New SerialPort(portName, baudrate)
            serial.Parity = Parity.None
            serial.DataBits = 8
            serial.StopBits = StopBits.One
            serial.Handshake = Handshake.None
            serial.Open()

            ' Dropping stale text and pending input keeps the first query from matching a reply
            ' left over from an earlier session.
            readBuffer = ""
            If serial.BytesToRead > 0 Then serial.DiscardInBuffer()

            RaiseEvent StatusChanged("connected")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' "disconnected" is raised even when no port was open.
    ''' </summary>
    Public Sub Disconnect()
        Try
            If serial IsNot Nothing AndAlso serial.IsOpen Then
                serial.Close()
            End If
            RaiseEvent StatusChanged("disconnected")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a missing ";" so "FA" and "FA;" send the same bytes. It does nothing when not
    ''' connected. SyncLock is reentrant, so callers already holding readLock, such as GetFrequency,
    ''' can call it.
    ''' </summary>
    Public Sub SendCommand(cmd As String)
        Try
            If serial IsNot Nothing AndAlso serial.IsOpen Then
                If Not cmd.EndsWith(";") Then cmd &= ";"
                SyncLock readLock
                    serial.Write(cmd)
                End SyncLock
            End If
        Catch ex As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while sending.")
            Try
                serial.Close()
            Catch
            End Try
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try
    End Sub




    ''' <summary>
    ''' Sends "FA;" and reads messages until a valid FA reply or a 500 ms deadline. Each read can
    ''' itself wait up to 300 ms, so the total can run past 500 ms. Non-FA messages are taken from
    ''' the buffer and dropped. It returns 0 when not connected, on an error or on a timeout.
    ''' </summary>
    Public Function GetFrequency() As Long
        SyncLock readLock
            Try
                If serial Is Nothing OrElse Not serial.IsOpen Then Return 0
                SendCommand("FA;")

                Dim timeout = DateTime.Now.AddMilliseconds(500)
                Do While DateTime.Now < timeout
                    Dim reply = ReadNextMessage().Trim()

                    ' Any "error" result from ReadNextMessage ends the query at once.
                    If reply.StartsWith("error") Then Return 0

                    If reply.StartsWith("FA") AndAlso reply.EndsWith(";") Then
                        ' Removes the "FA" prefix and the trailing ";": "FA00014074000;" (length
                        ' 14) gives Substring(2, 11) = "00014074000", which parses to 14074000.
                        Dim freqStr = reply.Substring(2, reply.Length - 3)

                        Dim freq As Long
                        ' The digit check rejects signs and spaces that Long.TryParse would
                        ' otherwise accept.
                        If freqStr.All(AddressOf Char.IsDigit) AndAlso Long.TryParse(freqStr, freq) Then
                            Return freq
                        End If
                    End If
                Loop
            Catch
            End Try
            Return 0
        End SyncLock
    End Function

    ''' <summary>
    ''' Accepts only a 7-character reply of "AG0", three digits and ";" with a value of 0-255;
    ''' "AG0128;" returns 128. Other messages are dropped while it waits up to 700 ms. It returns -1
    ''' on any failure, so a real level of 0 is still distinct.
    ''' </summary>
    Public Function GetAFGain() As Integer
        SyncLock readLock
            Try
                If serial Is Nothing OrElse Not serial.IsOpen Then Return -1
                serial.Write("AG0;") ' Use direct write to avoid nested SyncLock

                Dim timeout = DateTime.Now.AddMilliseconds(700)
                Do While DateTime.Now < timeout
                    Dim response = ReadNextMessage().Trim()

                    If response.StartsWith("error") Then Return -1

                    Dim level As Integer
                    If response.StartsWith("AG0") AndAlso response.EndsWith(";") AndAlso response.Length = 7 AndAlso
                    Integer.TryParse(response.Substring(3, 3), level) AndAlso level >= 0 AndAlso level <= 255 Then
                        Return level
                    End If

                    ' Don't shortcut-return on unknown response; wait for proper one
                Loop
            Catch ex As System.IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading AF gain.")
            Catch ex As System.Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try
            Return -1
        End SyncLock
    End Function

    ''' <summary>
    ''' Same read pattern as GetAFGain, but with the "RG0" prefix: "RG0200;" returns 200, and -1
    ''' means no valid reply.
    ''' </summary>
    Public Function GetRFGain() As Integer
        SyncLock readLock
            Try
                If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

                serial.Write("RG0;") ' Direct write to avoid nested SyncLock

                Dim timeout = DateTime.Now.AddMilliseconds(700)
                Do While DateTime.Now < timeout
                    Dim response = ReadNextMessage().Trim()

                    If response.StartsWith("error") Then Return -1

                    Dim level As Integer
                    If response.StartsWith("RG0") AndAlso response.EndsWith(";") AndAlso response.Length = 7 AndAlso
                   Integer.TryParse(response.Substring(3, 3), level) AndAlso level >= 0 AndAlso level <= 255 Then
                        Return level
                    End If

                    ' Don't shortcut-return on unknown response; wait for proper one
                Loop
            Catch ex As System.IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading RF gain.")
            Catch ex As System.Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try
            Return -1
        End SyncLock
    End Function


    ''' <summary>
    ''' Same pattern with "SQ0", but the level must be 0-100. A reply such as "SQ0150;" is skipped
    ''' and waiting continues.
    ''' </summary>
    Public Function GetSquelch() As Integer
        SyncLock readLock
            Try
                If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

                serial.Write("SQ0;") ' Direct write to avoid nested SyncLock

                Dim timeout = DateTime.Now.AddMilliseconds(700)
                Do While DateTime.Now < timeout
                    Dim response = ReadNextMessage().Trim()

                    If response.StartsWith("error") Then Return -1

                    Dim level As Integer
                    If response.StartsWith("SQ0") AndAlso response.EndsWith(";") AndAlso response.Length = 7 AndAlso
                   Integer.TryParse(response.Substring(3, 3), level) AndAlso level >= 0 AndAlso level <= 100 Then
                        Return level
                    End If

                    ' Don't shortcut-return on unknown response; wait for proper one
                Loop
            Catch ex As System.IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading squelch.")
            Catch ex As System.Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try
            Return -1
        End SyncLock
    End Function


    ''' <summary>
    ''' Trims and upper-cases each response and returns on the first "XT1;" or "XT0;". Nothing, an
    ''' empty list or no match all give False, so False does not tell "off" apart from "no answer".
    ''' </summary>
    Public Function GetXIT() As Boolean
        Dim responses = ExecuteRawCATCommand("XT;", 1500)
        If responses Is Nothing OrElse responses.Count = 0 Then Return False

        For Each reply In responses
            Dim clean = reply.Trim().ToUpperInvariant()
            If clean = "XT1;" Then Return True
            If clean = "XT0;" Then Return False
        Next

        Return False
    End Function

    ''' <summary>
    ''' Sends the requested state, waits 150 ms, then queries it again. It returns True only when a
    ''' response equals the sent text, e.g. "XT1;" for enabled.
    ''' </summary>
    Public Function SetXIT(enabled As Boolean) As Boolean
        Dim expected = If(enabled, "XT1;", "XT0;")
        SendCommand(expected)

        Threading.Thread.Sleep(150) ' Wait briefly for radio to apply

        Dim responses = ExecuteRawCATCommand("XT;", 1500)
        If responses Is Nothing OrElse responses.Count = 0 Then Return False

        For Each reply In responses
            If reply.Trim().ToUpperInvariant() = expected Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Clamps the offset and pads it to four digits: 25 gives "RU0025;" and 12000 gives "RU9999;".
    ''' It returns True even when not connected, because SendCommand then does nothing.
    ''' </summary>
    Public Function SetClarifierOffsetUp(offsetHz As Integer) As Boolean
        offsetHz = Math.Max(0, Math.Min(9999, offsetHz)) ' Clamp between 0-9999
        SendCommand("RU" & offsetHz.ToString("0000") & ";")
        Return True
    End Function

    ''' <summary>
    ''' Same clamping with "RD"; a negative value becomes "RD0000;". It also returns True regardless
    ''' of the outcome.
    ''' </summary>
    Public Function SetClarifierOffsetDown(offsetHz As Integer) As Boolean
        offsetHz = Math.Max(0, Math.Min(9999, offsetHz)) ' Clamp between 0-9999
        SendCommand("RD" & offsetHz.ToString("0000") & ";")
        Return True
    End Function


    ''' <summary>
    ''' Reflects the port's own state, which turns False after the IO-error handlers close it.
    ''' </summary>
    Public ReadOnly Property IsConnected As Boolean
        Get
            Return serial IsNot Nothing AndAlso serial.IsOpen
        End Get
    End Property


    ''' <summary>
    ''' Clamps and pads to three digits: 300 gives "AG0255;" and 7 gives "AG0007;". True means the
    ''' write succeeded; no reply is read to confirm the radio applied it.
    ''' </summary>
    Public Function SetAFGain(value As Integer) As Boolean
        SyncLock readLock
            Try
                If serial Is Nothing OrElse Not serial.IsOpen Then Return False

                value = Math.Max(0, Math.Min(255, value)) ' Clamp between 0 and 255
                serial.Write("AG0" & value.ToString("000") & ";")
                Return True
            Catch ex As System.IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting AF gain.")
                Return False
            Catch ex As System.Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function


    ''' <summary>
    ''' Same as SetAFGain with "RG0": -5 gives "RG0000;".
    ''' </summary>
    Public Function SetRFGain(value As Integer) As Boolean
        SyncLock readLock
            Try
                If serial Is Nothing OrElse Not serial.IsOpen Then Return False

                value = Math.Max(0, Math.Min(255, value)) ' Clamp between 0 and 255
                serial.Write("RG0" & value.ToString("000") & ";")
                Return True
            Catch ex As System.IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting RF gain.")
                Return False
            Catch ex As System.Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function


    ''' <summary>
    ''' Clamped to 0-100 to match the range GetSquelch accepts, e.g. 150 gives "SQ0100;".
    ''' </summary>
    Public Function SetSquelch(value As Integer) As Boolean
        SyncLock readLock
            Try
                If serial Is Nothing OrElse Not serial.IsOpen Then Return False

                value = Math.Max(0, Math.Min(100, value)) ' Clamp between 0 and 100
                serial.Write("SQ0" & value.ToString("000") & ";")
                Return True
            Catch ex As System.IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting squelch.")
                Return False
            Catch ex As System.Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function


    ''' <summary>
    ''' Expects a 6-character reply of "RL0", two digits and ";", with a level of 1-15; "RL005;"
    ''' returns 5. "RL000;" is rejected and waiting continues until 700 ms.
    ''' </summary>
    Public Function GetNoiseReductionLevel() As Integer
        SyncLock readLock
            Try
                If serial Is Nothing OrElse Not serial.IsOpen Then Return -1
                serial.Write("RL0;") ' Direct write to avoid nested SyncLock

                Dim timeout = DateTime.Now.AddMilliseconds(700)
                Do While DateTime.Now < timeout
                    Dim response = ReadNextMessage().Trim()
                    If response.StartsWith("error") Then Return -1

                    Dim level As Integer
                    If response.StartsWith("RL0") AndAlso response.EndsWith(";") AndAlso response.Length = 6 AndAlso
                    Integer.TryParse(response.Substring(3, 2), level) AndAlso level >= 1 AndAlso level <= 15 Then
                        Return level
                    End If

                Loop
            Catch ex As System.IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading noise reduction level.")
            Catch ex As System.Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try
            Return -1
        End SyncLock
    End Function


    ''' <summary>
    ''' The lower bound is 1, not 0, matching GetNoiseReductionLevel: 0 gives "RL001;" and 20 gives
    ''' "RL015;".
    ''' </summary>
    Public Function SetNoiseReductionLevel(value As Integer) As Boolean
        SyncLock readLock
            Try
                If serial Is Nothing OrElse Not serial.IsOpen Then Return False

                value = Math.Max(1, Math.Min(15, value))
                serial.Write("RL0" & value.ToString("00") & ";")
                Return True
            Catch ex As System.IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting noise reduction level.")
                Return False
            Catch ex As System.Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function


    ''' <summary>
    ''' Expects an 8-character reply of "BP00", three digits and ";". Only 000 and 001 are returned,
    ''' as 0 and 1; other values are skipped until the 700 ms deadline, which then gives -1.
    ''' </summary>
    Public Function GetManualNotch() As Integer
        SyncLock readLock
            Try
                If serial Is Nothing OrElse Not serial.IsOpen Then Return -1
                serial.Write("BP00;") ' Direct write to avoid nested SyncLock

                Dim timeout = DateTime.Now.AddMilliseconds(700)
                Do While DateTime.Now < timeout
                    Dim response = ReadNextMessage().Trim()
                    If response.StartsWith("error") Then Return -1

                    Dim level As Integer
                    If response.StartsWith("BP00") AndAlso response.EndsWith(";") AndAlso response.Length = 8 AndAlso
                   Integer.TryParse(response.Substring(4, 3), level) Then
                        If level = 0 OrElse level = 1 Then
                            Return level
                        End If
                    End If

                    ' Don't shortcut-return on unknown response; wait for proper one
                Loop
            Catch ex As System.IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading manual notch.")
            Catch ex As System.Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try
            Return -1
        End SyncLock
    End Function


    ''' <summary>
    ''' Writes "BP00001;" or "BP00000;" and reports IO and other failures through StatusChanged.
    ''' </summary>
    Public Function SetManualNotch(enabled As Boolean) As Boolean
        SyncLock readLock
            Try
                If serial Is Nothing OrElse Not serial.IsOpen Then Return False

                Dim valueStr = If(enabled, "001", "000")
                serial.Write("BP00" & valueStr & ";")
                Return True
            Catch ex As System.IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting manual notch.")
                Return False
            Catch ex As System.Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function


    ''' <summary>
    ''' Nothing means not connected, no valid reply within 1000 ms, or a swallowed exception.
    ''' Replies of 8 or more characters are accepted, but only the three characters after "BP00" are
    ''' compared. An "error" result is not handled separately, so the loop runs until the deadline.
    ''' </summary>
    Public Function GetNotchEnabled() As Boolean?
        If serial Is Nothing OrElse Not serial.IsOpen Then Return Nothing

        SyncLock readLock
            Try
                serial.Write("BP00;")
                Dim timeout = DateTime.Now.AddMilliseconds(1000)

                While DateTime.Now < timeout
                    Dim reply = ReadNextMessage()

                    ' Timeouts from ReadNextMessage return "", so the loop keeps polling until its
                    ' own deadline.
                    If String.IsNullOrWhiteSpace(reply) Then Continue While
                    reply = reply.Trim()
                    If reply.StartsWith("BP00") AndAlso reply.EndsWith(";") AndAlso reply.Length >= 8 Then
                        Dim value = reply.Substring(4, 3)
                        If value = "000" Then Return False
                        If value = "001" Then Return True
                        ' If unexpected value, skip it and keep reading
                    End If
                End While
            Catch
            End Try
            Return Nothing
        End SyncLock
    End Function

    ''' <summary>
    ''' Sends the same text as SetManualNotch, but raises no StatusChanged; any exception just
    ''' returns False. The connection check runs before the lock is taken.
    ''' </summary>
    Public Function SetNotchEnabled(enabled As Boolean) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        SyncLock readLock
            Try
                Dim value = If(enabled, "001", "000")
                serial.Write("BP00" & value & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

End Class
