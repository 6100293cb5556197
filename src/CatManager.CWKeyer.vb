' Reads and writes a transceiver's CW keyer settings and repeater shift over the shared serial
' port, using short text commands that end in ";". Each getter takes readLock, discards pending
' input, clears readBuffer and sends a query. It then polls ReadNextMessage until a reply of the
' exact expected shape arrives or its deadline passes, and returns -1 (or Nothing for memory text)
' on failure. Setters validate the value and write the command under readLock, then release the
' lock, wait 300 ms and call the matching getter to confirm the radio took the value; SetCWPitch
' alone writes without reading back. IO and other exceptions are reported through StatusChanged
' and become the failure value.
Imports System.IO.Ports
Imports System.Threading

Partial Public Class CatManager

#Region "Transceiver Config"

    ''' <summary>
    ''' Returns the pitch in hertz, or -1 when the port is closed, an error occurs or no valid reply
    ''' arrives within one second. The two-digit code maps linearly: a reply of "KP45;" gives 300 +
    ''' 45 * 10 = 750, so the accepted codes 00 to 75 span 300 to 1050 Hz.
    ''' </summary>
    Public Function GetCWPitch() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1
        SyncLock readLock
            Try
                ' Dropping earlier input and readBuffer text keeps a stale reply to an earlier
                ' command from being taken as the answer to this query.
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("KP;")
                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1000)
                ' Empty reads and non-matching replies are skipped, so unrelated messages arriving
                ' in the window do not end the wait early.
                While DateTime.Now < timeout
                    Dim resp = ReadNextMessage()
                    If Not String.IsNullOrWhiteSpace(resp) Then
                        resp = resp.Trim().ToUpperInvariant()
                        ' Length 5 means exactly "KP", two digits and ";"; anything else is
                        ' ignored rather than parsed.
                        If resp.StartsWith("KP") AndAlso resp.EndsWith(";") AndAlso resp.Length = 5 Then
                            Dim code As Integer
                            If Integer.TryParse(resp.Substring(2, 2), code) Then
                                If code >= 0 AndAlso code <= 75 Then
                                    Return 300 + code * 10
                                End If
                            End If
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                ' The exception is reported rather than rethrown, so the caller only sees -1.
                RaiseEvent StatusChanged("error: Connection lost while reading CW Pitch.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try
            Return -1
        End SyncLock
    End Function

    ''' <summary>
    ''' Accepts only 300 to 1050 Hz in 10 Hz steps, the inverse of GetCWPitch: 750 gives code (750 -
    ''' 300) \ 10 = 45 and sends "KP45;", while 755 fails the Mod check and returns False. It does
    ''' not read the value back, so True only means the write did not throw; a failed write returns
    ''' False without raising StatusChanged.
    ''' </summary>
    Public Function SetCWPitch(value As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        If value < 300 OrElse value > 1050 OrElse (value - 300) Mod 10 <> 0 Then
            Return False
        End If
        Dim code As Integer = (value - 300) \ 10
        SyncLock readLock
            Try
                serial.Write("KP" & code.ToString("00") & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns the keyer mode digit 0 to 5, or -1 on a closed port, an error or a timeout after 1.2
    ''' seconds. A reply such as "EX0123;" passes the length-7 check, and the single character at
    ''' index 5 gives 3.
    ''' </summary>
    Public Function GetKeyerMode() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("EX012;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                While DateTime.Now < timeout
                    Dim resp As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(resp) Then
                        resp = resp.Trim().ToUpperInvariant()

                        If resp.StartsWith("EX012") AndAlso resp.EndsWith(";") AndAlso resp.Length = 7 Then
                            Dim value As Integer
                            If Integer.TryParse(resp.Substring(5, 1), value) Then
                                If value >= 0 AndAlso value <= 5 Then
                                    Return value
                                End If
                            End If
                        End If
                    End If
                End While
            End SyncLock
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading Keyer Mode.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' The lock covers only the write, so other users of the port are not held up during the 300 ms
    ''' pause that lets the radio apply the setting before it is queried. True only when the
    ''' read-back equals the requested mode, so a timeout in GetKeyerMode also yields False.
    ''' </summary>
    Public Function SetKeyerMode(mode As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        If mode < 0 OrElse mode > 5 Then Return False

        Try
            SyncLock readLock
                serial.Write("EX012" & mode.ToString() & ";")
            End SyncLock

            Thread.Sleep(300)

            Return GetKeyerMode() = mode
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting Keyer Mode.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Only the two exact replies "EX0130;" and "EX0131;" are accepted, giving 0 or 1; any other
    ''' text is skipped until the 1.2 second deadline, after which -1 is returned.
    ''' </summary>
    Public Function GetShortLongAssignment() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("EX013;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                While DateTime.Now < timeout
                    Dim resp As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(resp) Then
                        resp = resp.Trim().ToUpperInvariant()

                        If resp = "EX0130;" Then
                            Return 0
                        End If

                        If resp = "EX0131;" Then
                            Return 1
                        End If
                    End If
                End While
            End SyncLock
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading short-long assignment.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Sends "EX0130;" or "EX0131;" and confirms by reading the setting back after 300 ms; values
    ''' outside 0 and 1 are rejected before anything is written.
    ''' </summary>
    Public Function SetShortLongAssignment(value As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        If value < 0 OrElse value > 1 Then Return False

        Try
            SyncLock readLock
                serial.Write("EX013" & value.ToString() & ";")
            End SyncLock

            Thread.Sleep(300)

            Return GetShortLongAssignment() = value
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting short-long assignment.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' The weight is the two digits after "EX014": "EX01432;" has length 8 and yields 32. Parsed
    ''' values outside 25 to 45 are treated as no answer, and the loop keeps waiting.
    ''' </summary>
    Public Function GetCWWeight() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("EX014;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                While DateTime.Now < timeout
                    Dim resp As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(resp) Then
                        resp = resp.Trim().ToUpperInvariant()

                        If resp.StartsWith("EX014") AndAlso resp.EndsWith(";") AndAlso resp.Length = 8 Then
                            Dim value As Integer
                            If Integer.TryParse(resp.Substring(5, 2), value) Then
                                If value >= 25 AndAlso value <= 45 Then
                                    Return value
                                End If
                            End If
                        End If
                    End If
                End While
            End SyncLock
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading CW Weight.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' The range check keeps every value at two digits, matching the fixed-length reply that
    ''' GetCWWeight parses, so 30 is sent as "EX01430;" and then verified by read-back.
    ''' </summary>
    Public Function SetCWWeight(value As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        If value < 25 OrElse value > 45 Then Return False

        Try
            SyncLock readLock
                serial.Write("EX014" & value.ToString("00") & ";")
            End SyncLock

            Thread.Sleep(300)

            Return GetCWWeight() = value
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting CW Weight.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function

    Public Function GetCWKeyerMemoryType(memoryNumber As Integer) As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1
        If memoryNumber < 1 OrElse memoryNumber > 5 Then Return -1
        ' Memories 1 to 5 map to menu numbers 18 to 22, padded to three digits, so memory 1 uses
        ' "EX018" and memory 5 uses "EX022". The reply must be that prefix followed by 0 or 1 and
        ' ";".
        Dim commandCode As Integer = 17 + memoryNumber
        Dim commandPrefix As String = "EX" & commandCode.ToString("000")

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write(commandPrefix & ";")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                While DateTime.Now < timeout
                    Dim resp As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(resp) Then
                        resp = resp.Trim().ToUpperInvariant()

                        If resp = commandPrefix & "0;" Then
                            Return 0
                        End If

                        If resp = commandPrefix & "1;" Then
                            Return 1
                        End If
                    End If
                End While
            End SyncLock
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading CW Keyer Memory type.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Builds the same prefix as GetCWKeyerMemoryType, so memory 3 with value 1 sends "EX0201;",
    ''' and then verifies through that getter after 300 ms.
    ''' </summary>
    Public Function SetCWKeyerMemoryType(memoryNumber As Integer, value As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        If memoryNumber < 1 OrElse memoryNumber > 5 Then Return False
        If value < 0 OrElse value > 1 Then Return False
        Dim commandCode As Integer = 17 + memoryNumber
        Dim commandPrefix As String = "EX" & commandCode.ToString("000")

        Try
            SyncLock readLock
                serial.Write(commandPrefix & value.ToString() & ";")
            End SyncLock

            Thread.Sleep(300)

            Return GetCWKeyerMemoryType(memoryNumber) = value
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting CW Keyer Memory type.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' The interval is the three digits after "EX015" in a reply of length 9: "EX015120;" yields
    ''' 120. Parsed values above 690 are ignored as invalid.
    ''' </summary>
    Public Function GetBeaconInterval() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("EX015;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                While DateTime.Now < timeout
                    Dim resp As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(resp) Then
                        resp = resp.Trim().ToUpperInvariant()

                        If resp.StartsWith("EX015") AndAlso resp.EndsWith(";") AndAlso resp.Length = 9 Then
                            Dim value As Integer
                            If Integer.TryParse(resp.Substring(5, 3), value) Then
                                If value >= 0 AndAlso value <= 690 Then
                                    Return value
                                End If
                            End If
                        End If
                    End If
                End While
            End SyncLock
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading Beacon Interval.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    Public Function SetBeaconInterval(value As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        If value < 0 OrElse value > 690 Then Return False
        ' Up to 240 any whole value is allowed; above 240 only multiples of 30 are, so 270 passes
        ' and 250 returns False.
        If value > 240 AndAlso value Mod 30 <> 0 Then Return False

        Try
            SyncLock readLock
                ' Zero-padding to three digits matches the length-9 reply GetBeaconInterval
                ' expects, so 5 is sent as "EX015005;".
                serial.Write("EX015" & value.ToString("000") & ";")
            End SyncLock

            Thread.Sleep(300)

            Return GetBeaconInterval() = value
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting Beacon Interval.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Returns the stored text for memory 1 to 5, or Nothing on a closed port, a bad memory number,
    ''' an error or a timeout. An empty memory gives "" rather than Nothing.
    ''' </summary>
    Public Function GetCWKeyerMemoryText(memoryNumber As Integer) As String
        If serial Is Nothing OrElse Not serial.IsOpen Then Return Nothing
        If memoryNumber < 1 OrElse memoryNumber > 5 Then Return Nothing

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("KM" & memoryNumber.ToString() & ";")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                While DateTime.Now < timeout
                    Dim resp As String = ReadNextMessage()

                    ' Unlike the numeric getters, the reply is matched before any trimming or
                    ' upper-casing, so a reply with trailing whitespace after ";" is skipped.
                    If Not String.IsNullOrWhiteSpace(resp) AndAlso resp.StartsWith("KM" & memoryNumber.ToString()) AndAlso resp.EndsWith(";") Then
                        ' Substring(3, Length - 4) strips the three-character "KMn" prefix and the
                        ' final ";": "KM1CQ TEST;" yields "CQ TEST", and "KM1;" yields "".
                        Return resp.Substring(3, resp.Length - 4).Trim()
                    End If
                End While
            End SyncLock
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading CW Keyer Memory text.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Text is normalized before sending: Nothing becomes "", then it is trimmed and upper-cased,
    ''' so " cq test " is written as "CQ TEST". More than 50 characters is rejected, and so is any
    ''' ";", because that character ends a command and would cut the text short.
    ''' </summary>
    Public Function SetCWKeyerMemoryText(memoryNumber As Integer, text As String) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        If memoryNumber < 1 OrElse memoryNumber > 5 Then Return False
        If text Is Nothing Then text = ""
        text = text.Trim().ToUpperInvariant()
        If text.Length > 50 Then Return False
        If text.Contains(";") Then Return False

        Try
            SyncLock readLock
                serial.Write("KM" & memoryNumber.ToString() & text & ";")
            End SyncLock

            Thread.Sleep(300)

            ' Verification compares the read-back with the normalized text, ignoring case. Nothing
            ' from the getter, as on a timeout, counts as failure.
            Dim currentText As String = GetCWKeyerMemoryText(memoryNumber)
            If currentText Is Nothing Then Return False

            Return String.Equals(currentText.Trim(), text, StringComparison.OrdinalIgnoreCase)
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting CW Keyer Memory text.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' The query carries the "0" selector. The replies "OS00;", "OS01;" and "OS02;" map to 0, 1 and
    ''' 2, and any other reply is skipped until the 1.2 second deadline.
    ''' </summary>
    Public Function GetRepeaterShift() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("OS0;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                While DateTime.Now < timeout
                    Dim resp As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(resp) Then
                        resp = resp.Trim().ToUpperInvariant()

                        If resp = "OS00;" Then
                            Return 0
                        End If

                        If resp = "OS01;" Then
                            Return 1
                        End If

                        If resp = "OS02;" Then
                            Return 2
                        End If
                    End If
                End While
            End SyncLock
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading repeater shift.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    Public Function SetRepeaterShift(value As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        If value < 0 OrElse value > 2 Then Return False

        Try
            SyncLock readLock
                serial.Write("OS0" & value.ToString() & ";")
            End SyncLock

            Thread.Sleep(300)

            ' Up to five read-backs with 150 ms pauses follow the initial 300 ms wait. Each
            ' GetRepeaterShift call can itself wait 1.2 seconds, so a radio that never confirms
            ' holds the caller for about 300 + 5 * (1200 + 150) = 7050 ms before False is
            ' returned.
            For attempt As Integer = 1 To 5
                If GetRepeaterShift() = value Then Return True
                Thread.Sleep(150)
            Next
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting repeater shift.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function

#End Region

End Class
