#Region " Imports "

Imports System.Convert
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports Newtonsoft.Json

#End Region ' Imports

Partial Public Class CatManager

#Region " CAT Commands - CW Mode "

    ''' <summary>
    ''' Gets the current CW scanning state from the radio. CAT command: SC
    ''' </summary>
    ''' <returns>0 or 1 if OK, -1 if failed</returns>
    Public Function GetScanState() As Integer

        ' A closed or missing port returns -1 without raising StatusChanged.
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        Try
            SyncLock readLock

                ' Stale replies from earlier commands are dropped so that the first matching
                ' message belongs to this query. readBuffer is reset together with the port
                ' buffer.
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("SC;")

                ' This is one overall deadline for the query, not a per-read timeout.
                ' Unrecognised messages are skipped until it passes.
                Dim timeoutInMS As Integer = 1200
                Dim waitUntil As Date = Date.Now.AddMilliseconds(timeoutInMS)
                ' If neither "SC0;" nor "SC1;" arrives before the deadline, the loop ends and
                ' the method falls through to return -1.
                Do While Date.Now < waitUntil

                    Dim CATResponse As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(CATResponse) Then

                        CATResponse = CATResponse.Trim.ToUpperInvariant
                        If CATResponse = "SC0;" Then
                            Return 0
                        ElseIf CATResponse = "SC1;" Then
                            Return 1
                        End If

                    End If

                Loop

            End SyncLock
        Catch ex As IO.IOException
            ' This must stay ahead of the general Exception catch, which would otherwise also
            ' take IOException.
            RaiseEvent StatusChanged("error: Connection lost while reading scan state.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Sets the current CW scanning state in the radio. CAT command: SC0; or SC1;
    ''' </summary>
    ''' <returns>True if verified set, otherwise False</returns>
    Public Function SetScan(ByVal enabled As Boolean) As Boolean

        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        Dim turn As String = If(enabled, "SC1;", "SC0;")

        Try

            ' The lock covers only the write. It is released before the sleep and the polling,
            ' so other callers are not blocked for the wait, and each GetScanState call takes
            ' the lock again on its own.
            SyncLock readLock
                serial.Write(turn)
            End SyncLock

            ' This gives the radio time to act before the first read-back. Worst case for the
            ' whole call is 300 + 5 × 1200 + 5 × 150 = 7050 ms, because every failed poll
            ' waits its full read timeout and then sleeps.
            Thread.Sleep(300)

            Dim intTargetState As Integer = If(enabled, 1, 0)

            ' Poll up to 5 times to verify the scan state was actually set.
            For lngLoop = 1 To 5
                ' GetScanState returns -1 on failure, and -1 never equals a target of 0 or 1,
                ' so a failed read just counts as one more attempt. Each failed read can raise
                ' its own StatusChanged, giving up to five error events per call.
                If GetScanState() = intTargetState Then
                    Return True
                End If
                Thread.Sleep(150)
            Next

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting scan state.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Gets the current CW Break-In state from the radio. CAT command: BI
    ''' </summary>
    ''' <returns>0 or 1 if OK, -1 if failed</returns>
    Public Function GetBreakInState() As Integer

        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        Try

            SyncLock readLock

                serial.DiscardInBuffer()
                serial.Write("BI;")
                ' A fixed 250 ms wait is followed by a single ReadExisting, so any reply
                ' arriving after that is not seen and the method returns -1.
                Thread.Sleep(250)

                Dim strResult As String = serial.ReadExisting().Trim()
                ' Unlike the ReadNextMessage queries, this reply is not upper-cased, and only
                ' the start of whatever text arrived is checked.
                If strResult.StartsWith("BI") AndAlso strResult.Length >= 3 Then
                    ' For example, "BI1;" gives Substring(2, 1) = "1". Any digit is returned,
                    ' not only 0 or 1. A non-digit makes Integer.Parse throw, which the catch
                    ' turns into a StatusChanged event and a return of -1.
                    Return Integer.Parse(strResult.Substring(2, 1))
                End If

            End SyncLock

        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Sets the current CW Break-In state in the radio. CAT command: BI0; or BI1;
    ''' </summary>
    ''' <returns>True if verified set, otherwise False</returns>
    Public Function SetBreakIn(ByVal enabled As Boolean) As Boolean

        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        Dim turn As String = If(enabled, "BI1;", "BI0;")

        Try

            SyncLock readLock
                serial.Write(turn)
            End SyncLock

            Thread.Sleep(300)

            Dim intTargetState As Integer = If(enabled, 1, 0)

            ' Poll up to 5 times to verify the CW Break-In state was actually set.
            For lngLoop = 1 To 5
                If GetBreakInState() = intTargetState Then Return True
                Thread.Sleep(150)
            Next

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting Break-In state.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Gets the current Full Break-In state from the radio. CAT command: EX056
    ''' </summary>
    ''' <returns>0 or 1 if OK, -1 if failed</returns>
    Public Function GetFullBreakInState() As Integer

        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        Try

            SyncLock readLock

                serial.DiscardInBuffer()
                serial.Write("EX056;")
                Thread.Sleep(250)

                Dim strResult As String = serial.ReadExisting().Trim()
                If strResult.StartsWith("EX056") AndAlso strResult.Length >= 6 Then
                    ' For example, "EX0561;" gives Substring(5, 1) = "1". The length check
                    ' keeps Substring within range.
                    Return Integer.Parse(strResult.Substring(5, 1))
                End If

            End SyncLock

        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Sets the current Full Break-In state in the radio. CAT command: EX0560; or EX0561;
    ''' </summary>
    ''' <returns>True if verified set, otherwise False</returns>
    Public Function SetFullBreakIn(ByVal enabled As Boolean) As Boolean

        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        Dim turn As String = If(enabled, "EX0561;", "EX0560;")

        Try

            SyncLock readLock
                serial.Write(turn)
            End SyncLock

            Thread.Sleep(300)

            Dim intTargetState As Integer = If(enabled, 1, 0)

            ' Poll up to 5 times to verify the Full Break-In state was actually set.
            For lngLoop = 1 To 5
                If GetFullBreakInState() = intTargetState Then Return True
                Thread.Sleep(150)
            Next

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting Full Break-In state.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Gets the current CW keyer speed from the radio. CAT command: KS
    ''' </summary>
    ''' <returns>Speed value 4-60 if OK, -1 if failed</returns>
    Public Function GetCWSpeed() As Integer

        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        Try

            SyncLock readLock

                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("KS;")

                Dim timeoutInMS As Integer = 1200
                Dim waitUntil As Date = Date.Now.AddMilliseconds(timeoutInMS)

                Do While Date.Now < waitUntil

                    Dim CATResponse As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(CATResponse) Then

                        CATResponse = CATResponse.Trim.ToUpperInvariant
                        ' Response format: KS###; where ### is 004-060.
                        If CATResponse.StartsWith("KS") AndAlso CATResponse.EndsWith(";") AndAlso CATResponse.Length = 6 Then
                            Dim intSpeed As Integer
                            If Integer.TryParse(CATResponse.Substring(2, 3), intSpeed) Then
                                If intSpeed >= 4 AndAlso intSpeed <= 60 Then
                                    Return intSpeed
                                End If
                            End If
                        End If

                    End If

                Loop

            End SyncLock

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading CW speed.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Sets the CW keyer speed in the radio (4-60 WPM). CAT command: KS###;
    ''' </summary>
    ''' <returns>True if verified set, otherwise False</returns>
    Public Function SetCWSpeed(ByVal speed As Integer) As Boolean

        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        ' The speed is clamped before sending, so 70 becomes 60 and 0 becomes 4. Verification
        ' compares against the clamped value, so SetCWSpeed(70) returns True when the radio
        ' reports 60.
        speed = Math.Max(4, Math.Min(60, speed))

        ' Radio requires three digits: 4 to "004", 15 to "015".
        Dim strCommand As String = "KS" & speed.ToString("000") & ";"

        Try

            SyncLock readLock
                serial.Write(strCommand)
            End SyncLock

            Thread.Sleep(300)

            For lngLoop = 1 To 5
                If GetCWSpeed() = speed Then
                    Return True
                End If
                Thread.Sleep(150)
            Next

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting CW speed.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Gets the current keyer state from the radio. CAT command: KR
    ''' </summary>
    ''' <returns>0 or 1 if OK, -1 if failed</returns>
    Public Function GetKeyerState() As Integer

        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        Try

            SyncLock readLock

                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("KR;")

                Dim timeoutInMS As Integer = 1200
                Dim waitUntil As Date = Date.Now.AddMilliseconds(timeoutInMS)

                Do While Date.Now < waitUntil

                    Dim CATResponse As String = ReadNextMessage()

                    If Not String.IsNullOrWhiteSpace(CATResponse) Then

                        CATResponse = CATResponse.Trim.ToUpperInvariant
                        If CATResponse = "KR0;" Then
                            Return 0
                        ElseIf CATResponse = "KR1;" Then
                            Return 1
                        End If

                    End If

                Loop

            End SyncLock

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading keyer state.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Sets the current keyer state in the radio. CAT command: KR0; or KR1;
    ''' </summary>
    ''' <returns>True if verified set, otherwise False</returns>
    Public Function SetKeyer(ByVal enabled As Boolean) As Boolean

        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        Dim turn As String = If(enabled, "KR1;", "KR0;")

        Try

            SyncLock readLock
                serial.Write(turn)
            End SyncLock

            Thread.Sleep(300)

            Dim intTargetState As Integer = If(enabled, 1, 0)

            ' Poll up to 5 times to verify the keyer state was actually set.
            For lngLoop = 1 To 5
                If GetKeyerState() = intTargetState Then Return True
                Thread.Sleep(150)
            Next

        Catch ex As IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting keyer state.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False

    End Function

#End Region ' CAT Commands - CW Mode

#Region " CAT Commands - Sub Receiver "

    ''' <summary>
    ''' Gets the current FAST state from the radio. CAT command: FS
    ''' </summary>
    ''' <returns>True if enabled, False otherwise</returns>
    Public Function GetFast() As Boolean

        ' Radio responds "FS1;" or "FS0;".
        Dim responses As List(Of String) = ExecuteRawCATCommand("FS;", 1500)
        ' No reply and a reply of "FS0;" both return False, so callers cannot tell a failed
        ' read from FAST being off.
        If responses Is Nothing OrElse responses.Count = 0 Then Return False

        ' The first recognised response wins, and any later ones are ignored.
        For Each response As String In responses
            Dim trimmed As String = response.Trim.ToUpperInvariant
            If trimmed = "FS1;" Then Return True
            If trimmed = "FS0;" Then Return False
        Next

        Return False

    End Function

    ''' <summary>
    ''' Sets the current FAST state in the radio. CAT command: FS0; or FS1;
    ''' </summary>
    ''' <returns>True if verified set, otherwise False</returns>
    Public Function SetFast(ByVal enabled As Boolean) As Boolean

        Dim turn As String = If(enabled, "FS1;", "FS0;")
        ' There is only one read-back after a 150 ms pause, with no retries as in the CW
        ' setters.
        SendCommand(turn)

        ' Allow the radio time to process the set command.
        Thread.Sleep(150)

        Dim responses As List(Of String) = ExecuteRawCATCommand("FS;", 1500)
        If responses Is Nothing OrElse responses.Count = 0 Then Return False

        Dim strExpected As String = If(enabled, "FS1;", "FS0;")
        For Each response As String In responses
            ' Success needs an exact match of any returned message after trimming and
            ' upper-casing.
            If response.Trim.ToUpperInvariant = strExpected Then Return True
        Next

        Return False

    End Function

    ''' <summary>
    ''' Gets the current Lock state from the radio. This option freezes the function operation
    ''' specified by KY that has been OFF screen. CAT command: LK
    ''' </summary>
    ''' <returns>True if enabled, False otherwise</returns>
    Public Function GetLock() As Boolean

        ' Radio responds "LK1;" or "LK0;".
        Dim responses As List(Of String) = ExecuteRawCATCommand("LK;", 1500)
        ' No reply and a reply of "LK0;" both return False.
        If responses Is Nothing OrElse responses.Count = 0 Then Return False

        For Each response As String In responses
            Dim trimmed As String = response.Trim.ToUpperInvariant
            If trimmed = "LK1;" Then Return True
            If trimmed = "LK0;" Then Return False
        Next

        Return False

    End Function

    ''' <summary>
    ''' Sets the current Lock state in the radio. CAT command: LK0; or LK1;
    ''' </summary>
    ''' <returns>True if verified set, otherwise False</returns>
    Public Function SetLock(ByVal enabled As Boolean) As Boolean

        Dim turn As String = If(enabled, "LK1;", "LK0;")
        SendCommand(turn)

        ' Allow the radio time to process the set command.
        Thread.Sleep(150)

        Dim responses As List(Of String) = ExecuteRawCATCommand("LK;", 1500)
        If responses Is Nothing OrElse responses.Count = 0 Then Return False

        Dim strExpected As String = If(enabled, "LK1;", "LK0;")
        For Each response As String In responses
            If response.Trim.ToUpperInvariant = strExpected Then Return True
        Next

        Return False

    End Function

#End Region ' CAT Commands - Sub Receiver

#Region " CAT Commands - Data Mode "

    ''' <summary>
    ''' Gets the current Data Sub state in the radio. This option switches between the two data
    ''' modes specified from the menu.  CAT command: MD0
    ''' </summary>
    ''' <returns>True if MD0C, False if MD02</returns>
    Public Function GetUSBDMode() As Boolean

        ' Radio responds "MD0C;" or "MD02;".
        Dim responses As List(Of String) = ExecuteRawCATCommand("MD0;", 1500)
        ' A return of False covers "MD02;", no reply, and any other mode code.
        If responses Is Nothing OrElse responses.Count = 0 Then Return False

        For Each response As String In responses
            Dim trimmed As String = response.Trim.ToUpperInvariant
            If trimmed = "MD0C;" Then Return True
            If trimmed = "MD02;" Then Return False
        Next

        Return False

    End Function

    ''' <summary>
    ''' Toggles Data Sub data mode in the radio. This option switches between the two data
    ''' modes specified from the menu. CAT commands: MD01; / MD08; or MD02; / MD0C;
    ''' </summary>
    ''' <returns>1 for Success, 0 for Fail, -1 for Exception</returns>
    Public Function ToggleDataSidebandMode() As Integer

        ' Radio responds "MD0n;" with the current mode code.
        Dim responses As List(Of String) = ExecuteRawCATCommand("MD0;", 1500)
        If responses Is Nothing OrElse responses.Count = 0 Then Return -1

        ' Finding the data sideband mode.
        Dim response As String = ""
        ' Only the first response starting with "MD0" and ending in ";" is used.
        For Each indResponse As String In responses
            Dim indTrimmed As String = indResponse.Trim.ToUpperInvariant

            ' If the response is valid, store it and exit the loop.
            If indTrimmed.StartsWith("MD0") AndAlso indTrimmed.EndsWith(";") Then
                response = indTrimmed
                Exit For
            End If
        Next

        ' Verifying the data sideband mode.
        If response = "" Then Return -1

        ' Toggling the data sideband mode.
        Dim strNewMode As String

        ' The toggle only works within the pairs 1/8 and 2/C. Any other current mode returns 0
        ' without sending anything. A missing reply, or a read-back that does not match,
        ' returns -1 instead.
        Select Case response
            Case "MD01;" : strNewMode = "MD08;"
            Case "MD08;" : strNewMode = "MD01;"
            Case "MD02;" : strNewMode = "MD0C;"
            Case "MD0C;" : strNewMode = "MD02;"
            Case Else : Return 0
        End Select

        SendCommand(strNewMode)

        ' Allow the radio time to process the set command.
        Thread.Sleep(150)

        Dim responses2 As List(Of String) = ExecuteRawCATCommand("MD0;", 1500)
        If responses2 Is Nothing OrElse responses2.Count = 0 Then Return -1

        For Each newResponse As String In responses2
            If newResponse.Trim.ToUpperInvariant = strNewMode Then Return 1
        Next

        Return -1

    End Function

#End Region

#Region " CAT Commands - RTTY Shift It "

    ''' <summary>
    ''' Gets the current Shift value from the radio. CAT command: EX100
    ''' </summary>
    ''' <returns>0 = 170Hz, 1 = 200Hz, 2 = 425Hz, 3 = 850Hz, or -1 = Failed</returns>
    Public Function GetRTTYShiftIndex() As Integer

        ' Radio responds "EX100n;" where n is index 0-3.
        Dim responses As List(Of String) = ExecuteRawCATCommand("EX100;", 1500)
        If responses Is Nothing OrElse responses.Count = 0 Then Return -1

        For Each response As String In responses
            Dim trimmed As String = response.Trim.ToUpperInvariant
            ' The first recognised response wins. Any other text returns -1.
            If trimmed = "EX1000;" Then Return 0
            If trimmed = "EX1001;" Then Return 1
            If trimmed = "EX1002;" Then Return 2
            If trimmed = "EX1003;" Then Return 3
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Sets the current Shift set in the radio. CAT command: EX100n;
    ''' </summary>
    ''' <returns>True if verified set, otherwise False</returns>
    Public Function SetRTTYShiftIndex(ByVal index As Integer) As Boolean

        ' An out-of-range index returns False before anything is sent. Valid indexes give one
        ' digit, for example "EX1002;".
        If index < 0 OrElse index > 3 Then Return False

        Dim strCommand As String = "EX100" & index.ToString & ";"
        SendCommand(strCommand)

        ' Allow the radio time to process the set command.
        Thread.Sleep(150)

        Dim responses As List(Of String) = ExecuteRawCATCommand("EX100;", 1500)
        If responses Is Nothing OrElse responses.Count = 0 Then Return False

        Dim strExpected As String = "EX100" & index.ToString & ";"
        For Each response As String In responses
            If response.Trim.ToUpperInvariant = strExpected Then Return True
        Next

        Return False

    End Function

    ''' <summary>
    ''' Gets the current Mark value from the radio. CAT command: EX101
    ''' </summary>
    ''' <returns>0 = 2125Hz, 1 = 1475Hz, or -1 = Failed</returns>
    Public Function GetRTTYMarkIndex() As Integer

        ' Radio responds "EX101n;" where n is index 0-1.
        Dim responses As List(Of String) = ExecuteRawCATCommand("EX101;", 1500)
        If responses Is Nothing OrElse responses.Count = 0 Then Return -1

        For Each response As String In responses
            Dim trimmed As String = response.Trim.ToUpperInvariant
            If trimmed = "EX1010;" Then Return 0
            If trimmed = "EX1011;" Then Return 1
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Sets the current Mark set in the radio. CAT command: EX101n;
    ''' </summary>
    ''' <returns>True if verified set, otherwise False</returns>
    Public Function SetRTTYMarkIndex(ByVal index As Integer) As Boolean

        ' Only indexes 0 and 1 are accepted. Anything else returns False without sending.
        If index < 0 OrElse index > 1 Then Return False

        Dim strCommand As String = "EX101" & index.ToString & ";"
        SendCommand(strCommand)

        ' Allow the radio time to process the set command.
        Thread.Sleep(150)

        Dim responses As List(Of String) = ExecuteRawCATCommand("EX101;", 1500)
        If responses Is Nothing OrElse responses.Count = 0 Then Return False

        Dim strExpected As String = "EX101" & index.ToString & ";"
        For Each response As String In responses
            If response.Trim.ToUpperInvariant = strExpected Then Return True
        Next

        Return False

    End Function

#End Region

#Region " CAT Commands - FM Mode "

    ''' <summary>
    ''' Gets the current narrow state from the radio. CAT command: NA
    ''' </summary>
    ''' <returns>0 or 1, or -1 if failed</returns>
    Public Function GetNarrow() As Integer

        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        ' Here the lock is taken outside the Try, so it is released on every exit path,
        ' including the early return inside the loop.
        SyncLock readLock

            ' Exceptions here are swallowed without raising StatusChanged, so a lost
            ' connection shows up only as -1.
            Try

                serial.DiscardInBuffer()
                ' The query and the reply share the "NA0" prefix, and the state is the digit
                ' that follows it.
                serial.Write("NA0;")

                Dim waitUntil As Date = Date.Now.AddMilliseconds(1000)
                Dim buffer As String = ""

                While Date.Now < waitUntil

                    Dim CATResponse As String = serial.ReadExisting()
                    If Not String.IsNullOrWhiteSpace(CATResponse) Then

                        buffer &= CATResponse
                        CATResponse = buffer.Trim()

                        If CATResponse.StartsWith("NA0") AndAlso CATResponse.EndsWith(";") Then
                            Dim result As Integer
                            ' For example, the reply "NA01;" gives Substring(3, 1) = "1". The
                            ' ReadExisting chunks are appended and checked together.
                            If Integer.TryParse(CATResponse.Substring(3, 1), result) Then
                                If result = 0 OrElse result = 1 Then
                                    Return result
                                End If
                            End If
                        End If

                    End If

                    ' This short pause keeps the loop from spinning on an empty port while it
                    ' waits for the 1000 ms deadline.
                    Thread.Sleep(10)

                End While

            Catch ex As Exception
            End Try

        End SyncLock

        Return -1

    End Function

    ''' <summary>
    ''' Sets the current narrow state in the radio. CAT command: NA0[0/1];
    ''' </summary>
    ''' <returns>True if set, otherwise False</returns>
    Public Function SetNarrow(ByVal enabled As Boolean) As Boolean

        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        Dim strSetNarrowValue As String = If(enabled, "1", "0")

        SyncLock readLock

            Try

                serial.Write("NA0" & strSetNarrowValue & ";")

                ' True only means the write did not throw. Unlike the other setters, the
                ' narrow state is not read back.
                Return True

            Catch ex As Exception
                Return False
            End Try

        End SyncLock

    End Function

#End Region ' CAT Commands - FM Mode

End Class
