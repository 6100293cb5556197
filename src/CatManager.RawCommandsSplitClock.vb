' Drives the radio over the shared serial port with semicolon-terminated CAT commands: renaming
' memory channels, raw diagnostics, free-form commands, split, VFO frequencies, and the radio's
' date and time. Every write in this file happens inside SyncLock readLock. Each reading method
' also discards pending input and clears readBuffer before writing, so an older reply cannot be
' taken as the answer. Setters write under the lock, release it, sleep so the radio can apply the
' change, then confirm by calling the matching getter. Failures come back as False, -1, Nothing or
' bracketed text, and exceptions are reported through StatusChanged.
Option Strict On

Imports System
Imports System.Collections.Generic
Imports System.IO.Ports
Imports System.Linq
Imports System.Text
Imports System.Threading

Partial Public Class CatManager

    ''' <summary>
    ''' Rewrites a stored channel's whole MT record with a new name. Every other field is rebuilt
    ''' from the values read back by GetMemoryChannelDetails, so only the name is meant to change.
    ''' It returns True only when a later read shows the same channel, frequency and mode and a
    ''' matching name.
    ''' </summary>
    Public Function RenameMemoryChannel(channel As Integer, newName As String) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        ' Channels outside 1..99 are refused before any serial traffic, which keeps the
        ' three-digit channel field below valid.
        If channel < 1 OrElse channel > 99 Then
            Return False
        End If

        Dim details As MemoryChannelDetails = GetMemoryChannelDetails(channel)

        ' A missing record or a frequency of zero or less is treated as an empty slot; it cannot
        ' be renamed because there are no settings to carry over.
        If details Is Nothing OrElse details.FrequencyHz <= 0 Then
            Return False
        End If

        Dim mode As String = details.ModeCode.Trim().ToUpperInvariant()

        ' The mode must be exactly one character from 1-9 or A-E, because the record reserves a
        ' single position for it and a longer value would shift every following field.
        If mode.Length <> 1 OrElse Not "123456789ABCDE".Contains(mode) Then
            Return False
        End If

        Dim preparedName As String = PrepareMemoryName(newName)
        Dim nameField12 As String = preparedName.PadRight(12, " "c)

        ' Sicherheitskürzung, falls irgendwo mehr als 12 Zeichen entstanden wären
        If nameField12.Length > 12 Then
            nameField12 = nameField12.Substring(0, 12)
        End If

        ' The clarifier offset is clamped to ±9999 so its magnitude fits four digits, and the sign
        ' is sent separately. For example, -150 becomes "-" and "0150", and 12000 becomes "+" and
        ' "9999".
        Dim clarifier As Integer = Math.Max(-9999, Math.Min(9999, details.ClarifierOffset))
        Dim clarifierSign As String = If(clarifier < 0, "-", "+")

        ' Tone mode and repeater shift each occupy one digit. Out-of-range stored values are
        ' written as the nearest limit, 0..4 and 0..2, so the fixed layout is not broken.
        Dim toneMode As Integer = Math.Max(0, Math.Min(4, details.ToneMode))
        Dim repeaterShift As Integer = Math.Max(0, Math.Min(2, details.RepeaterShift))

        Dim channelText As String = channel.ToString("000")
        ' Zero-pads to nine digits, so 7074000 becomes "007074000".
        Dim frequencyText As String = details.FrequencyHz.ToString("000000000")
        Dim clarifierText As String = Math.Abs(clarifier).ToString("0000")
        Dim rxClarifierText As String = If(details.RXClarifierEnabled, "1", "0")
        Dim txClarifierText As String = If(details.TXClarifierEnabled, "1", "0")

        ' TN870-MT-Format:
        ' Kanal 3 Ziffern
        ' Frequenz 9 Ziffern
        ' Klarifier-Vorzeichen 1 Zeichen
        ' Klarifier-Wert 4 Ziffern
        ' RX-Klarifier 1 Ziffer
        ' TX-Klarifier 1 Ziffer
        ' Mode 1 Zeichen / Hexziffer
        ' 0 1 Ziffer
        ' Tone-Mode 1 Ziffer
        ' 0 2 Ziffern
        ' Repeater-Shift 1 Ziffer
        Dim settingsText As String = channelText & frequencyText & clarifierSign & clarifierText &
                                     rxClarifierText & txClarifierText & mode &
                                     "0" & toneMode.ToString() & "00" & repeaterShift.ToString()

        ' The finished command is "MT", the 25-character settings record, a "0", the 12-character
        ' name and ";", 41 characters in all. For channel 5 on 14074000 Hz, mode 2, clarifier off
        ' and no tone or shift, it is "MT005014074000+0000002000000" followed by the padded name
        ' and ";".
        Dim setCommand As String = "MT" & settingsText & "0" & nameField12 & ";"

        Try
            ' Only the write is done under readLock. The result is checked afterwards through
            ' GetMemoryChannelDetails and GetMemoryChannelName rather than by reading an echo
            ' here.
            SyncLock readLock
                serial.Write(setCommand)
            End SyncLock

            ' The 700 ms pause gives the radio time to store the record before it is read back;
            ' reading earlier could still return the old name and yield False.
            Thread.Sleep(700)

            Dim updatedChannel As MemoryChannelDetails = GetMemoryChannelDetails(channel)

            If updatedChannel Is Nothing Then
                Return False
            End If

            ' The values read back are compared with those that were sent, so a write the radio
            ' silently ignored ends as False here.
            If updatedChannel.Channel <> channel Then
                Return False
            End If

            If updatedChannel.FrequencyHz <> details.FrequencyHz Then
                Return False
            End If

            If updatedChannel.ModeCode.ToUpperInvariant() <> mode Then
                Return False
            End If

            Dim updatedName As String = GetMemoryChannelName(channel)

            If updatedName Is Nothing Then
                Return False
            End If

            ' Both names are trimmed and compared without regard to case, so the 12-character
            ' space padding and letter case do not count as a mismatch.
            If Not String.Equals(updatedName.Trim(), preparedName.Trim(),
                        StringComparison.OrdinalIgnoreCase) Then
                Return False
            End If

            Return True
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while renaming memory channel.")
            Return False
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Sends one command and picks a single raw reply out of the incoming stream for diagnostics.
    ''' When the timeout passes without a match, it falls back to the first complete message, then
    ''' to an unterminated fragment tagged "&lt;unvollständig&gt;", then to "&lt;keine Antwort&gt;".
    ''' </summary>
    Private Function ReadRawCATResponse(command As String,
                                expectedPrefix As String,
                                Optional timeoutMilliseconds As Integer = 2000) As String

        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return "<CAT nicht verbunden>"
        End If

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                ' Clearing readBuffer as well as the port's input buffer keeps leftovers from
                ' earlier exchanges out of this exchange.
                readBuffer = ""

                ' A missing terminator is appended, so callers may pass "MC" or "MC;" alike.
                If Not command.EndsWith(";") Then
                    command &= ";"
                End If

                serial.Write(command)

                ' The deadline is counted from after the write, 2000 ms by default, and the port
                ' is polled every 10 ms until then.
                Dim endTime As DateTime = DateTime.Now.AddMilliseconds(timeoutMilliseconds)
                Dim collected As String = ""
                Dim firstMessage As String = ""

                ' Wichtig: nicht nur eine Antwort lesen – einzelne Antworten
                ' mit Semikolon-Trennung aus dem laufenden Strom lösen.
                Do While DateTime.Now < endTime
                    If serial.BytesToRead > 0 Then
                        collected &= serial.ReadExisting()

                        ' Each pass cuts one ';'-terminated message off the front of collected,
                        ' and text after the last ';' waits for the next read. For example,
                        ' "IF…;MR005…;MT0" with prefix "MR005" keeps the IF reply as firstMessage,
                        ' returns the MR reply and leaves "MT0" unread.
                        Do
                            Dim endIndex As Integer = collected.IndexOf(";"c)

                            If endIndex < 0 Then
                                Exit Do
                            End If

                            Dim message As String =
                            collected.Substring(0, endIndex + 1)

                            collected = collected.Substring(endIndex + 1)

                            If String.IsNullOrEmpty(firstMessage) Then
                                firstMessage = message
                            End If

                            ' Für MR/MT/MC/IF nur die passende Antwort akzeptieren.
                            If message.StartsWith(expectedPrefix,
                                          StringComparison.OrdinalIgnoreCase) Then
                                Return message
                            End If

                            ' A "?;" reply, or a message starting with "error", also ends the wait
                            ' at once, so a rejected command returns without waiting out the full
                            ' timeout.
                            If message = "?;" OrElse
                                   message.StartsWith("error",
                                 StringComparison.OrdinalIgnoreCase) Then
                                Return message
                            End If

                        Loop
                    End If

                    Thread.Sleep(10)
                Loop

                ' After the deadline, a complete message with the wrong prefix is still returned,
                ' so the caller can see what did arrive.
                If Not String.IsNullOrEmpty(firstMessage) Then
                    Return firstMessage
                End If

                If Not String.IsNullOrEmpty(collected) Then
                    Return collected & " <unvollständig>"
                End If
            End SyncLock

        Catch ex As IO.IOException
            RaiseEvent StatusChanged(
            "error: Connection lost during memory diagnosis.")
            Return "<Verbindung unterbrochen>"

        Catch ex As Exception
            RaiseEvent StatusChanged(
            "error: " & ex.Message)
            Return "<Fehler: " & ex.Message & ">"
        End Try

        ' Reached when the deadline passes with neither a complete message nor any fragment
        ' collected.
        Return "<keine Antwort>"
    End Function
    ''' <summary>
    ''' Makes invisible characters visible: spaces become "·", and CR and LF become tags. The length
    ''' comes from the unmodified text, so "FA014074000;" followed by CR shows as
    ''' "FA014074000;&lt;CR&gt;    [Länge: 13]".
    ''' </summary>
    Private Function FormatRawCATResponse(response As String) As String
        If response Is Nothing Then
            Return "<Nothing>"
        End If

        Dim visible As String = response

        visible = visible.Replace(" ", "·")
        visible = visible.Replace(ControlChars.Cr, "<CR>")
        visible = visible.Replace(ControlChars.Lf, "<LF>")

        Return visible & "    [Länge: " & response.Length.ToString() & "]"
    End Function

    ''' <summary>
    ''' Builds a text report for one channel. It selects the channel with SetMemoryChannel, waits
    ''' 300 ms, then queries MC, MR, MT and IF in that order. Each query goes through
    ''' ReadRawCATResponse with its own 2000 ms limit, so a silent radio can make this take more
    ''' than eight seconds.
    ''' </summary>
    Public Function DiagnoseMemoryChannel(channel As Integer) As String
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return "CAT ist nicht verbunden."
        End If

        If channel < 1 OrElse channel > 99 Then
            Return "Ungültiger Speicherplatz."
        End If

        Dim channelText As String = channel.ToString("000")
        Dim diagnosis As New StringBuilder()

        diagnosis.AppendLine("SPEICHERDIAGNOSE KANAL " & channel.ToString())
        diagnosis.AppendLine(New String("="c, 40))

        ' The report continues even when the selection is not confirmed, so the raw replies below
        ' can show what the radio did.
        Dim selectionConfirmed As Boolean = SetMemoryChannel(channel)

        diagnosis.AppendLine()
        diagnosis.AppendLine("MC" & channelText & " – Speicherplatz auswählen")

        If selectionConfirmed Then
            diagnosis.AppendLine("Speicherplatz wurde ausgewählt.")
        Else
            diagnosis.AppendLine("Speicherplatz konnte nicht bestätigt werden.")
        End If

        Thread.Sleep(300)

        Dim memoryControlState As String = ReadRawCATResponse("MC;", "MC")

        diagnosis.AppendLine()
        diagnosis.AppendLine("MC – aktuell eingestellter Speicherplatz")
        diagnosis.AppendLine(FormatRawCATResponse(memoryControlState))

        ' The expected prefix includes the channel digits, e.g. "MR005", so a reply for another
        ' channel is not accepted as a match. Such a reply can still come back as the fallback
        ' after the timeout.
        Dim rawMemoryResponse As String = ReadRawCATResponse("MR" & channelText & ";",
                                                     "MR" & channelText)

        diagnosis.AppendLine()
        diagnosis.AppendLine("MR – Speicherdatensatz")
        diagnosis.AppendLine(FormatRawCATResponse(rawMemoryResponse))

        Dim rawMemoryTagResponse As String = ReadRawCATResponse("MT" & channelText & ";",
                                                        "MT" & channelText)

        diagnosis.AppendLine()
        diagnosis.AppendLine("MT – Speicherdatensatz mit TAG")
        diagnosis.AppendLine(FormatRawCATResponse(rawMemoryTagResponse))

        Dim rawInformationResponse As String = ReadRawCATResponse("IF;", "IF")

        diagnosis.AppendLine()
        diagnosis.AppendLine("IF – Betriebszustand")
        diagnosis.AppendLine(FormatRawCATResponse(rawInformationResponse))

        Return diagnosis.ToString()
    End Function
    ''' <summary>
    ''' Sends any text as one CAT command and returns every message received, in arrival order.
    ''' Collection stops once the radio has been quiet for 250 ms after a reply, or when the timeout
    ''' ends. Bracketed status texts stand in for replies when the port is closed, the command is
    ''' empty or an error occurs.
    ''' </summary>
    Public Function ExecuteRawCATCommand(command As String,
                                     Optional timeoutMilliseconds As Integer = 1500) As List(Of String)

        Dim responses As New List(Of String)

        If serial Is Nothing OrElse Not serial.IsOpen Then
            responses.Add("<CAT nicht verbunden>")
            Return responses
        End If

        If String.IsNullOrWhiteSpace(command) Then
            responses.Add("<Befehl ist leer>")
            Return responses
        End If

        command = command.Trim()

        If Not command.EndsWith(";", StringComparison.Ordinal) Then
            command &= ";"
        End If

        ' Clamps the timeout to 300..10000 ms, so 50 becomes 300 and 20000 becomes 10000.
        timeoutMilliseconds = Math.Max(300, Math.Min(10000, timeoutMilliseconds))

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""

                serial.Write(command)

                Dim endTime As DateTime = DateTime.Now.AddMilliseconds(timeoutMilliseconds)
                Dim lastResponseTime As DateTime = DateTime.MinValue

                ' With no reply at all, the loop runs to the deadline. After the first reply, a
                ' 250 ms gap ends it early, so a multi-message answer is collected without always
                ' waiting the full timeout.
                Do While DateTime.Now < endTime
                    Dim message As String = ReadNextMessage()

                    If Not String.IsNullOrEmpty(message) Then
                        responses.Add(message)
                        lastResponseTime = DateTime.Now
                    Else
                        If responses.Count > 0 AndAlso
                   lastResponseTime <> DateTime.MinValue AndAlso
                   (DateTime.Now - lastResponseTime).TotalMilliseconds >= 250 Then

                            Exit Do
                        End If

                        Thread.Sleep(10)
                    End If
                Loop
            End SyncLock

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost in CAT laboratory.")
            ' The list is cleared on error, so partial replies are dropped and the caller receives
            ' only the bracketed status text.
            responses.Clear()
            responses.Add("<Verbindung unterbrochen>")

        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
            responses.Clear()
            responses.Add("<Fehler: " & ex.Message & ">")
        End Try

        Return responses
    End Function

    ''' <summary>
    ''' Writes the frequency with FA and confirms it with a single GetFrequency read after 300 ms.
    ''' Unlike VFO B, there is no retry loop.
    ''' </summary>
    Public Function SetVFOAFrequency(frequencyHz As Long) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        ' The range 100000..999999999 keeps the value within nine digits; for example, 7074000 is
        ' sent as "FA007074000;".
        If frequencyHz < 100000 OrElse frequencyHz > 999999999 Then
            Return False
        End If

        Dim command As String = "FA" & frequencyHz.ToString("000000000") & ";"

        Try
            SyncLock readLock
                serial.Write(command)
            End SyncLock

            Thread.Sleep(300)

            Return GetFrequency() = frequencyHz

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting VFO A frequency.")
            Return False

        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns 1 for "FT1;" and 0 for "FT0;". It returns -1 when the port is closed, no such reply
    ''' arrives within 1200 ms, or an exception occurs. Other messages read in the meantime are
    ''' skipped.
    ''' </summary>
    Public Function GetSplitState() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""

                serial.Write("FT;")

                Dim endTime As DateTime = DateTime.Now.AddMilliseconds(1200)

                Do While DateTime.Now < endTime
                    Dim response As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(response) Then
                        response = response.Trim().ToUpperInvariant()

                        If response = "FT0;" Then
                            Return 0
                        End If

                        If response = "FT1;" Then
                            Return 1
                        End If
                    End If
                Loop
            End SyncLock

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading split state.")

        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function
    Public Function SetSplit(enabled As Boolean) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        ' Split is switched with FT3 and FT2, but it is read back as FT1 or FT0, so the expected
        ' state is mapped separately below.
        Dim command As String = If(enabled, "FT3;", "FT2;")

        Try
            SyncLock readLock
                serial.Write(command)
            End SyncLock

            Thread.Sleep(300)

            Dim expected As Integer = If(enabled, 1, 0)

            ' Up to five reads, 150 ms apart, allow for a slow change. Since each GetSplitState
            ' can wait 1200 ms, a radio that never confirms costs about 300 + 5 × 1350 = 7050 ms
            ' before False.
            For attempt As Integer = 1 To 5
                If GetSplitState() = expected Then
                    Return True
                End If

                Thread.Sleep(150)
            Next

            Return False

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting split state.")

        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Reads the current state and requests the opposite one: 0 enables split, 1 disables it, and
    ''' -1 returns False without sending anything.
    ''' </summary>
    Public Function ToggleSplit() As Boolean
        Dim currentState As Integer = GetSplitState()

        If currentState < 0 Then
            Return False
        End If

        Return SetSplit(currentState = 0)
    End Function

    ''' <summary>
    ''' Accepts only a 12-character reply made of "FB", nine digits and ";", so "FB014074000;"
    ''' yields 14074000. It returns -1 on a closed port, after an exception, or when no such reply
    ''' arrives within 1200 ms.
    ''' </summary>
    Public Function GetVFOBFrequency() As Long
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""

                serial.Write("FB;")

                Dim endTime As DateTime = DateTime.Now.AddMilliseconds(1200)

                Do While DateTime.Now < endTime
                    Dim response As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(response) Then
                        response = response.Trim().ToUpperInvariant()

                        If response.StartsWith("FB",
                                       StringComparison.Ordinal) AndAlso
                   response.EndsWith(";",
                                     StringComparison.Ordinal) AndAlso
                   response.Length = 12 Then

                            Dim frequency As Long

                            ' If the nine characters do not parse as a number, the reply is
                            ' ignored and the loop keeps waiting for another.
                            If Long.TryParse(
                            response.Substring(2, 9),
                            frequency) Then

                                Return frequency
                            End If
                        End If
                    End If
                Loop
            End SyncLock

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading VFO B frequency.")

        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function
    Public Function SetVFOBFrequency(frequencyHz As Long) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        If frequencyHz < 100000 OrElse frequencyHz > 999999999 Then
            Return False
        End If

        Dim command As String =
        "FB" & frequencyHz.ToString("000000000") & ";"

        Try
            SyncLock readLock
                serial.Write(command)
            End SyncLock

            Thread.Sleep(300)

            ' Uses the same confirmation pattern as SetSplit: up to five reads 150 ms apart,
            ' requiring an exact frequency match.
            For attempt As Integer = 1 To 5
                If GetVFOBFrequency() = frequencyHz Then
                    Return True
                End If

                Thread.Sleep(150)
            Next

            Return False

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting VFO B frequency.")

        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function


    ''' <summary>
    ''' Requests DT0 and expects "DT0", eight digits and ";". The year, month and day are cut from
    ''' those eight digits at offsets 0, 4 and 6.
    ''' </summary>
    Public Function GetRadioDate() As Date?
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return Nothing
        End If

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""

                serial.Write("DT0;")

                Dim endTime As DateTime = DateTime.Now.AddMilliseconds(1200)

                Do While DateTime.Now < endTime
                    Dim response As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(response) Then
                        response = response.Trim().ToUpperInvariant()

                        If response.StartsWith("DT0") AndAlso
                   response.EndsWith(";") AndAlso
                   response.Length >= 12 Then

                            Dim dateText As String = response.Substring(3, 8)

                            Dim year As Integer
                            Dim month As Integer
                            Dim day As Integer

                            If Integer.TryParse(dateText.Substring(0, 4), year) AndAlso
                       Integer.TryParse(dateText.Substring(4, 2), month) AndAlso
                       Integer.TryParse(dateText.Substring(6, 2), day) Then

                                ' Digits that parse but form no real date, such as month 13, make
                                ' the Date constructor throw. This inner Catch then returns
                                ' Nothing at once instead of waiting for another reply.
                                Try
                                    Return New Date(year, month, day)
                                Catch
                                    Return Nothing
                                End Try
                            End If
                        End If
                    End If
                Loop
            End SyncLock

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading radio date.")

        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' The invariant culture makes the eight digits Gregorian year, month and day whatever the
    ''' machine's settings. Verification compares only the date part.
    ''' </summary>
    Public Function SetRadioDate(newDate As Date) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        Dim command As String =
        "DT0" & newDate.ToString("yyyyMMdd",
                                 System.Globalization.
                                 CultureInfo.InvariantCulture) & ";"

        Try
            SyncLock readLock
                serial.Write(command)
            End SyncLock

            Thread.Sleep(300)

            For attempt As Integer = 1 To 5
                Dim currentDate As Date? = GetRadioDate()

                If currentDate.HasValue Then
                    If currentDate.Value.Date = newDate.Date Then
                        Return True
                    End If
                End If

                Thread.Sleep(150)
            Next

            Return False

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting radio date.")

        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function


    ''' <summary>
    ''' Requests DT1 and reads the six digits after the prefix as hours, minutes and seconds, so
    ''' "DT1142530;" gives 14:25:30. Values outside 0..23 or 0..59 are skipped rather than returned.
    ''' </summary>
    Public Function GetRadioTime() As TimeSpan?
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return Nothing
        End If

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""

                serial.Write("DT1;")

                Dim endTime As DateTime = DateTime.Now.AddMilliseconds(1200)

                Do While DateTime.Now < endTime
                    Dim response As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(response) Then
                        response = response.Trim().ToUpperInvariant()

                        If response.StartsWith("DT1") AndAlso
                   response.EndsWith(";") AndAlso
                   response.Length >= 10 Then

                            Dim timeText As String = response.Substring(3, 6)

                            Dim hours As Integer
                            Dim minutes As Integer
                            Dim seconds As Integer

                            If Integer.TryParse(timeText.Substring(0, 2), hours) AndAlso
                       Integer.TryParse(timeText.Substring(2, 2), minutes) AndAlso
                       Integer.TryParse(timeText.Substring(4, 2), seconds) AndAlso
                       hours >= 0 AndAlso hours <= 23 AndAlso
                       minutes >= 0 AndAlso minutes <= 59 AndAlso
                       seconds >= 0 AndAlso seconds <= 59 Then

                                Return New TimeSpan(hours, minutes, seconds)
                            End If
                        End If
                    End If
                Loop
            End SyncLock

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading radio time.")

        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Only the Hours, Minutes and Seconds parts are sent, so fractions of a second are dropped.
    ''' The range check rejects negative spans and spans of a full day or more, whose Hours part
    ''' would wrap past 23.
    ''' </summary>
    Public Function SetRadioTime(newTime As TimeSpan) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        If newTime.TotalHours < 0 OrElse newTime.TotalHours >= 24 Then
            Return False
        End If

        Dim command As String =
        "DT1" & newTime.Hours.ToString("00") &
        newTime.Minutes.ToString("00") &
        newTime.Seconds.ToString("00") & ";"

        Try
            SyncLock readLock
                serial.Write(command)
            End SyncLock

            Thread.Sleep(300)

            For attempt As Integer = 1 To 5
                Dim currentTime As TimeSpan? = GetRadioTime()

                If currentTime.HasValue Then
                    ' A difference of up to 3 seconds still counts as success, since the radio
                    ' clock keeps running through the 300 ms wait and the read-back. For example,
                    ' setting 12:00:00 and reading 12:00:01 passes.
                    If Math.Abs((currentTime.Value - newTime).TotalSeconds) <= 3 Then
                        Return True
                    End If
                End If

                Thread.Sleep(150)
            Next

            Return False

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting radio time.")

        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function

End Class
