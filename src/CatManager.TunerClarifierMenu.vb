Option Strict On
Option Explicit On

Imports System.IO.Ports
Imports System.Threading

Partial Public Class CatManager

#Region "DNR & Antenna Tuner"

    ''' <summary>
    ''' Gets the current DNR level using the RL0; (Read DNR Level) command.
    ''' Returns a value between 1 and 15, or -1 if unavailable or invalid.
    ''' </summary>
    Public Function GetDNRLevel() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        SyncLock readLock
            Try
                ' Stale bytes are dropped before sending, so an earlier reply, or output left
                ' behind by a set command that never reads, is not taken as this reply.
                serial.DiscardInBuffer()
                serial.Write("RL0;")

                ' The deadline is on the wall clock and is polled every 10 ms, so a change to the
                ' system clock during the wait lengthens or shortens it.
                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1000)
                Dim partialResponse As String = ""

                While DateTime.Now < timeout
                    Dim resp As String = serial.ReadExisting()
                    If Not String.IsNullOrWhiteSpace(resp) Then
                        ' Each read is appended to the previous text, so a reply that arrives in
                        ' pieces is tested whole once its last piece is in.
                        partialResponse &= resp.Trim()
                        Dim dnrLevel As Integer
                        If partialResponse.StartsWith("RL0") AndAlso
                           partialResponse.EndsWith(";") AndAlso
                           Integer.TryParse(partialResponse.Substring(3, partialResponse.Length - 4), dnrLevel) Then
                            If dnrLevel >= 1 AndAlso dnrLevel <= 15 Then
                                Return dnrLevel
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
                ' fall through to return -1
            End Try
        End SyncLock

        ' A closed port, a timeout, an unparseable or out-of-range reply and any exception all end
        ' here as -1, which no valid level can equal.
        Return -1
    End Function

    ''' <summary>
    ''' Sets the DNR level (1–15) using the RL0 (Set DNR Level) command.
    ''' Format: RL0NN; where NN is a 2-digit number between 01 and 15
    ''' </summary>
    Public Function SetDNRLevel(level As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        ' Out-of-range levels are clamped, not refused: 20 sends "RL015;" and 0 sends "RL001;".
        level = Math.Max(1, Math.Min(15, level))

        SyncLock readLock
            Try
                ' True means only that Write did not throw; no acknowledgement is read. Any reply
                ' stays in the input buffer until the next read discards it.
                serial.Write("RL0" & level.ToString("00") & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Gets the antenna tuner status using the AC; (Read Antenna Tuner status) command.
    '''
    ''' CAT response: ACn; where:
    ''' - n is the antenna tuner status and ranges from 0 (OFF) to 1 (ON)
    ''' </summary>
    Public Function GetAntennaTuner() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write("AC;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1000)
                Dim partialResponse As String = ""

                While DateTime.Now < timeout
                    Dim resp As String = serial.ReadExisting()
                    If Not String.IsNullOrWhiteSpace(resp) Then
                        partialResponse &= resp.Trim()
                        Dim antennaTunerStatus As Integer

                        If partialResponse.StartsWith("AC") AndAlso
                           partialResponse.EndsWith(";") AndAlso
                           Integer.TryParse(partialResponse.Substring(2, partialResponse.Length - 3), antennaTunerStatus) Then
                            If antennaTunerStatus = 0 OrElse antennaTunerStatus = 1 Then
                                Return antennaTunerStatus
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
                ' fall through

            End Try
        End SyncLock

        Return -1
    End Function

    ''' <summary>
    ''' Sets the antenna tuner status using the AC (Set Antenna Tuner) command.
    ''' Format: AC<param>; where <param> is three digits:
    ''' 000 = OFF, 001 = ON.
    ''' Returns True if successful.
    ''' </summary>
    Public Function SetAntennaTuner(enabled As Boolean) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        Dim tunerStatus As String = If(enabled, "001", "000")

        SyncLock readLock
            Try
                serial.Write("AC" & tunerStatus & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Starts the antenna tuner process using the AC002; command.
    ''' This enters the tuning mode and starts the tuning process.
    ''' </summary>
    Public Function StartAntennaTuner() As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        SyncLock readLock
            Try
                serial.Write("AC002;")
                Return True
            Catch
                Return False
            End Try
        End SyncLock

    End Function

#End Region

#Region "VFO & Frequency"

    ''' <summary>
    ''' Swaps the VFO by sending the SV; command.
    ''' Returns True if the command was sent successfully, False otherwise.
    ''' </summary>
    Public Function SwapVFO() As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        SyncLock readLock
            Try
                serial.Write("SV;")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

#End Region

#Region "Clarifier"
    ''' <summary>
    ''' Gets the current clarifier (RIT/XIT) status using the RT; (Read Clarifier status) command.
    ''' 
    ''' CAT response: RTn; where:
    ''' - n is the clarifier status and ranges from 0 (OFF) to 1 (ON)
    ''' </summary>
    Public Function GetClarifier() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write("RT;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1000)
                Dim partialResponse As String = ""

                While DateTime.Now < timeout
                    Dim resp As String = serial.ReadExisting()
                    If Not String.IsNullOrWhiteSpace(resp) Then
                        partialResponse &= resp.Trim()
                        Dim clarifierStatus As Integer
                        If partialResponse.StartsWith("RT") AndAlso
                       partialResponse.EndsWith(";") AndAlso
                       Integer.TryParse(partialResponse.Substring(2, partialResponse.Length - 3), clarifierStatus) Then
                            If clarifierStatus = 0 OrElse clarifierStatus = 1 Then
                                Return clarifierStatus
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
                ' fall through
            End Try
        End SyncLock

        Return -1
    End Function
    ''' <summary>
    ''' Sets the clarifier status using the RT command.
    ''' Format: RTn; where n is 0 (OFF) or 1 (ON).
    ''' Returns True if successful.
    ''' </summary>
    Public Function SetClarifier(enabled As Boolean) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        SyncLock readLock
            Try
                serial.Write(If(enabled, "RT1;", "RT0;"))
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Increase clarifier offset using the RU command.
    ''' Format: RUnnnn; where nnnn is between 0000 and 9999.
    ''' Returns True if successful.
    ''' </summary>
    Public Function ClarifierUp(valueHz As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        ' The value is clamped to the four-digit field: 12000 sends "RU9999;", and a negative
        ' value sends "RU0000;".
        valueHz = Math.Max(0, Math.Min(9999, valueHz))

        SyncLock readLock
            Try
                serial.Write("RU" & valueHz.ToString("0000") & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Decrease clarifier offset using the RD command.
    ''' Format: RDnnnn; where nnnn is between 0000 and 9999.
    ''' Returns True if successful.
    ''' </summary>
    Public Function ClarifierDown(valueHz As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        valueHz = Math.Max(0, Math.Min(9999, valueHz))

        SyncLock readLock
            Try
                serial.Write("RD" & valueHz.ToString("0000") & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Resets clarifier offset to 0 using the RC command.
    ''' Returns True if successful.
    ''' </summary>
    Public Function ResetClarifier() As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        SyncLock readLock
            Try
                serial.Write("RC;")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Reads the current clarifier offset value (in Hz) using the IF command.
    ''' 
    ''' CAT notes:
    ''' - Extracts clarifier offset from the IF response
    ''' - Format: +0000 or -0000 to +9999 or -9999
    ''' - Returns Integer.MinValue if unavailable or unsupported.
    ''' - If it's only an attempt to determine clarifier status, use GetClarifier instead
    '''   to lessen the data transfer.
    ''' </summary>
    Public Function GetClarifierOffset() As Integer
        ' Integer.MinValue is the failure value here because 0 and negative numbers are real
        ' offsets, from -9999 to +9999.
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return Integer.MinValue
        End If

        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write("IF;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1000)
                Dim buffer As String = ""

                While DateTime.Now < timeout
                    Dim resp As String = serial.ReadExisting()
                    If Not String.IsNullOrEmpty(resp) Then
                        buffer &= resp
                        ' This reader appends every read, so a frame split across reads is still
                        ' found. Only the first "IF" header is used, and anything after its ";" is
                        ' ignored.
                        Dim headerIndex As Integer = buffer.IndexOf("IF", StringComparison.Ordinal)
                        If headerIndex >= 0 Then
                            Dim semicolonIndex As Integer = buffer.IndexOf(";"c, headerIndex)
                            ' The search starts at the header, whose first character is not ";",
                            ' so this test only rules out a missing terminator (-1).
                            If semicolonIndex > headerIndex Then
                                Dim fullFrame As String = buffer.Substring(headerIndex, semicolonIndex - headerIndex + 1)
                                ' A length of 20 is the least that holds index 18, the last offset
                                ' digit. Within the frame, index 14 is the sign and 15 to 18 are
                                ' four digits, so "-0150" there gives -150.
                                If fullFrame.Length >= 20 Then
                                    Dim sign As Char = fullFrame(14)
                                    Dim offsetStr As String = fullFrame.Substring(15, 4)
                                    Dim offsetValue As Integer

                                    If Integer.TryParse(offsetStr, offsetValue) Then
                                        If sign = "-"c Then
                                            offsetValue = -offsetValue
                                        ElseIf sign <> "+"c Then
                                            ' Any character other than "+" or "-" at the sign
                                            ' position ends the call at once, without waiting for
                                            ' another frame.
                                            Return Integer.MinValue
                                        End If
                                        Return offsetValue
                                    End If
                                End If
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
                ' fall through
            End Try
        End SyncLock

        Return Integer.MinValue
    End Function


    ''' <summary>
    ''' Sends an EX## read command and returns the numeric value.
    ''' </summary>
    Private Function GetEXValue(menuNumber As Integer, numberOfDigits As Integer) As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        ' The menu number is padded to three digits, so 6 becomes "EX006".
        Dim cmd As String = "EX" & menuNumber.ToString("000")

        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write(cmd & ";")
                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1000)
                Dim buffer As String = ""

                While DateTime.Now < timeout
                    Dim resp = serial.ReadExisting()
                    If Not String.IsNullOrEmpty(resp) Then
                        buffer &= resp
                        Dim idx = buffer.IndexOf(cmd, StringComparison.Ordinal)
                        If idx >= 0 Then
                            Dim semi = buffer.IndexOf(";"c, idx)
                            If semi > idx Then
                                Dim full = buffer.Substring(idx, semi - idx + 1)
                                ' Everything between the EX header and ";" counts as the value,
                                ' and it must have exactly numberOfDigits characters. For menu 8
                                ' with two digits, "EX00812;" yields "12", which is 12, while
                                ' "EX0083;" is rejected.
                                Dim digits = full.Substring(cmd.Length, full.Length - cmd.Length - 1)
                                Dim value As Integer
                                If digits.Length = numberOfDigits AndAlso Integer.TryParse(digits, value) Then
                                    Return value
                                End If
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
            End Try
        End SyncLock

        Return -1
    End Function

    ''' <summary>
    ''' Sends an EX## write command with the given value.
    ''' </summary>
    Private Function SetEXValue(menuNumber As Integer, value As Integer, numberOfDigits As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        ' The format string is numberOfDigits zeros, so menu 8, value 7 and two digits send
        ' "EX00807;". A value wider than the digit count is not cut to fit, so callers clamp
        ' first.
        Dim cmd As String = "EX" & menuNumber.ToString("000") & value.ToString(New String("0"c, numberOfDigits)) & ";"

        SyncLock readLock
            Try
                serial.Write(cmd)
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Gets or sets the display color theme via EX006.
    ''' Valid values: 0–6.
    ''' </summary>
    Public Function GetDisplayColor() As Integer
        Return GetEXValue(6, 1)
    End Function

    Public Function SetDisplayColor(value As Integer) As Boolean
        value = Math.Max(0, Math.Min(6, value))
        Return SetEXValue(6, value, 1)
    End Function


    ''' <summary>
    ''' Enables or disables keypad LED backlight via EX007.
    ''' Considering sending commands to it's only possible to remote control the transceiver, not to turn it off. 
    ''' </summary>
    Public Function GetLEDDimmer() As Integer
        Return GetEXValue(7, 1)
    End Function

    Public Function SetLEDDimmer(value As Integer) As Boolean
        ' Out-of-range input is refused here rather than clamped as the other setters do, so a 2
        ' returns False and nothing is sent.
        If value < 0 OrElse value > 1 Then Return False
        'This doesn’t actually turn the LEDs off fully, but rather dims them to brightness level 0.
        Return SetEXValue(7, value, 1)
    End Function

    ''' <summary>
    ''' Gets or sets the TFT display brightness via EX008.
    ''' To be used with GetLEDDimmer and SetLEDDimmer 
    ''' This made no sense from the start but see the first LEDDimmer for more details.
    ''' Not to forget that this mode contains GetLEDDimmer or SetLEDDimmer too.
    ''' </summary>
    Public Function GetTFTDimmer() As Integer
        Return GetEXValue(8, 2)
    End Function

    Public Function SetTFTDimmer(value As Integer) As Boolean
        ' This is a two-digit field: 3 is sent as "EX00803;", and 20 is clamped to 15.
        value = Math.Max(0, Math.Min(15, value))
        Return SetEXValue(8, value, 2)
    End Function

#End Region

#Region "AGC"
    ''' <summary>
    ''' Gets the current AGC mode using the GT0; (Read AGC mode) command.
    ''' Returns a value between 0 (OFF) and 6, or -1 if unavailable or invalid.
    ''' </summary>
    Public Function GetAGCMode() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write("GT0;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1000)
                Dim partialResponse As String = ""

                While DateTime.Now < timeout
                    Dim resp As String = serial.ReadExisting()
                    If Not String.IsNullOrEmpty(resp) Then
                        partialResponse &= resp

                        Dim headerIndex As Integer = partialResponse.IndexOf("GT0", StringComparison.Ordinal)
                        If headerIndex >= 0 Then
                            Dim semicolonIndex As Integer = partialResponse.IndexOf(";"c, headerIndex)
                            If semicolonIndex > headerIndex Then
                                Dim fullFrame As String = partialResponse.Substring(headerIndex, semicolonIndex - headerIndex + 1)
                                Dim agcValue As Integer
                                ' "GT03;" has length 5, and the mode is the single character at
                                ' index 3, so 3. Only that one character is read, even if more
                                ' digits follow.
                                If fullFrame.Length >= 5 AndAlso
                               Integer.TryParse(fullFrame.Substring(3, 1), agcValue) AndAlso
                               agcValue >= 0 AndAlso agcValue <= 6 Then
                                    Return agcValue
                                End If
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
                ' fall through
            End Try
        End SyncLock

        Return -1
    End Function


    ''' <summary>
    ''' Sets the AGC mode using the GT0n; (Set AGC mode) command.
    ''' n: 0 to 4.
    ''' </summary>
    Public Function SetAGCMode(mode As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        ' Reads accept 0 to 6, but this accepts only 0 to 4. A mode of 5 or 6 read by GetAGCMode
        ' cannot be written back; it returns False without sending.
        If mode < 0 OrElse mode > 4 Then Return False

        SyncLock readLock
            Try
                serial.Write("GT0" & mode.ToString() & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

#End Region

#Region "Memory Channels"

    ''' <summary>
    ''' Gets the current memory channel using the MC; (Read Memory Channel) command.
    ''' Returns a value between 1 and 117, or -1 if unavailable or invalid.
    ''' </summary>
    Public Function GetMemoryChannel() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write("MC;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1000)
                Dim partialResponse As String = ""

                While DateTime.Now < timeout
                    Dim resp As String = serial.ReadExisting()
                    If Not String.IsNullOrEmpty(resp) Then
                        partialResponse &= resp
                        Dim headerIndex As Integer = partialResponse.IndexOf("MC", StringComparison.Ordinal)
                        If headerIndex >= 0 Then
                            Dim semicolonIndex As Integer = partialResponse.IndexOf(";"c, headerIndex)
                            If semicolonIndex > headerIndex Then
                                Dim fullFrame As String = partialResponse.Substring(headerIndex, semicolonIndex - headerIndex + 1)
                                Dim memoryChannel As Integer
                                ' The channel is the three digits after "MC", so "MC005;" gives 5.
                                ' The 1 to 117 range matches the one the MR readers check.
                                If fullFrame.Length >= 6 AndAlso
                               Integer.TryParse(fullFrame.Substring(2, 3), memoryChannel) AndAlso
                               memoryChannel >= 1 AndAlso memoryChannel <= 117 Then
                                    Return memoryChannel
                                End If
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
                ' fall through
            End Try
        End SyncLock

        Return -1
    End Function

    Public Function MemoryChannelUp() As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        SyncLock readLock
            Try
                ' Only the command is sent; the new channel is not read back, so GetMemoryChannel
                ' is needed to learn where it landed.
                serial.Write("CH0;")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

    Public Function MemoryChannelDown() As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        SyncLock readLock
            Try
                serial.Write("CH1;")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Gets full details for the given memory channel using the MR command.
    ''' Returns a MemoryChannelDetails object.
    ''' </summary>
    Public Function GetMemoryChannelDetailsFast(channel As Integer) As MemoryChannelDetails
        If serial Is Nothing OrElse Not serial.IsOpen Then Return Nothing
        If channel < 1 OrElse channel > 117 Then Return Nothing

        Dim cmd As String = "MR" & channel.ToString("000")

        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write(cmd & ";")

                ' The whole exchange must finish within 150 ms, against 1000 ms in
                ' GetMemoryChannelDetails, and a slower reply gives Nothing.
                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(150) ' Slightly more headroom
                Dim buffer As String = ""

                While DateTime.Now < timeout
                    Dim resp As String = serial.ReadExisting()
                    If Not String.IsNullOrEmpty(resp) Then
                        buffer &= resp

                        Dim headerIndex As Integer = buffer.IndexOf("MR", StringComparison.Ordinal)
                        If headerIndex >= 0 Then
                            Dim semicolonIndex As Integer = buffer.IndexOf(";"c, headerIndex)
                            If semicolonIndex > headerIndex Then
                                Dim frame As String = buffer.Substring(headerIndex, semicolonIndex - headerIndex + 1)

                                ' Sanity check
                                If frame.Length >= 28 Then
                                    ' The MR frame is read by fixed position: 2-4 channel, 5-13
                                    ' frequency in Hz, 14 sign, 15-18 clarifier offset, 19 RX and
                                    ' 20 TX clarifier flags, 21 mode, 23 tone mode, 26 repeater
                                    ' shift. The length check of 28 covers index 26 plus the ";".
                                    ' For example, "014074000" at 5-13 is 14,074,000 Hz.
                                    Dim channelStr = frame.Substring(2, 3)
                                    Dim freqStr = frame.Substring(5, 9)
                                    Dim clarifierSign = frame.Substring(14, 1)
                                    Dim clarifierValue = frame.Substring(15, 4)
                                    Dim rxClarifier = frame.Substring(19, 1)
                                    Dim txClarifier = frame.Substring(20, 1)
                                    Dim modeCode = frame.Substring(21, 1)
                                    Dim toneMode = frame.Substring(23, 1)
                                    Dim shiftType = frame.Substring(26, 1)

                                    Dim chNum As Integer
                                    ' A parse failure returns Nothing at once instead of waiting
                                    ' for a later frame. The parsed channel is not compared with
                                    ' the one requested.
                                    If Not Integer.TryParse(channelStr, chNum) Then Return Nothing
                                    Dim freqHz As Long
                                    If Not Long.TryParse(freqStr, freqHz) Then Return Nothing
                                    Dim clarOffset As Integer
                                    If Not Integer.TryParse(clarifierValue, clarOffset) Then Return Nothing
                                    Dim toneModeNum As Integer
                                    ' A non-digit tone mode or shift type is taken as 0 rather
                                    ' than failing the read.
                                    If Not Integer.TryParse(toneMode, toneModeNum) Then toneModeNum = 0
                                    Dim shiftTypeNum As Integer
                                    If Not Integer.TryParse(shiftType, shiftTypeNum) Then shiftTypeNum = 0

                                    ' Any sign other than "-" is taken as positive, whereas
                                    ' GetMemoryChannelDetails rejects such a frame.
                                    If clarifierSign = "-" Then clarOffset = -clarOffset

                                    ' Unlike GetMemoryChannelDetails, ModeName holds the raw mode
                                    ' code, and IsMemoryMode is always True because index 22 is
                                    ' not read.
                                    Return New MemoryChannelDetails With {
                                    .Channel = chNum,
                                    .FrequencyHz = freqHz,
                                    .ClarifierOffset = clarOffset,
                                    .RXClarifierEnabled = rxClarifier = "1",
                                    .TXClarifierEnabled = txClarifier = "1",
                                    .ModeCode = modeCode,
                                    .ModeName = modeCode,
                                    .ToneMode = toneModeNum,
                                    .RepeaterShift = shiftTypeNum,
                                    .IsMemoryMode = True
                                }

                                End If
                            End If
                        End If
                    End If
                    Thread.Sleep(5) ' Tighter polling
                End While
            Catch ex As Exception
            End Try
        End SyncLock

        Return Nothing
    End Function


    ''' <summary>
    ''' Gets full details for the given memory channel using the MR command.
    ''' Returns a MemoryChannelDetails object.
    ''' </summary>
    Public Function GetMemoryChannelDetails(channel As Integer) As MemoryChannelDetails
        If serial Is Nothing OrElse Not serial.IsOpen Then Return Nothing
        If channel < 1 OrElse channel > 117 Then Return Nothing

        Dim cmd As String = "MR" & channel.ToString("000")

        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write(cmd & ";")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1000)
                Dim [partial] As String = ""

                While DateTime.Now < timeout
                    Dim resp As String = serial.ReadExisting()
                    If Not String.IsNullOrEmpty(resp) Then
                        [partial] &= resp
                        Dim idx = [partial].IndexOf("MR", StringComparison.Ordinal)
                        If idx >= 0 Then
                            Dim semi = [partial].IndexOf(";"c, idx)
                            If semi > idx Then
                                Dim frame = [partial].Substring(idx, semi - idx + 1)
                                If frame.Length >= 28 Then
                                    Dim chStr = frame.Substring(2, 3)
                                    Dim freqStr = frame.Substring(5, 9)
                                    Dim clarSign = frame.Substring(14, 1)
                                    Dim clarVal = frame.Substring(15, 4)
                                    Dim rxClar = frame.Substring(19, 1)
                                    Dim txClar = frame.Substring(20, 1)
                                    Dim modeCode = frame.Substring(21, 1)
                                    ' Only "1" at index 22 sets IsMemoryMode.
                                    Dim memoryModeFlag = frame.Substring(22, 1)
                                    Dim toneMode = frame.Substring(23, 1)
                                    Dim shiftType = frame.Substring(26, 1)

                                    Dim chNum As Integer
                                    If Not Integer.TryParse(chStr, chNum) Then Return Nothing
                                    Dim freqHz As Long
                                    If Not Long.TryParse(freqStr, freqHz) Then Return Nothing
                                    Dim clarOff As Integer
                                    If Not Integer.TryParse(clarVal, clarOff) Then Return Nothing

                                    If clarSign = "-" Then
                                        clarOff = -clarOff
                                    Else
                                        ' The sign must be "+" or "-"; anything else returns
                                        ' Nothing.
                                        If clarSign <> "+" Then Return Nothing
                                    End If

                                    Dim toneModeNum As Integer
                                    If Not Integer.TryParse(toneMode, toneModeNum) Then toneModeNum = 0
                                    Dim shiftTypeNum As Integer
                                    If Not Integer.TryParse(shiftType, shiftTypeNum) Then shiftTypeNum = 0

                                    Return New MemoryChannelDetails With {
                                    .Channel = chNum,
                                    .FrequencyHz = freqHz,
                                    .ClarifierOffset = clarOff,
                                    .RXClarifierEnabled = (rxClar = "1"),
                                    .TXClarifierEnabled = (txClar = "1"),
                                    .ModeCode = modeCode,
                                    .ModeName = GetMemoryModeName(modeCode),
                                    .IsMemoryMode = (memoryModeFlag = "1"),
                                    .ToneMode = toneModeNum,
                                    .RepeaterShift = shiftTypeNum
                                }

                                End If
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
            End Try
        End SyncLock

        Return Nothing
    End Function


#End Region

End Class
