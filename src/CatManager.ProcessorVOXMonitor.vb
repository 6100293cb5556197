' Reads and writes transceiver settings over a serial CAT link: speech processor switch and level,
' VOX switch, gain, delay and anti-VOX gain, beep level, and monitor switch and level. Each getter
' writes a query and then polls for a matching reply for up to one second. It returns -1 or
' Nothing on an error reply, on timeout or on an exception, and most getters skip replies that do
' not match. Numeric setters clamp and zero-pad their value, and each setter writes one command
' without waiting for an acknowledgement. Every method first needs an open serial port and holds
' readLock around its exchange, so one query's reply is not taken by another thread's request.
' Most methods report exceptions through StatusChanged with an "error:" prefix, while the beep and
' monitor-level methods swallow them and parse raw port bytes instead of using ReadNextMessage.
Partial Public Class CatManager

#Region "FT2 speech processor"
    ' PROTOCOL NOTES:
    ' "PR0x;" toggles speech processor enable/disable (x = 0/1, where 1 = on)
    ' "PL###;" sets speech processor level (### = level between 1 and 100, zero-padded, e.g. "PL055;" = 55%)
    ' PLUS "error;" message on out of bound values

    Public Function SetSpeechProcessorEnabled(ByVal enabled As Boolean) As Boolean
        ' With no open port, nothing is sent and no StatusChanged event is raised.
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return False

        ' readLock keeps this write from landing in the middle of another thread's
        ' request/response exchange.
        SyncLock readLock
            Try
                Dim onOffValue = If(enabled, "1", "0")
                ' For example, True sends "PR01;". No reply is read, so True means the command was
                ' written, not that the radio accepted it.
                serial.Write($"PR0{onOffValue};")

                Return True
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting speech processor.")
                Return False
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns 1 to 100, or -1 if the port is closed, the radio answers "error", no valid reply
    ''' arrives within one second, or an exception occurs.
    ''' </summary>
    Public Function GetSpeechProcessorLevel() As Integer
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return -1

        SyncLock readLock
            Try
                serial.Write("PL;")
                ' The deadline uses wall-clock time, and replies that don't match are skipped
                ' until it passes.
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                While DateTime.Now < timeout
                    ' Each pass takes one message from ReadNextMessage. Blank results are ignored
                    ' and the loop retries at once, with no sleep between passes.
                    Dim response = ReadNextMessage()
                    If Not String.IsNullOrWhiteSpace(response) Then
                        response = response.Trim()

                        If (response.StartsWith("error")) Then
                            Return -1
                        ElseIf response.StartsWith("PL") AndAlso response.EndsWith(";") AndAlso response.Length = 6 Then
                            Dim levelStr = response.Substring(2, 3)
                            Dim level As Integer
                            ' A parsed level outside 1..100 is not returned, and polling continues
                            ' until the deadline.
                            If Int32.TryParse(levelStr, level) AndAlso level >= 1 AndAlso level <= 100 Then
                                Return level
                            End If
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                ' After either catch, execution falls through to the final Return -1.
                RaiseEvent StatusChanged("error: Connection lost while reading speech processor level.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try

            Return -1
        End SyncLock
    End Function

    Public Function SetSpeechProcessorLevel(ByVal value As Integer) As Boolean
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return False

        SyncLock readLock
            Try
                ' Out-of-range input is pulled to the nearest bound: 0 sends "PL001;", 250 sends
                ' "PL100;" and 55 sends "PL055;".
                Dim clampedValue = Math.Max(1, Math.Min(100, value))
                Dim paddedValue = clampedValue.ToString("000")
                serial.Write($"PL{paddedValue};")

                Return True
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting speech processor level.")
                Return False
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

#End Region

#Region "FT2 VOX"

    ' PROTOCOL NOTES:
    ' - VX1; = Enable VOX, turns MOX ON with voice detection (VOX GAIN can be used for control)
    ' - VX0; = Disable VOX, turns MOX OFF with end of voice
    ' - VX; = Get state of VOX, returns with VX1; or VX0;
    ' - EX143### = VOX gain, range is 0 - 100ish. ### is padded with 0's.
    ' - EX144#### = VOX delay, range is 30 - 3000ish. #### is padded with 0's.
    ' - EX145### = Anti-VOX gain, range is 0 - 100ish. ### is padded with 0's.

    Public Function GetVOXEnabled() As Boolean?
        ' The nullable result lets callers tell off (False) from unknown (Nothing).
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return Nothing

        SyncLock readLock
            Try
                serial.Write("VX;")
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                While DateTime.Now < timeout
                    Dim response = ReadNextMessage()
                    If Not String.IsNullOrWhiteSpace(response) Then
                        response = response.Trim()

                        If (response.StartsWith("error")) Then
                            Return Nothing
                        ElseIf response.StartsWith("VX") AndAlso response.EndsWith(";") AndAlso response.Length = 4 Then
                            Select Case response.Substring(2, 1)
                                Case "0"
                                    Return False
                                Case "1"
                                    Return True
                            End Select
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading VOX.")
                ' The catches here return directly, giving the same Nothing as the timeout path.
                Return Nothing
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return Nothing
            End Try

            Return Nothing
        End SyncLock
    End Function

    Public Function SetVOXEnabled(ByVal enabled As Boolean) As Boolean
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return False

        SyncLock readLock
            Try
                Dim onOffValue = If(enabled, "1", "0")
                ' Sends "VX1;" or "VX0;". The new state is not read back, so GetVOXEnabled is the
                ' way to confirm it.
                serial.Write($"VX{onOffValue};")

                Return True
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting VOX.")
                Return False
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

    Public Function GetVOXGain() As Integer
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return -1

        SyncLock readLock
            Try
                ' The reply is expected as "EX143", three digits and ";", nine characters in all.
                ' For example, "EX143050;" yields 50.
                serial.Write("EX143;")
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                While DateTime.Now < timeout
                    Dim response = ReadNextMessage()
                    If Not String.IsNullOrWhiteSpace(response) Then
                        response = response.Trim()

                        If (response.StartsWith("error")) Then
                            Return -1
                        ElseIf response.StartsWith("EX143") AndAlso response.EndsWith(";") AndAlso response.Length = 9 Then
                            Dim gainStr = response.Substring(5, 3)
                            Dim gain As Integer
                            ' Gains outside 0..100 are skipped, not returned.
                            If Int32.TryParse(gainStr, gain) AndAlso gain >= 0 AndAlso gain <= 100 Then
                                Return gain
                            End If
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading VOX gain.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try

            Return -1
        End SyncLock
    End Function

    Public Function SetVOXGain(ByVal value As Integer) As Boolean
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return False

        SyncLock readLock
            Try
                ' For example, -5 sends "EX143000;" and 120 sends "EX143100;".
                Dim clampedValue = Math.Max(0, Math.Min(100, value))
                Dim paddedValue = clampedValue.ToString("000")
                serial.Write($"EX143{paddedValue};")

                Return True
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting VOX gain.")
                Return False
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

    Public Function GetVOXDelay() As Integer
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return -1

        SyncLock readLock
            Try
                serial.Write("EX144;")
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                While DateTime.Now < timeout
                    Dim response = ReadNextMessage()
                    If Not String.IsNullOrWhiteSpace(response) Then
                        response = response.Trim()

                        If (response.StartsWith("error")) Then
                            Return -1
                        ElseIf response.StartsWith("EX144") AndAlso response.EndsWith(";") Then
                            Dim delayStr = response.Substring(5, response.Length - 6)
                            Dim delay As Integer
                            ' A parsed delay below 30 or above 3000 is skipped, and polling
                            ' continues.
                            If Int32.TryParse(delayStr, delay) AndAlso delay >= 30 AndAlso delay <= 3000 Then
                                Return delay
                            End If
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading VOX delay.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try

            Return -1
        End SyncLock
    End Function

    Public Function SetVOXDelay(ByVal value As Integer) As Boolean
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return False

        SyncLock readLock
            Try
                Dim clampedValue = Math.Max(30, Math.Min(3000, value))
                ' Four-digit padding: 30 sends "EX1440030;" and 3000 sends "EX1443000;". Input
                ' above 3000 is clamped first.
                Dim paddedValue = clampedValue.ToString("0000")
                serial.Write($"EX144{paddedValue};")

                Return True
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting VOX delay.")
                Return False
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

    Public Function GetAntiVOXGain() As Integer
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return -1

        SyncLock readLock
            Try
                serial.Write("EX145;")
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                While DateTime.Now < timeout
                    Dim response = ReadNextMessage()
                    If Not String.IsNullOrWhiteSpace(response) Then
                        response = response.Trim()

                        If (response.StartsWith("error")) Then
                            Return -1
                        ElseIf response.StartsWith("EX145") AndAlso response.EndsWith(";") AndAlso response.Length = 9 Then
                            ' The three digits follow "EX145", so "EX145020;" yields 20.
                            Dim gainStr = response.Substring(5, 3)
                            Dim gain As Integer
                            If Int32.TryParse(gainStr, gain) AndAlso gain >= 0 AndAlso gain <= 100 Then
                                Return gain
                            End If
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading Anti-VOX gain.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try

            Return -1
        End SyncLock
    End Function

    Public Function SetAntiVOXGain(ByVal value As Integer) As Boolean
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return False

        SyncLock readLock
            Try
                ' Uses the same 0..100 clamp and three-digit padding as SetVOXGain.
                Dim clampedValue = Math.Max(0, Math.Min(100, value))
                Dim paddedValue = clampedValue.ToString("000")
                serial.Write($"EX145{paddedValue};")

                Return True
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting Anti-VOX gain.")
                Return False
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

#End Region

#Region "FT2 Beep"

    Public Function GetBeepLevel() As Integer
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return -1

        SyncLock readLock
            Try
                ' Pending input is cleared before the query, so leftover bytes from earlier
                ' exchanges are not parsed as this answer.
                serial.DiscardInBuffer()
                serial.Write("EX026;")

                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                Dim responseBuffer As String = ""

                While DateTime.Now < timeout
                    If serial.BytesToRead > 0 OrElse responseBuffer.Contains(";") Then
                        ' Bytes are appended across polls, so a reply split over several reads is
                        ' still reassembled before the ";" search. A complete message still in the
                        ' buffer is searched without waiting for new bytes.
                        If serial.BytesToRead > 0 Then responseBuffer &= serial.ReadExisting()

                        ' Each pass handles at most one message: the text up to and including the
                        ' first ";".
                        Dim idx = responseBuffer.IndexOf(";"c)
                        If idx >= 0 Then
                            Dim response = responseBuffer.Substring(0, idx + 1)

                            Dim beepLevel As Integer
                            ' The prefix match ignores case, and the level is the three characters
                            ' after "EX026". For example, "EX026045;" gives 45. A shorter message
                            ' makes Substring throw, which the bare Catch turns into -1.
                            If response.StartsWith("EX026", StringComparison.OrdinalIgnoreCase) AndAlso Int32.TryParse(response.Substring(5, 3), beepLevel) Then
                                ' Out-of-range values are clamped rather than rejected, so
                                ' "EX026150;" returns 100.
                                Return Math.Max(0, Math.Min(100, beepLevel))
                            Else
                                ' A non-matching message is dropped and the rest kept, so the next
                                ' message in the buffer is checked on the following pass.
                                responseBuffer = responseBuffer.Substring(idx + 1)
                            End If
                        End If
                    End If

                    ' The short sleep keeps the loop from spinning while it waits for bytes.
                    Threading.Thread.Sleep(10)
                End While
            Catch
                ' Any exception returns -1 without raising StatusChanged.
                Return -1
            End Try

            Return -1
        End SyncLock
    End Function

    Public Function SetBeepLevel(ByVal value As Integer) As Boolean
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return False

        ' The value is clamped before the Try, so 120 sends "EX026100;".
        value = Math.Max(0, Math.Min(100, value))

        Try
            Dim command As String = "EX026" & value.ToString("000") & ";"
            ' Here the lock covers only the write, after the command string is built.
            SyncLock readLock
                serial.Write(command)
            End SyncLock
            Return True
        Catch
            ' A failed write returns False silently, with no StatusChanged event.
            Return False
        End Try
    End Function

#End Region

#Region "FT2 MONITOR"

    Public Function GetMonitorLevel() As Integer
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return -1

        SyncLock readLock
            Try
                ' The level is queried with "ML1;", while the on/off switch read by GetMonitor
                ' uses "ML0;".
                serial.Write("ML1;")

                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                Dim response As String = ""
                While DateTime.Now < timeout
                    ' Each pass appends the bytes read in that pass, so a reply split over reads
                    ' is reassembled, and "ML1" may appear anywhere in them.
                    response &= serial.ReadExisting()
                    If response.Contains("ML1") Then
                        ' The first "ML1" found is used once six characters from its start are
                        ' present. For example, "ML1045;" gives "045", which parses to 45.
                        Dim index As Integer = response.IndexOf("ML1")
                        If index >= 0 AndAlso response.Length >= index + 6 Then
                            Dim levelStr As String = response.Substring(index + 3, 3)
                            Dim level As Integer
                            If Integer.TryParse(levelStr, level) Then
                                ' The parsed number is returned without a range check.
                                Return level
                            End If
                        End If
                    End If
                    Threading.Thread.Sleep(10)
                End While
            Catch
                ' Timeout or read error
            End Try

            ' This is reached on timeout or after any exception, which the empty Catch swallows.
            Return -1
        End SyncLock
    End Function

    Public Function SetMonitorLevel(ByVal value As Integer) As Boolean
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return False

        value = Math.Max(0, Math.Min(100, value))

        SyncLock readLock
            Try
                ' The "000" format pads to three digits, so 7 sends "ML1007;".
                serial.Write($"ML1{value:000};")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns 0 or 1 for the monitor switch, or -1 on an error reply, a timeout, an exception or
    ''' any other value.
    ''' </summary>
    Public Function GetMonitor() As Integer
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return -1

        SyncLock readLock
            Try
                serial.Write("ML0;")
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                While DateTime.Now < timeout
                    Dim response = ReadNextMessage()
                    If Not String.IsNullOrWhiteSpace(response) Then
                        response = response.Trim()

                        If (response.StartsWith("error")) Then
                            Return -1
                        ElseIf response.StartsWith("ML0") AndAlso response.EndsWith(";") AndAlso response.Length = 7 Then
                            Dim levelStr = response.Substring(3, 3)
                            Dim level As Integer
                            If Int32.TryParse(levelStr, level) Then
                                If level = 0 OrElse level = 1 Then
                                    Return level
                                End If
                            End If
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading monitor.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try

            Return -1
        End SyncLock
    End Function

    Public Function SetMonitor(ByVal enabled As Boolean) As Boolean
        If (serial Is Nothing OrElse Not serial.IsOpen) Then Return False

        SyncLock readLock
            Try
                ' The switch uses the same three-digit field as the level, so on sends "ML0001;"
                ' and off sends "ML0000;".
                Dim value = If(enabled, "001", "000")
                serial.Write($"ML0{value};")

                Return True
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting monitor.")
                Return False
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

#End Region

End Class
