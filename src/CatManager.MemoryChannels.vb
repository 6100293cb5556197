' Queries and drives the radio's memory channels over the serial CAT link: it reads the current
' mode, tone and VFO settings, walks the channel list, and writes and verifies memory contents and
' names. Each direct exchange writes a semicolon-terminated command and then polls replies for up
' to a fixed timeout, holding readLock so other readers cannot consume the reply. Channel scans
' step with MemoryChannelUp or MemoryChannelDown and read back GetMemoryChannel after a short
' sleep, stopping when the start channel comes round again. Writes are confirmed by reading the
' stored channel back rather than trusting the write.
Imports System.IO.Ports
Imports System.Text
Imports System.Threading

Partial Public Class CatManager

#Region "Ft-891 Specifiy"

    ''' <summary>
    ''' Maps the single mode character from a status or memory reply to a display name. Input is
    ''' upper-cased first, so "a" and "A" both give "Data FM". The accepted set 1–9 and A–E matches
    ''' the one StoreMemoryChannel validates against; anything else gives "Unbekannt".
    ''' </summary>
    Private Function GetMemoryModeName(modeCode As String) As String
        Select Case modeCode.ToUpperInvariant()
            Case "1"
                Return "LSB"
            Case "2"
                Return "USB"
            Case "3"
                Return "CW"
            Case "4"
                Return "FM"
            Case "5"
                Return "AM"
            Case "6"
                Return "RTTY LSB"
            Case "7"
                Return "CW Reverse"
            Case "8"
                Return "Data LSB"
            Case "9"
                Return "RTTY USB"
            Case "A"
                Return "Data FM"
            Case "B"
                Return "FM Narrow"
            Case "C"
                Return "Data USB"
            Case "D"
                Return "AM Narrow"
            Case "E"
                Return "C4FM"
            Case Else
                Return "Unbekannt"
        End Select
    End Function

    ''' <summary>
    ''' Names the tone mode value parsed by GetVFOSettingsForMemory, which only accepts 0–4, so the
    ''' Else branch is reached only by callers passing other values.
    ''' </summary>
    Public Function GetToneModeName(toneMode As Integer) As String
        Select Case toneMode
            Case 0
                Return "Aus"
            Case 1
                Return "CTCSS Senden und Empfangen"
            Case 2
                Return "CTCSS nur senden"
            Case 3
                Return "DCS Senden und Empfangen"
            Case 4
                Return "DCS nur senden"
            Case Else
                Return "Unbekannt"
        End Select
    End Function

    ''' <summary>
    ''' Names the repeater shift value 0–2, the same range GetVFOSettingsForMemory accepts and
    ''' StoreMemoryChannel clamps to.
    ''' </summary>
    Public Function GetRepeaterShiftName(repeaterShift As Integer) As String
        Select Case repeaterShift
            Case 0
                Return "Simplex"
            Case 1
                Return "Plus-Ablage"
            Case 2
                Return "Minus-Ablage"
            Case Else
                Return "Unbekannt"
        End Select
    End Function

    ''' <summary>
    ''' Returns the CTCSS tone index 0–49 as a position into the GetCTCSSToneFrequency table, or -1
    ''' when the port is closed, an error reply arrives, an exception occurs or no valid reply comes
    ''' within one second.
    ''' </summary>
    Public Function GetCTCSSToneNumber() As Integer

        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        SyncLock readLock
            Try
                ' The reply must be exactly eight characters in the form CN00nnn; for example
                ' "CN00012;" yields 12, which GetCTCSSToneFrequency turns into 100.0 Hz. Replies
                ' that do not match are skipped and polling continues until the timeout.
                serial.Write("CN00;")
                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1000)

                While DateTime.Now < timeout
                    Dim nextStatus As String = ReadNextMessage()
                    If Not String.IsNullOrWhiteSpace(nextStatus) Then
                        nextStatus = nextStatus.Trim()
                        If nextStatus.StartsWith("error") Then
                            Return -1
                        End If
                        Dim toneNumber As Integer
                        If nextStatus.StartsWith("CN00") AndAlso nextStatus.EndsWith(";") AndAlso nextStatus.Length = 8 AndAlso
                           Integer.TryParse(nextStatus.Substring(4, 3), toneNumber) AndAlso toneNumber >= 0 AndAlso toneNumber <= 49 Then
                            Return toneNumber
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                ' Exceptions are reported through StatusChanged instead of being thrown, so
                ' callers only ever see -1.
                RaiseEvent StatusChanged("error: Connection lost while reading CTCSS tone.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try
        End SyncLock

        Return -1
    End Function

    ''' <summary>
    ''' Converts a tone index from GetCTCSSToneNumber into hertz using a 50-entry table, indices
    ''' 0–49.
    ''' </summary>
    Public Function GetCTCSSToneFrequency(toneNumber As Integer) As Double
        Dim frequencies() As Double = {
            67.0, 69.3, 71.9, 74.4, 77.0, 79.7, 82.5, 85.4, 88.5, 91.5,
            94.8, 97.4, 100.0, 103.5, 107.2, 110.9, 114.8, 118.8, 123.0, 127.3,
            131.8, 136.5, 141.3, 146.2, 151.4, 156.7, 159.8, 162.2, 165.5, 167.9,
            171.3, 173.8, 177.3, 179.9, 183.5, 186.2, 189.9, 192.8, 196.6, 199.5,
            203.5, 206.5, 210.7, 218.1, 225.7, 229.1, 233.6, 241.8, 250.3, 254.1
        }

        ' Out-of-range indices, including the -1 failure value from GetCTCSSToneNumber, return
        ' -1.0 rather than throwing.
        If toneNumber < 0 OrElse toneNumber >= frequencies.Length Then
            Return -1.0
        End If

        Return frequencies(toneNumber)
    End Function

    ''' <summary>
    ''' Suggests the channel after the highest one reached by stepping upward through the channels
    ''' from the current one. Returns -1 on any failed step or read, and 0 when the highest channel
    ''' is already 117 so nothing higher is left.
    ''' </summary>
    Public Function FindNextFreeMemoryChannel() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If
        Dim startChannel As Integer
        Dim currentChannel As Integer
        Dim maxUsedChannel As Integer

        startChannel = GetMemoryChannel()
        If startChannel < 1 OrElse startChannel > 117 Then
            Return -1
        End If

        currentChannel = startChannel
        maxUsedChannel = startChannel

        ' Each step changes the radio's selected channel, and the loop stops on wrap-around, so
        ' the radio normally ends back on the start channel. Example: used channels 1, 2 and 5
        ' with channel 2 selected give 5, 1, 2; the highest value is 5 and the result is 6.
        For i As Integer = 1 To 117
            If Not MemoryChannelUp() Then
                Return -1
            End If
            Thread.Sleep(150) ' Wartezeit erhöht

            currentChannel = GetMemoryChannel()
            If currentChannel < 1 OrElse currentChannel > 117 Then
                Return -1
            End If
            If currentChannel > maxUsedChannel Then
                maxUsedChannel = currentChannel
            End If

            If currentChannel = startChannel Then
                Exit For
            End If
        Next

        ' Gaps below the highest channel are not considered; AnalyzeMemoryChannels reports those
        ' separately.
        Dim nextChannel As Integer = maxUsedChannel + 1

        If nextChannel > 117 Then
            Return 0
        Else
            Return nextChannel
        End If
    End Function

    ''' <summary>
    ''' Returns the single digit at index 22 of the IF reply, 0–6, or -1. This method does not use
    ''' ReadNextMessage; it reads raw input itself.
    ''' </summary>
    Public Function GetVFOMemoryMode() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        SyncLock readLock
            Try
                ' Stale input is discarded before sending so an older IF reply cannot be taken as
                ' the answer to this one.
                serial.DiscardInBuffer()
                serial.Write("IF;")
                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1000)
                ' Wichtig: Puffer nicht leeren, sondern ansammeln
                Dim responseBuffer As String = ""

                ' ReadExisting can return a reply in fragments, so data is appended to the buffer
                ' and parsing is retried until an "IF" start and a following ";" are both present.
                While DateTime.Now < timeout
                    Dim newData As String = serial.ReadExisting()
                    If Not String.IsNullOrEmpty(newData) Then
                        responseBuffer &= newData
                        ' Nach dem Start des IF-Befehls suchen
                        Dim ifStartIndex As Integer = responseBuffer.IndexOf("IF", StringComparison.Ordinal)

                        If ifStartIndex >= 0 Then
                            Dim ifEndIndex As Integer = responseBuffer.IndexOf(";"c, ifStartIndex)
                            If ifEndIndex > ifStartIndex Then
                                Dim statusMessage As String = responseBuffer.Substring(ifStartIndex, ifEndIndex - ifStartIndex + 1)

                                Dim vfoMemoryMode As Integer
                                ' Die vfoMemoryMode sollte 0 sein, wenn VFO aktiv ist
                                If statusMessage.Length >= 28 AndAlso Integer.TryParse(statusMessage.Substring(22, 1), vfoMemoryMode) AndAlso
                                   vfoMemoryMode >= 0 AndAlso vfoMemoryMode <= 6 Then
                                    ' Exceptions are swallowed silently here, so a lost connection
                                    ' looks the same as a timeout and yields -1.
                                    Return vfoMemoryMode
                                End If
                            End If
                        End If
                    End If
                    ' A short sleep keeps the polling loop from spinning on an empty port.
                    Thread.Sleep(10)
                End While
            Catch ex As Exception
            End Try
        End SyncLock

        Return -1
    End Function


    ''' <summary>
    ''' Sends the toggle command and reports only whether the write succeeded; it does not confirm
    ''' that the radio actually changed mode.
    ''' </summary>
    Public Function ToggleVFOMemory() As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        SyncLock readLock
            Try
                serial.Write("VM;")
                Return True
            Catch ex As Exception
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Walks the channels upward once, like FindNextFreeMemoryChannel, but collects every channel
    ''' reached so it can report gaps. Returns Nothing on a closed port or any failed step or read.
    ''' </summary>
    Public Function AnalyzeMemoryChannels() As MemoryChannelAnalysis
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return Nothing
        End If
        Dim analysis As New MemoryChannelAnalysis()

        Dim startChannel As Integer
        Dim currentChannel As Integer

        startChannel = GetMemoryChannel()
        If startChannel < 1 OrElse startChannel > 117 Then
            Return Nothing
        End If

        currentChannel = startChannel
        ' The start channel counts as used before the loop begins, since the loop exits on
        ' returning to it without adding it again.
        analysis.UsedChannels.Add(startChannel)

        For i As Integer = 1 To 117
            If Not MemoryChannelUp() Then
                Return Nothing
            End If
            Thread.Sleep(150)

            currentChannel = GetMemoryChannel()
            If currentChannel < 1 OrElse currentChannel > 117 Then
                Return Nothing
            End If

            If currentChannel = startChannel Then
                Exit For
            End If

            If Not analysis.UsedChannels.Contains(currentChannel) Then
                analysis.UsedChannels.Add(currentChannel)
            End If
        Next

        ' Example: channels 3, 5 and 9 reached give HighestUsedChannel 9, SuggestedNextChannel 10
        ' and EmptyChannels 1, 2, 4, 6, 7 and 8.
        analysis.UsedChannels.Sort()

        If analysis.UsedChannels.Count = 0 Then
            Return Nothing
        End If

        analysis.HighestUsedChannel = analysis.UsedChannels.Max()

        If analysis.HighestUsedChannel < 117 Then
            analysis.SuggestedNextChannel = analysis.HighestUsedChannel + 1
        Else
            analysis.SuggestedNextChannel = 0
        End If

        ' Only channels below the highest used one are listed as empty; channels above it are
        ' represented by SuggestedNextChannel.
        For j As Integer = 1 To analysis.HighestUsedChannel - 1
            If Not analysis.UsedChannels.Contains(j) Then
                analysis.EmptyChannels.Add(j)
            End If
        Next

        Return analysis
    End Function

    ''' <summary>
    ''' Parses the IF reply into a VFOSettingsForMemory that StoreMemoryChannel can write back. Any
    ''' field that fails to parse or lies outside its allowed range makes the whole result Nothing,
    ''' so a partial object is never returned.
    ''' </summary>
    Public Function GetVFOSettingsForMemory() As VFOSettingsForMemory
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return Nothing
        End If
        SyncLock readLock
            Try
                serial.Write("IF;")
                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1000)

                While DateTime.Now < timeout
                    Dim statusMsg As String = ReadNextMessage()
                    If Not String.IsNullOrWhiteSpace(statusMsg) Then
                        statusMsg = statusMsg.Trim()
                        If statusMsg.StartsWith("error") Then
                            Return Nothing
                        End If
                        ' Field positions follow the reply layout: nine frequency digits from
                        ' index 5, a sign at 14, four offset digits at 15, the RX and TX clarifier
                        ' flags at 19 and 20, the mode at 21, the tone mode at 23 and the shift at
                        ' 26. The length check of at least 28 keeps every Substring in range.
                        If statusMsg.StartsWith("IF") AndAlso statusMsg.EndsWith(";") AndAlso statusMsg.Length >= 28 Then
                            Dim freqStr As String = statusMsg.Substring(5, 9)     ' 9 Zeichen Frequenz
                            Dim sign As Char = statusMsg(14)                             ' 1 Zeichen + oder -
                            Dim clarifierStr As String = statusMsg.Substring(15, 4)   ' 4 Zeichen Clarifier-Offset
                            Dim rxClar As String = statusMsg.Substring(19, 1)       ' 1 Zeichen RX Clarifier
                            Dim txClar As String = statusMsg.Substring(20, 1)       ' 1 Zeichen TX Clarifier
                            Dim modeCode As String = statusMsg.Substring(21, 1)     ' 1 Zeichen Mode Code
                            Dim toneModeStr As String = statusMsg.Substring(23, 1)    ' 1 Zeichen Tone Mode
                            Dim repeaterShiftStr As String = statusMsg.Substring(26, 1) ' 1 Zeichen Repeater Shift

                            Dim frequencyHz As Long
                            If Not Long.TryParse(freqStr, frequencyHz) Then
                                Return Nothing
                            End If
                            Dim clarifierOffset As Integer
                            If Not Integer.TryParse(clarifierStr, clarifierOffset) Then
                                Return Nothing
                            End If

                            ' The offset digits carry no sign, so the separate sign character is
                            ' applied here. Example: "-" followed by "0020" gives -20; any
                            ' character other than "+" or "-" rejects the reply.
                            If sign = "-"c Then
                                clarifierOffset = -clarifierOffset
                            ElseIf sign <> "+"c Then
                                Return Nothing
                            End If

                            Dim toneMode As Integer
                            If Not Integer.TryParse(toneModeStr, toneMode) Then
                                Return Nothing
                            End If
                            Dim repeaterShift As Integer
                            If Not Integer.TryParse(repeaterShiftStr, repeaterShift) Then
                                Return Nothing
                            End If

                            If toneMode < 0 OrElse toneMode > 4 Then
                                Return Nothing
                            End If
                            If repeaterShift < 0 OrElse repeaterShift > 2 Then
                                Return Nothing
                            End If

                            ' Only "1" counts as enabled for the clarifier flags. The mode code is
                            ' upper-cased so it matches StoreMemoryChannel's validation.
                            Return New VFOSettingsForMemory() With {
                                .FrequencyHz = frequencyHz,
                                .ClarifierOffset = clarifierOffset,
                                .RXClarifierEnabled = (rxClar = "1"),
                                .TXClarifierEnabled = (txClar = "1"),
                                .ModeCode = modeCode.ToUpperInvariant(),
                                .ToneMode = toneMode,
                                .RepeaterShift = repeaterShift
                            }
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading VFO settings.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try
        End SyncLock

        Return Nothing
    End Function

    ''' <summary>
    ''' Writes VFO settings into memory channels 1–99 and returns True only when a read-back of the
    ''' channel matches the written channel, frequency and mode. When a name is given, it is written
    ''' afterwards and verified too. Frequency must be between 30 kHz and 470 MHz.
    ''' </summary>
    Public Function StoreMemoryChannel(channel As Integer, settings As VFOSettingsForMemory, Optional memoryName As String = "") As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If
        If settings Is Nothing Then
            Return False
        End If
        If channel < 1 OrElse channel > 99 Then
            Return False
        End If
        If settings.FrequencyHz < 30000 OrElse settings.FrequencyHz > 470000000 Then
            Return False
        End If

        Dim normalizedModeCode As String = settings.ModeCode.Trim().ToUpperInvariant()
        ' The mode must be exactly one character from the same set GetMemoryModeName knows. Unlike
        ' the numeric fields below, it is rejected rather than clamped.
        If normalizedModeCode.Length <> 1 OrElse Not "123456789ABCDE".Contains(normalizedModeCode) Then
            Return False
        End If

        ' The clarifier offset, tone mode and shift are clamped instead of rejected, so an
        ' out-of-range value is silently stored as the nearest limit.
        Dim clarifierOffset As Integer = Math.Max(-9999, Math.Min(9999, settings.ClarifierOffset))
        Dim clarifierSign As String = If(clarifierOffset < 0, "-", "+")
        Dim toneModeValue As Integer = Math.Max(0, Math.Min(4, settings.ToneMode))
        Dim repeaterShiftValue As Integer = Math.Max(0, Math.Min(2, settings.RepeaterShift))

        ' The payload is 25 characters: three channel digits, nine frequency digits, sign, four
        ' offset digits, RX and TX flags, mode, "0", tone mode, "00" and shift. Example: channel
        ' 5, 14,074,000 Hz, offset -20, mode "2", with everything else 0, gives
        ' "005014074000-002000200000".
        Dim channelStr As String = channel.ToString("000")
        Dim freqStr As String = settings.FrequencyHz.ToString("000000000")
        Dim clarifierStr As String = Math.Abs(clarifierOffset).ToString("0000")
        Dim rxClarifierStr As String = If(settings.RXClarifierEnabled, "1", "0")
        Dim txClarifierStr As String = If(settings.TXClarifierEnabled, "1", "0")
        Dim memoryNameStr As String = PrepareMemoryName(memoryName)
        ' Befehl "MW" entspricht der FT-891-Spezifikation

        Dim mwPayload As String = $"{channelStr}{freqStr}{clarifierSign}{clarifierStr}{rxClarifierStr}{txClarifierStr}{normalizedModeCode}0{toneModeValue.ToString()}00{repeaterShiftValue.ToString()}"

        Try
            SyncLock readLock
                serial.Write($"MW{mwPayload};")
            End SyncLock

            ' The radio needs time to store the channel before it can be read back; the sleep
            ' happens outside the lock so other callers are not blocked while waiting.
            Thread.Sleep(600)

            Dim stored As MemoryChannelDetails = GetMemoryChannelDetails(channel)
            If stored Is Nothing Then
                Return False
            End If

            ' A matching read-back is the only proof of success, because the write itself returns
            ' nothing.
            If stored.Channel <> channel OrElse
               stored.FrequencyHz <> settings.FrequencyHz OrElse
               stored.ModeCode.ToUpperInvariant() <> normalizedModeCode Then
                Return False
            End If

            If String.IsNullOrWhiteSpace(memoryNameStr) Then
                Return True
            End If

            ' The name field is fixed at 12 characters and padded with spaces. PrepareMemoryName
            ' already caps its output at 12.
            Dim paddedName As String = memoryNameStr.PadRight(12, " "c)
            If paddedName.Length > 12 Then
                paddedName = paddedName.Substring(0, 12)
            End If

            ' The name command repeats the whole memory payload, then adds "0" and the padded
            ' name, so the channel data is written again along with the name.
            Dim mtCommand As String = $"MT{mwPayload}0{paddedName};"
            SyncLock readLock
                serial.Write(mtCommand)
            End SyncLock
            Thread.Sleep(700) ' erhöht um sicherzugehen, dass der Name geschrieben wurde

            ' The channel data is verified a second time because the name command rewrote it.
            stored = GetMemoryChannelDetails(channel)
            If stored Is Nothing OrElse stored.Channel <> channel OrElse
               stored.FrequencyHz <> settings.FrequencyHz OrElse
               stored.ModeCode.ToUpperInvariant() <> normalizedModeCode Then
                Return False
            End If

            Dim storedName As String = GetMemoryChannelName(channel)
            If storedName Is Nothing Then
                Return False
            End If

            ' Trailing padding is ignored on both sides, so "HOME" matches a stored "HOME"
            ' followed by spaces.
            If Not String.Equals(storedName.TrimEnd(), memoryNameStr, StringComparison.Ordinal) Then
                Return False
            End If

            Return True
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while storing memory.")
            Return False
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Produces a name the command format can carry: upper case, printable ASCII 32–126 only, and
    ''' never ";" since that ends a command. It stops at 12 kept characters and then trims. Example:
    ''' "  home;base!" becomes "  HOMEBASE!" and then "HOMEBASE!".
    ''' </summary>
    Private Function PrepareMemoryName(memoryName As String) As String
        If String.IsNullOrWhiteSpace(memoryName) Then
            Return ""
        End If

        Dim sanitized As New StringBuilder()
        Dim upperCandidate As String = memoryName.ToUpperInvariant()

        For Each ch As Char In upperCandidate
            ' Characters outside the printable range are dropped rather than replaced, so they do
            ' not count toward the 12-character limit.
            Select Case AscW(ch)
                Case 32 To 126
                    If ch <> ";"c Then
                        sanitized.Append(ch)
                    End If
            End Select
            If sanitized.Length >= 12 Then
                Exit For
            End If
        Next

        Return sanitized.ToString().Trim()
    End Function

    ''' <summary>
    ''' Reads the 12-character name of channels 1–99 from the MT reply, with trailing spaces
    ''' removed. Returns Nothing on an error reply, a short reply, an exception or the 1.5 second
    ''' timeout.
    ''' </summary>
    Public Function GetMemoryChannelName(channel As Integer) As String
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return Nothing
        End If
        If channel < 1 OrElse channel > 99 Then
            Return Nothing
        End If

        Dim commandPrefix As String = "MT" & channel.ToString("000")

        SyncLock readLock
            Try
                ' Both the port and the shared readBuffer used by ReadNextMessage are cleared, so
                ' only data arriving after this request is parsed.
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write(commandPrefix & ";")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1500)
                While DateTime.Now < timeout
                    Dim line As String = ReadNextMessage()
                    If Not String.IsNullOrWhiteSpace(line) Then
                        line = line.TrimEnd(ControlChars.Cr, ControlChars.Lf)

                        ' NACK: Startet mit "error"
                        If line.StartsWith("error", StringComparison.OrdinalIgnoreCase) Then
                            Return Nothing
                        End If

                        ' Antwort startet mit "MT", nach dem Protokoll enden Werte-Antworten immer auf ";"
                        If line.StartsWith(commandPrefix, StringComparison.Ordinal) AndAlso line.EndsWith(";"c) Then
                            If line.Length < 13 Then
                                Return Nothing
                            End If
                            ' The name occupies the 12 characters just before the final ";".
                            ' Example: for a reply of length 40, the name starts at index 27 and
                            ' ends at index 38.
                            Dim nameStart As Integer = line.Length - 13
                            Return line.Substring(nameStart, 12).TrimEnd()
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading memory name.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try
        End SyncLock

        Return Nothing
    End Function

    ''' <summary>
    ''' Selects channels 1–117 and confirms the change by reading back the current channel, so True
    ''' means the radio actually reports the requested channel.
    ''' </summary>
    Public Function SetMemoryChannel(channel As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If
        If channel < 1 OrElse channel > 117 Then
            Return False
        End If

        Try
            SyncLock readLock
                serial.Write("MC" & channel.ToString("000") & ";")
            End SyncLock

            ' The wait gives the radio time to switch before GetMemoryChannel is queried.
            Thread.Sleep(250)

            Return GetMemoryChannel() = channel
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while selecting memory channel.")
            Return False
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Steps up for direction 1 or down for -1 until a channel whose details show a frequency above
    ''' zero is reached, and returns those details. Returns Nothing for any other direction, a
    ''' failed step or read, or when no such channel is found.
    ''' </summary>
    Public Function MoveToNextUsedMemoryChannel(direction As Integer) As MemoryChannelDetails
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return Nothing
        End If
        If direction <> 1 AndAlso direction <> -1 Then
            Return Nothing
        End If

        Dim startChannel As Integer = GetMemoryChannel()
        If startChannel < 1 OrElse startChannel > 117 Then
            Return Nothing
        End If

        ' At most 117 steps are taken, and the loop also stops when it returns to the start
        ' channel. The start channel's details are checked before that exit, so it can still be
        ' returned if it qualifies.
        For step_count As Integer = 1 To 117
            Dim success As Boolean
            If direction > 0 Then
                success = MemoryChannelUp()
            Else
                success = MemoryChannelDown()
            End If
            If Not success Then Return Nothing
            Thread.Sleep(250)

            Dim currentChannel As Integer = GetMemoryChannel()
            If currentChannel < 1 OrElse currentChannel > 117 Then
                Return Nothing
            End If

            Dim channelData As MemoryChannelDetails = GetMemoryChannelDetails(currentChannel)

            ' A missing result or a zero frequency is treated as an unused channel, and stepping
            ' continues.
            If channelData IsNot Nothing AndAlso channelData.FrequencyHz > 0 Then
                Return channelData
            End If

            If currentChannel = startChannel Then
                Exit For
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Copies the current memory channel to VFO A and returns True only when the radio then reports
    ''' mode 0 and a frequency equal to the channel's stored frequency.
    ''' </summary>
    Public Function MemoryChannelToVFOA() As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If
        Dim currentChannelNumber As Integer = GetMemoryChannel()
        If currentChannelNumber < 1 OrElse currentChannelNumber > 117 Then
            Return False
        End If
        ' The channel details are captured before the transfer so the result can be compared
        ' afterwards; a channel with no frequency is refused up front.
        Dim channelDetailsBeforeTransfer As MemoryChannelDetails = GetMemoryChannelDetails(currentChannelNumber)
        If channelDetailsBeforeTransfer Is Nothing OrElse channelDetailsBeforeTransfer.FrequencyHz <= 0 Then
            Return False
        End If

        Try
            SyncLock readLock
                serial.Write("MA;")
            End SyncLock

            ' The wait gives the radio time to complete the transfer before GetVFOMemoryMode and
            ' GetFrequency query it.
            Thread.Sleep(600)
        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while transferring memory to VFO A.")
            Return False
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
            Return False
        End Try

        ' GetVFOMemoryMode returns 0 when VFO is active, so any other value, including the -1
        ' failure value, means the transfer is not confirmed.
        If GetVFOMemoryMode() <> 0 Then
            Return False
        End If

        Dim frequencyAfterTransfer As Long = GetFrequency()
        If frequencyAfterTransfer <= 0 Then
            Return False
        End If

        If frequencyAfterTransfer <> channelDetailsBeforeTransfer.FrequencyHz Then
            Return False
        End If

        Return True
    End Function

#End Region

End Class
