Partial Public Class CatManager

#Region "CTCSS / DCS tone type"
    ' Reads the current CTCSS/DCS mode from the rig via the "CT" command.
    ' Yaesu CAT CT values:
    '   0 = OFF            (response "CT00;")
    '   1 = ENC/DEC        (response "CT02;" for encode/decode)
    '   2 = ENC only       (response "CT01;")
    '   3 = DCS            (response "CT04;")
    '   4 = PR (personal)  (response "CT03;")
    ' Returns the numeric mode, or -1 if the radio did not respond or could not be read.
    Public Function GetCTCSSDCSMode() As Integer
        ' A missing or closed port returns -1 without raising StatusChanged, so this case is
        ' silent to listeners.
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        Try
            SyncLock readLock
                ' Stale replies from earlier commands are dropped so the first matching message
                ' belongs to this query. Messages that match no known reply are skipped until the
                ' 1200 ms deadline passes.
                serial.DiscardInBuffer()
                ' readBuffer is cleared together with the port's input buffer, so no earlier text
                ' is carried into this query.
                readBuffer = ""
                serial.Write("CT0;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                ' Returning from inside SyncLock releases the lock. If the deadline passes, the
                ' loop falls through to return -1.
                While DateTime.Now < timeout
                    Dim message As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(message) Then
                        message = message.Trim().ToUpperInvariant()

                        If message = "CT00;" Then
                            Return 0 ' OFF
                        ElseIf message = "CT02;" Then
                            Return 1 ' ENC/DEC
                        ElseIf message = "CT01;" Then
                            Return 2 ' ENC only
                        ElseIf message = "CT04;" Then
                            Return 3 ' DCS
                        ElseIf message = "CT03;" Then
                            Return 4 ' PR (Personal)
                        End If
                    End If
                End While
            End SyncLock
        Catch e As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading CTCSS/DCS mode.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    ' Sets the CTCSS/DCS mode on the rig via the "CT" command.
    ' Yaesu CAT CT values:
    '   0 = OFF            (set command "CT00;")
    '   1 = ENC/DEC        (set command "CT02;")
    '   2 = ENC only       (set command "CT01;")
    '   3 = DCS            (set command "CT04;")
    '   4 = PR (personal)  (set command "CT03;")
    ' Returns True if the command was sent and the rig confirmed the new value.
    Public Function SetCTCSSDCSMode(value As Integer) As Boolean
        ' As in the getters, a missing or closed port returns False without raising StatusChanged.
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        ' Out-of-range values are rejected before anything is written to the port.
        If value < 0 OrElse value > 4 Then
            Return False
        End If

        Dim cmd As String

        ' The mode numbers do not follow the wire digits: 1 sends CT02, 2 sends CT01, 3 sends CT04
        ' and 4 sends CT03. This table must mirror the one in GetCTCSSDCSMode, or verification
        ' never matches and the call returns False after the rig has already changed.
        Select Case value
            Case 0
                cmd = "CT00;"
            Case 1
                cmd = "CT02;"
            Case 2
                cmd = "CT01;"
            Case 3
                cmd = "CT04;"
            Case 4
                cmd = "CT03;"
            Case Else
                Return False
        End Select

        Try
            ' The lock is held only for the write and released before the sleep, so other queries
            ' are not blocked during the settle delay. Each verify read below takes the lock again
            ' on its own.
            SyncLock readLock
                serial.Write(cmd)
            End SyncLock

            ' Give the rig time to apply the change before verifying.
            Threading.Thread.Sleep(300)

            ' When the rig never confirms, the worst case is the 300 ms settle, plus 5 reads of up
            ' to 1200 ms each, plus 5 pauses of 150 ms. That is about 7.05 s of blocking on the
            ' calling thread.
            For attempt As Integer = 1 To 5
                ' GetCTCSSDCSMode returns -1 on any failure and reports its own read errors
                ' through StatusChanged, so this loop ends early only on an exact match. Each
                ' failed read may raise its own status message.
                If GetCTCSSDCSMode() = value Then
                    Return True
                End If
                Threading.Thread.Sleep(150)
            Next
        Catch e As System.IO.IOException
            ' Read failures during verification are reported by GetCTCSSDCSMode itself, which then
            ' returns -1. These handlers see errors from the write and the sleeps.
            RaiseEvent StatusChanged("error: Connection lost while setting CTCSS/DCS mode.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function
#End Region

#Region "Repeater shift (offset)"
    ' Reads the repeater offset (shift) of the rig for the specified band via the "EX08x" command.
    ' Yaesu CAT EX08x values, where x maps to the band:
    '   EX080 = 10m, EX081 = 6m, EX082 = 2m, EX083 = 70cm
    ' The returned number is the offset in kHz.
    ' Returns -1 if the radio did not respond or could not be read.
    Public Function GetRepeaterOffset(bandName As String) As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        Dim cmdPrefix As String = ""
        ' bandName is matched after trimming and upper-casing. A Nothing bandName throws here,
        ' outside the Try, so the exception reaches the caller instead of StatusChanged.
        Select Case bandName.Trim().ToUpperInvariant()
            Case "10M"
                cmdPrefix = "EX080"
            Case "6M"
                cmdPrefix = "EX081"
            Case "2M"
                cmdPrefix = "EX082"
            Case "70CM"
                cmdPrefix = "EX083"
            Case Else
                Return -1
        End Select

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write(cmdPrefix & ";")

                ' The loop ends early only on a reply that starts with this band's prefix, ends
                ' with ";" and parses as an integer. Leading zeros are accepted.
                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                While DateTime.Now < timeout
                    Dim message As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(message) Then
                        message = message.Trim().ToUpperInvariant()

                        ' The slice between the command prefix and the terminating ";" contains the value.
                        If message.StartsWith(cmdPrefix) AndAlso message.EndsWith(";") Then
                            ' Example for 2m: "EX0820600;" has length 10 and the prefix length is
                            ' 5, so Substring(5, 4) gives "0600" and TryParse yields 600. A bare
                            ' "EX082;" leaves an empty slice, which fails TryParse and is skipped.
                            Dim digits As String = message.Substring(cmdPrefix.Length, message.Length - cmdPrefix.Length - 1)
                            Dim offset As Integer
                            If Integer.TryParse(digits, offset) Then
                                Return offset
                            End If
                        End If
                    End If
                End While
            End SyncLock
        Catch e As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading repeater offset.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    ' Sets the repeater offset (shift) of the rig for the specified band via the "EX08x" command.
    ' Yaesu CAT EX08x values, where x maps to the band:
    '   EX080 = 10m, EX081 = 6m, EX082 = 2m, EX083 = 70cm
    ' The offset is given in kHz and is written zero-padded to the width the rig expects
    ' (4 digits for 10m/6m/2m, 5 digits for 70cm).
    ' Returns True if the command was sent and the rig confirmed the new value.
    Public Function SetRepeaterOffset(bandName As String, offsetKHz As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        Dim cmdPrefix As String = ""
        Dim digitCount As Integer = 4

        Select Case bandName.Trim().ToUpperInvariant()
            Case "10M"
                cmdPrefix = "EX080"
                digitCount = 4
            Case "6M"
                cmdPrefix = "EX081"
                digitCount = 4
            Case "2M"
                cmdPrefix = "EX082"
                digitCount = 4
            Case "70CM"
                cmdPrefix = "EX083"
                digitCount = 5
            Case Else
                Return False
        End Select

        ' Zero is accepted and sent as all zeros; only negative offsets are refused.
        If offsetKHz < 0 Then
            Return False
        End If

        Try
            ' Examples: 2m at 600 kHz gives "EX0820600;", and 70cm at 5000 kHz gives
            ' "EX08305000;". The format only pads, so a value wider than digitCount is written
            ' with all its digits.
            Dim command As String = cmdPrefix & offsetKHz.ToString(New String("0"c, digitCount)) & ";"

            SyncLock readLock
                serial.Write(command)
            End SyncLock

            ' Give the rig time to apply the change before verifying.
            Threading.Thread.Sleep(300)

            For attempt As Integer = 1 To 5
                ' bandName is passed as given, and GetRepeaterOffset trims and upper-cases it the
                ' same way, so both calls resolve to the same EX08x prefix.
                If GetRepeaterOffset(bandName) = offsetKHz Then
                    Return True
                End If
                Threading.Thread.Sleep(150)
            Next
        Catch e As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting repeater offset.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function
#End Region

#Region "ARS (Automatic Repeater Shift)"
    ' Reads the ARS (Automatic Repeater Shift) setting of the rig for the specified band via the "EX08x" command.
    ' Yaesu CAT EX08x values, where x maps to the band:
    '   EX084 = 2m, EX085 = 70cm
    ' Response is "EX084n;" (or "EX085n;"), where n is the state: 0 = OFF, 1 = ON.
    ' Returns the numeric state (0/1), or -1 if the radio did not respond or could not be read.
    Public Function GetARS(bandName As String) As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        Dim cmdPrefix As String = ""
        Select Case bandName.Trim().ToUpperInvariant()
            Case "2M"
                cmdPrefix = "EX084"
            Case "70CM"
                cmdPrefix = "EX085"
            Case Else
                Return -1
        End Select

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write(cmdPrefix & ";")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                While DateTime.Now < timeout
                    Dim message As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(message) Then
                        message = message.Trim().ToUpperInvariant()

                        ' The rig answers "EX084n;" / "EX085n;", where n is the ARS state (0=OFF, 1=ON).
                        If message = cmdPrefix & "0;" Then
                            Return 0
                        ElseIf message = cmdPrefix & "1;" Then
                            Return 1
                        End If
                    End If
                End While
            End SyncLock
        Catch e As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading ARS.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    ' Sets the ARS (Automatic Repeater Shift) state of the rig for the specified band via the "EX08x" command.
    ' Yaesu CAT EX08x values, where x maps to the band:
    '   EX084 = 2m, EX085 = 70cm
    ' The state is sent as a single digit: "EX084n;" (or "EX085n;"), n = 0 (OFF) or 1 (ON).
    ' Returns True if the command was sent and the rig confirmed the new value.
    Public Function SetARS(bandName As String, enabled As Boolean) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        Dim cmdPrefix As String = ""
        Select Case bandName.Trim().ToUpperInvariant()
            Case "2M"
                cmdPrefix = "EX084"
            Case "70CM"
                cmdPrefix = "EX085"
            Case Else
                Return False
        End Select

        Try
            ' The state is sent and compared as the single digit 0 or 1, which matches the Integer
            ' returned by GetARS.
            Dim state As Integer = If(enabled, 1, 0)

            SyncLock readLock
                serial.Write(cmdPrefix & state.ToString() & ";")
            End SyncLock

            ' Give the rig time to apply the change before verifying.
            Threading.Thread.Sleep(300)

            For attempt As Integer = 1 To 5
                If GetARS(bandName) = state Then
                    Return True
                End If
                Threading.Thread.Sleep(150)
            Next
        Catch e As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting ARS.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function
#End Region

#Region "CTCSS Tone (CN00)"
    ' Reads the current CTCSS tone index from the rig via the "CN00" command.
    ' Response is "CN00nnn;", where nnn is the three-digit tone index.
    ' Returns a value between 0 and 49, or -1 if the radio did not respond or could not be read.
    Public Function GetCTCSSToneIndex() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("CN00;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                While DateTime.Now < timeout
                    Dim message As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(message) Then
                        message = message.Trim().ToUpperInvariant()

                        ' The rig answers with a value of three digits after "CN00".
                        If message.StartsWith("CN00") AndAlso message.EndsWith(";") Then
                            Dim index As Integer
                            ' Example: "CN00012;" has length 8, so Substring(4, 3) gives "012",
                            ' which is index 12. Replies outside 0 to 49 are ignored, and the loop
                            ' keeps reading until the deadline.
                            If Integer.TryParse(message.Substring(4, message.Length - 5), index) AndAlso index >= 0 AndAlso index <= 49 Then
                                Return index
                            End If
                        End If
                    End If
                End While
            End SyncLock
        Catch e As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading CTCSS tone.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    ' Sets the CTCSS tone on the rig via the "CN00" command.
    ' Command is "CN00nnn;", where nnn is the three-digit tone index (0 to 49).
    ' Returns True if the command was sent and the rig confirmed the new value.
    Public Function SetCTCSSToneIndex(index As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        If index < 0 OrElse index > 49 Then
            Return False
        End If

        Try
            ' The "000" format pads to three digits, so index 7 is sent as "CN00007;".
            Dim toneCommand As String = "CN00" & index.ToString("000") & ";"

            SyncLock readLock
                serial.Write(toneCommand)
            End SyncLock

            ' Give the rig time to apply the change before verifying.
            Threading.Thread.Sleep(300)

            For attempt As Integer = 1 To 5
                If GetCTCSSToneIndex() = index Then
                    Return True
                End If
                Threading.Thread.Sleep(150)
            Next
        Catch e As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting CTCSS tone.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function
#End Region

#Region "TX status (PTT)"
    ' Reads the current TX status to check if the rig is transmitting (PTT active).
    ' The "TX;" command returns "TX2;" when PTT is active.
    ' Returns True if PTT is active (transmitting), False otherwise.
    Public Function IsRadioPTTActive() As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("TX;")

                ' This deadline is 500 ms, shorter than the 1200 ms used by the other reads. TX0
                ' and TX1 both count as not transmitting; only TX2 returns True.
                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(500)

                While DateTime.Now < timeout
                    Dim message As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(message) Then
                        message = message.Trim().ToUpperInvariant()

                        If message = "TX2;" Then
                            Return True
                        ElseIf message = "TX0;" OrElse message = "TX1;" Then
                            Return False
                        End If
                    End If
                End While
            End SyncLock
        Catch ex As System.Exception
            ' Ignore errors
        End Try

        ' Every exception is swallowed above without raising StatusChanged. A missing reply, a
        ' closed port and a lost connection therefore all end here as False, the same result as
        ' not transmitting.
        Return False
    End Function
#End Region

#Region "DCS Code (CN01)"
    ' Reads the current DCS code index from the rig via the "CN01" command (Menu 19).
    ' Yaesu CAT CN01 values:
    '   23 DN=000, 25 DN=001, 26 DN=002, 31 DN=003, 32 DN=004, 36 DN=005, 43 DN=006, 47 DN=007,
    '   51 DN=008, 53 DN=009, 54 DN=010, 65 DN=011, 71 DN=012, 72 DN=013, 73 DN=014, 74 DN=015,
    '   114 DN=016, 115 DN=017, 116 DN=018, 122 DN=019, 125 DN=020, 131 DN=021, 132 DN=022, 134 DN=023,
    '   143 DN=024, 145 DN=025, 152 DN=026, 155 DN=027, 156 DN=028, 162 DN=029, 165 DN=030, 172 DN=031,
    '   174 DN=032, 205 DN=033, 212 DN=034, 223 DN=035, 225 DN=036, 226 DN=037, 243 DN=038, 244 DN=039,
    '   245 DN=040, 246 DN=041, 251 DN=042, 252 DN=043, 255 DN=044, 261 DN=045, 263 DN=046, 265 DN=047,
    '   266 DN=048, 271 DN=049, 274 DN=050, 306 DN=051, 311 DN=052, 315 DN=053, 325 DN=054, 331 DN=055,
    '   332 DN=056, 343 DN=057, 346 DN=058, 351 DN=059, 356 DN=060, 364 DN=061, 365 DN=062, 371 DN=063,
    '   411 DN=064, 412 DN=065, 413 DN=066, 423 DN=067, 431 DN=068, 432 DN=069, 445 DN=070, 464 DN=071,
    '   465 DN=072, 466 DN=073, 503 DN=074, 506 DN=075, 516 DN=076, 532 DN=077, 546 DN=078, 565 DN=079,
    '   606 DN=080, 612 DN=081, 624 DN=082, 627 DN=083, 631 DN=084, 632 DN=085, 654 DN=086, 662 DN=087,
    '   664 DN=088, 703 DN=089, 712 DN=090, 723 DN=091, 731 DN=092, 732 DN=093, 734 DN=094, 743 DN=095,
    '   754 DN=096, 005 DI=097, 026 DI=098, 031 DI=099, 023 DI=100, 015 DI=101, 025 DI=102, 125 DI=103
    ' Response is "CN01nnn;", e.g. "CN01022;" = 132 DN DCS code.
    ' Returns a value between 0 and 103, or -1 if the radio did not respond or could not be read.
    Public Function GetDCSCodeIndex() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("CN01;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                While DateTime.Now < timeout
                    Dim message As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(message) Then
                        message = message.Trim().ToUpperInvariant()

                        ' The rig answers with a value of three digits, e.g. "CN01022;" for 132 DN DCS code.
                        If message.StartsWith("CN01") AndAlso message.EndsWith(";") Then
                            Dim index As Integer
                            ' This uses the same slice as the tone read, so "CN01022;" gives 22.
                            ' Only 0 to 103 counts; any other value keeps the loop reading.
                            If Integer.TryParse(message.Substring(4, message.Length - 5), index) AndAlso index >= 0 AndAlso index <= 103 Then
                                Return index
                            End If
                        End If
                    End If
                End While
            End SyncLock
        Catch e As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading DCS code.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    ' Sets the DCS code on the rig via the "CN01" command (Menu 19).
    ' Command is "CN01nnn;" (e.g. "CN01022;" = 132 DN DCS code), see the table above.
    ' Returns True if the command was sent and the rig confirmed the new value.
    Public Function SetDCSCodeIndex(index As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        If index < 0 OrElse index > 103 Then
            Return False
        End If

        Try
            ' Example: index 22 is sent as "CN01022;". The range check above keeps the value
            ' within three digits.
            Dim dcsCommand As String = "CN01" & index.ToString("000") & ";"

            SyncLock readLock
                serial.Write(dcsCommand)
            End SyncLock

            ' Give the rig time to apply the change before verifying.
            Threading.Thread.Sleep(300)

            For attempt As Integer = 1 To 5
                If GetDCSCodeIndex() = index Then
                    Return True
                End If
                Threading.Thread.Sleep(150)
            Next
        Catch e As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting DCS code.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function
#End Region

#Region "Data mode (packet / HF / VHF / UHF)"
    ' Reads the current data mode from the rig via the "EX062" command.
    ' Yaesu CAT Ex062 (Data Mode) values:
    '   0 = PSK      (response "EX0620;")
    '   1 = FSK      (response "EX0621;")
    ' Returns the numeric mode, or -1 if the radio did not respond or could not be read.
    Public Function GetDataMode() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("EX062;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                While DateTime.Now < timeout
                    Dim message As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(message) Then
                        message = message.Trim().ToUpperInvariant()

                        If message = "EX0620;" Then
                            Return 0 ' PSK
                        ElseIf message = "EX0621;" Then
                            Return 1 ' FSK
                        End If
                    End If
                End While
            End SyncLock
        Catch e As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading data mode.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    ' Sets the data mode on the rig via the "EX062" command.
    ' Yaesu CAT Ex062 (Data Mode) values:
    '   0 = PSK
    '   1 = FSK
    ' The command would be like "EX0620;" or "EX0621;".
    ' Returns True if the command was sent and the rig confirmed the new value (see "EX0620;" or "EX0621;" response).
    Public Function SetDataMode(value As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        If value < 0 OrElse value > 1 Then
            Return False
        End If

        Try
            ' value is 0 or 1 here, so ToString yields one digit, giving "EX0620;" or "EX0621;".
            Dim dataModeCommand As String = "EX062" & value.ToString() & ";"

            SyncLock readLock
                serial.Write(dataModeCommand)
            End SyncLock

            ' Give the rig time to apply the change before verifying.
            Threading.Thread.Sleep(300)

            ' As with the other setters, a rig that never confirms keeps this loop running for up
            ' to about 7 s.
            For attempt As Integer = 1 To 5
                If GetDataMode() = value Then
                    Return True
                End If
                Threading.Thread.Sleep(150)
            Next
        Catch e As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting data mode.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function
#End Region

#Region "Data input (SSB DATA / ACC / USB)"
    ' Reads the current data input setting from the rig via the "EX070" command.
    '
    ' Values:
    '   0 = DATA  (response "EX0700;")
    '   1 = USB   (response "EX0701;")
    '
    ' Returns -1 if the radio did not respond or could not be read.
    Public Function GetDataInput() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return -1
        End If

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("EX070;")

                Dim timeout As DateTime = DateTime.Now.AddMilliseconds(1200)

                While DateTime.Now < timeout
                    Dim message As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(message) Then
                        message = message.Trim().ToUpperInvariant()

                        ' The rig answers with a single digit, e.g. "EX0700;" for DATA
                        ' and "EX0701;" for USB.
                        If message = "EX0700;" Then
                            Return 0
                        ElseIf message = "EX0701;" Then
                            Return 1
                        End If
                    End If
                End While
            End SyncLock
        Catch e As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading data input.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function
#End Region

End Class
