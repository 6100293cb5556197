Imports System.IO.Ports

Partial Public Class CatManager

    ''' <summary>
    ''' Queries the current notch frequency from the radio.
    ''' </summary>
    ''' <returns>
    ''' The notch frequency (10-3200 Hz) or -1 if query fails or port not open
    ''' </returns>
    Public Function GetNotchFrequency() As Integer
        SyncLock readLock
            If serial Is Nothing OrElse Not serial.IsOpen Then
                Return -1
            End If

            Try
                ' Query notch frequency
                serial.Write("BP01;")

                ' Wait for response - but skip any unsolicited status messages
                Dim timeout = DateTime.Now.AddMilliseconds(700)
                ' Replies that do not match this query are skipped until the 700 ms deadline. If
                ' nothing matches by then, the function falls through to return -1.
                While DateTime.Now < timeout
                    Dim response As String = ReadNextMessage().Trim() ' Use ReadNextMessage

                    ' A message starting with "error" ends the wait at once with the failure
                    ' value.
                    If response.StartsWith("error") Then
                        Return -1
                    End If

                    ' Valid response for our query
                    Dim value As Integer
                    ' A reply is "BP01", three digits and ";", eight characters. The digits count
                    ' in 10 Hz steps, so "BP01123;" means 1230 Hz.
                    If response.StartsWith("BP01") AndAlso response.EndsWith(";") AndAlso response.Length = 8 _
                   AndAlso Integer.TryParse(response.Substring(4, 3), value) Then
                        ' A digit value of 0 or above 320 is not accepted. Such a reply is skipped
                        ' and the wait continues.
                        If value >= 1 AndAlso value <= 320 Then ' 320 = 3200 Hz
                            Return value * 10
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading notch frequency.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try

            Return -1
        End SyncLock
    End Function

    ''' <summary>
    ''' Sets the notch frequency on the radio.
    ''' </summary>
    ''' <param name="frequency">
    ''' Must be between 10 and 3200, in steps of 10. Values outside this range are clamped.
    ''' </param>
    ''' <returns>Whether the command succeeded</returns>
    Public Function SetNotchFrequency(frequency As Integer) As Boolean
        SyncLock readLock
            If serial Is Nothing OrElse Not serial.IsOpen Then
                Return False
            End If

            Try
                ' Clamp value to valid range and truncate to a multiple of 10
                frequency = Math.Max(10, Math.Min(3200, frequency))
                ' Integer division drops the last digit, so 1234 Hz is sent as "BP01123;" (1230
                ' Hz). After clamping, the sent value is always between 001 and 320.
                Dim value As Integer = frequency \ 10
                Dim valueStr As String = value.ToString("000")

                ' Set notch frequency
                serial.Write("BP01" & valueStr & ";")
                ' True means only that the write did not throw. No reply is read to confirm the
                ' radio took the value.
                Return True
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting notch frequency.")
                Return False
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

    Public Function GetContourEnabled() As Boolean?
        ' Null means the state is unknown: the port is closed, the read failed, or no valid reply
        ' arrived in time.
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return Nothing
        End If

        SyncLock readLock
            Try
                ' Query APF status
                serial.Write("CO00;")

                ' Wait for response - but skip any unsolicited status messages
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                While DateTime.Now < timeout
                    Dim response As String = ReadNextMessage()
                    ' Blank messages are skipped before trimming. This lets the loop poll until
                    ' the deadline.
                    If String.IsNullOrWhiteSpace(response) Then Continue While

                    response = response.Trim()

                    ' A reply is "CO00", four characters and ";", nine in all. Only "0000" and
                    ' "0001" are decided. Any other value keeps the wait going until the 1000 ms
                    ' deadline.
                    If response.StartsWith("CO00") AndAlso response.EndsWith(";") AndAlso response.Length = 9 Then
                        Select Case response.Substring(4, 4)
                            Case "0000" : Return False
                            Case "0001" : Return True
                        End Select
                    End If
                End While

            Catch
                ' Any failure here returns Nothing without raising StatusChanged.
                Return Nothing
            End Try
        End SyncLock

        Return Nothing ' Timeout or invalid response
    End Function

    Public Function SetContourEnabled(enabled As Boolean) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return False
        End If

        SyncLock readLock
            Try
                ' The enabled state is sent as the same four-character field that
                ' GetContourEnabled decodes.
                Dim valueStr As String = If(enabled, "0001", "0000")

                serial.Write("CO00" & valueStr & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Queries the current contour frequency from the radio.
    ''' </summary>
    ''' <returns>
    ''' The contour frequency (10-3200 Hz) or -1 if query fails or port not open
    ''' </returns>
    Public Function GetContourFrequency() As Integer
        SyncLock readLock
            If serial Is Nothing OrElse Not serial.IsOpen Then
                Return -1
            End If

            Try
                ' Query APF frequency
                serial.Write("CO01;")

                ' Wait for response - but skip any unsolicited status messages
                Dim timeout = DateTime.Now.AddMilliseconds(700)
                While DateTime.Now < timeout
                    Dim response As String = ReadNextMessage().Trim() ' Use ReadNextMessage

                    If response.StartsWith("error") Then
                        Return -1
                    End If

                    ' Valid response for our query
                    Dim value As Integer
                    ' A reply is "CO01", four digits and ";", nine characters. The digits are the
                    ' frequency in Hz, so "CO011230;" means 1230 Hz. Values outside 10 to 3200 are
                    ' skipped.
                    If response.StartsWith("CO01") AndAlso response.EndsWith(";") AndAlso response.Length = 9 _
                   AndAlso Integer.TryParse(response.Substring(4, 4), value) Then
                        If value >= 10 AndAlso value <= 3200 Then
                            Return value
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading contour frequency.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try

            Return -1
        End SyncLock
    End Function

    ''' <summary>
    ''' Sets the contour frequency on the radio.
    ''' </summary>
    ''' <param name="frequency">
    ''' Must be between 10 and 3200, in steps of 10. Values outside this range are clamped.
    ''' </param>
    ''' <returns> Whether the command succeeded.</returns>
    Public Function SetContourFrequency(frequency As Integer) As Boolean
        SyncLock readLock
            If serial Is Nothing OrElse Not serial.IsOpen Then
                Return False
            End If

            Try
                ' Clamp value to valid range and truncate to a multiple of 10
                frequency = Math.Max(10, Math.Min(3200, frequency))
                frequency = (frequency \ 10) * 10
                Dim valueStr As String = frequency.ToString("0000")

                serial.Write("CO01" & valueStr & ";")
                Return True
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting contour frequency.")
                Return False
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Determines the current RF power by reading the PC status.
    ''' </summary>
    ''' <returns>Percentage integer (5% to 100%) if successful, or -1 on error.</returns>
    Public Function GetRFPower() As Integer
        SyncLock readLock
            If serial Is Nothing OrElse Not serial.IsOpen Then
                Return -1
            End If

            Try
                ' Query power
                serial.Write("PC;")

                ' Wait for response - but skip any unsolicited status messages
                Dim timeout = DateTime.Now.AddMilliseconds(700)
                While DateTime.Now < timeout
                    Dim response As String = ReadNextMessage().Trim() ' Use ReadNextMessage

                    If response.StartsWith("error") Then
                        Return -1
                    End If

                    ' Valid response for our query
                    Dim value As Integer
                    ' A reply is "PC", three digits and ";", six characters. For example, "PC050;"
                    ' means 50 %. Readings outside 5 to 100 are skipped, and the wait continues.
                    If response.StartsWith("PC") AndAlso response.EndsWith(";") AndAlso response.Length = 6 _
                   AndAlso Integer.TryParse(response.Substring(2, 3), value) Then
                        If value >= 5 AndAlso value <= 100 Then
                            Return value
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading RF power.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try

            Return -1
        End SyncLock
    End Function

    ''' <summary>
    ''' Sets the RF power to a percentage integer.
    ''' </summary>
    ''' <param name="power">Must be between 5 and 100. Values outside this range are clamped.</param>
    ''' <returns>Whether the command succeeded.</returns>
    Public Function SetRFPower(power As Integer) As Boolean
        SyncLock readLock
            If serial Is Nothing OrElse Not serial.IsOpen Then
                Return False
            End If

            Try
                ' Clamp parameters
                power = Math.Max(5, Math.Min(100, power))
                Dim powerStr As String = power.ToString("000")

                ' Set powerlevel
                serial.Write("PC" & powerStr & ";")
                Return True
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting RF power.")
                Return False
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Get microphone gain (0-100)
    ''' </summary>
    Public Function GetMicGain() As Integer
        SyncLock readLock
            ' The port is not checked for null or open here. A missing or closed port throws
            ' inside this Try, and the empty Catch turns that into -1 with no status message.
            Try
                ' Input that is already pending is dropped before querying. This is why this
                ' method reads only one message, with no deadline loop and no skipping of other
                ' messages.
                serial.DiscardInBuffer()
                serial.Write("MG;")

                Dim response = ReadNextMessage()
                Dim value As Integer
                ' The length check keeps Substring(2, 3) in range. The trailing ";" is not
                ' checked. For example, "MG050;" reads as 50.
                If response.StartsWith("MG") AndAlso response.Length >= 5 AndAlso
           Integer.TryParse(response.Substring(2, 3), value) Then
                    Return value
                End If
            Catch
            End Try
            Return -1
        End SyncLock
    End Function

    ''' <summary>
    ''' Set microphone gain (0-100)
    ''' </summary>
    Public Function SetMicGain(value As Integer) As Boolean
        ' The value is clamped before the lock is taken. For example, 150 is sent as "MG100;" and
        ' -5 as "MG000;".
        If value < 0 Then value = 0
        If value > 100 Then value = 100

        SyncLock readLock
            Try
                ' Pending input is dropped before the command is sent.
                serial.DiscardInBuffer()
                serial.Write($"MG{value:000};")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Get SHIFT.
    ''' </summary>
    ''' <returns>
    ''' ±1200 Hz = passband moved by 1200 Hz, or <see cref="Integer.MinValue"/> on error.
    ''' </returns>
    Public Function GetIFShift() As Integer
        SyncLock readLock
            If serial Is Nothing OrElse Not serial.IsOpen Then
                ' Integer.MinValue marks failure here because negative shifts are valid readings.
                Return Integer.MinValue
            End If

            Try
                ' Query SHIFT
                serial.Write("IS0;")

                ' Wait for response - but skip any unsolicited status messages
                Dim timeout = DateTime.Now.AddMilliseconds(700)
                While DateTime.Now < timeout
                    Dim response As String = ReadNextMessage().Trim() ' Use ReadNextMessage

                    If response.StartsWith("error") Then
                        Return Integer.MinValue
                    End If

                    ' A reply is "IS0", a sign, four digits and ";", nine characters in all. For
                    ' example, "IS0-0140;" reads as -140.
                    If response.StartsWith("IS0") AndAlso response.EndsWith(";") AndAlso response.Length = 9 Then
                        Dim sign = response.Substring(3, 1)
                        Dim value As Integer

                        If Integer.TryParse(response.Substring(4, 4), value) Then
                            ' The sign is applied before it is checked. A reply with any other
                            ' sign character is still dropped by the next line, so the wait goes
                            ' on.
                            If sign = "-" Then value = -value
                            If sign <> "+" And sign <> "-" Then Continue While
                            ' Only multiples of 20 within ±1200 are accepted. Anything else is
                            ' skipped and the wait continues until the deadline.
                            If value >= -1200 AndAlso value <= 1200 AndAlso value Mod 20 = 0 Then
                                Return value
                            End If
                        End If
                    End If
                End While
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading SHIFT.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try

            Return Integer.MinValue
        End SyncLock
    End Function

    ''' <summary>
    ''' Sets the SHIFT.
    ''' </summary>
    ''' <param name="value">Must be between -1200 and 1200, in steps of 20. Values outside this range are clamped, and rounded to nearest 20.</param>
    ''' <returns> Whether the command succeeded.</returns>
    Public Function SetIFShift(value As Integer) As Boolean
        SyncLock readLock
            If serial Is Nothing OrElse Not serial.IsOpen Then
                Return False
            End If

            Try
                ' Clamp parameters
                value = Math.Max(-1200, Math.Min(1200, value))
                ' Rounds to the nearest step of 20, with halves going away from zero. For example,
                ' 30 gives 1.5 steps, so 2 steps, which is 40, and -30 gives -40. Clamping first
                ' keeps the result within ±1200, since 1200 is itself a multiple of 20.
                value = CInt(Math.Round(value / 20, MidpointRounding.AwayFromZero)) * 20
                ' Zero is sent with a plus sign, as "IS0+0000;".
                Dim sign = If(value < 0, "-", "+")

                ' Set SHIFT
                Dim valueStr As String = Math.Abs(value).ToString("0000")
                serial.Write("IS0" & sign & valueStr & ";")
                Return True
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting SHIFT.")
                Return False
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Get filter width.
    ''' </summary>
    ''' <returns>
    ''' Filter width in Hz or <see cref="Integer.MinValue"/> on error.
    ''' </returns>
    Public Function GetFilterWidth() As Integer
        SyncLock readLock
            If serial Is Nothing OrElse Not serial.IsOpen Then
                ' Integer.MinValue marks failure, which is the same sentinel GetIFShift uses.
                Return Integer.MinValue
            End If

            Try
                ' Query FILTER
                serial.Write("SH0;")

                ' Wait for response - but skip any unsolicited status messages
                Dim timeout = DateTime.Now.AddMilliseconds(700)
                While DateTime.Now < timeout
                    Dim response As String = ReadNextMessage().Trim() ' Use ReadNextMessage

                    If response.StartsWith("error") Then
                        Return Integer.MinValue
                    End If

                    ' Valid response for our query
                    Dim index As Integer
                    ' A reply is "SH0", a two-digit index and ";", six characters. For example,
                    ' "SH005;" decodes to 1100 Hz.
                    If response.StartsWith("SH0") AndAlso response.EndsWith(";") AndAlso response.Length = 6 _
                   AndAlso Integer.TryParse(response.Substring(3, 2), index) Then
                        ' Indices 0 and 7 both decode to 1500 Hz, so a width read back cannot tell
                        ' those two settings apart. An index above 21 matches no case, and the
                        ' wait continues.
                        Select Case index
                            Case 0 : Return 1500
                            Case 1 : Return 200
                            Case 2 : Return 400
                            Case 3 : Return 600
                            Case 4 : Return 850
                            Case 5 : Return 1100
                            Case 6 : Return 1350
                            Case 7 : Return 1500
                            Case 8 : Return 1650
                            Case 9 : Return 1800
                            Case 10 : Return 1950
                            Case 11 : Return 2100
                            Case 12 : Return 2200
                            Case 13 : Return 2300
                            Case 14 : Return 2400
                            Case 15 : Return 2500
                            Case 16 : Return 2600
                            Case 17 : Return 2700
                            Case 18 : Return 2800
                            Case 19 : Return 2900
                            Case 20 : Return 3000
                            Case 21 : Return 3200
                        End Select
                    End If
                End While
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading Filter Width.")
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
            End Try

            Return Integer.MinValue
        End SyncLock
    End Function

    ''' <summary>
    ''' Sets the filter width.
    ''' </summary>
    ''' <param name="value">Must be one of the correct values, else this function does nothing and returns False.</param>
    ''' <returns>Whether the command succeeded</returns>
    Public Function SetFilterWidth(value As Integer) As Boolean
        SyncLock readLock
            If serial Is Nothing OrElse Not serial.IsOpen Then
                Return False
            End If

            Try
                Dim index As Integer
                Select Case value
                    Case 200 : index = 1 : Exit Select
                    Case 400 : index = 2 : Exit Select
                    Case 600 : index = 3 : Exit Select
                    Case 850 : index = 4 : Exit Select
                    Case 1100 : index = 5 : Exit Select
                    Case 1350 : index = 6 : Exit Select
                    Case 1500 : index = 7 : Exit Select
                    Case 1650 : index = 8 : Exit Select
                    Case 1800 : index = 9 : Exit Select
                    Case 1950 : index = 10 : Exit Select
                    Case 2100 : index = 11 : Exit Select
                    Case 2200 : index = 12 : Exit Select
                    Case 2300 : index = 13 : Exit Select
                    Case 2400 : index = 14 : Exit Select
                    Case 2500 : index = 15 : Exit Select
                    Case 2600 : index = 16 : Exit Select
                    Case 2700 : index = 17 : Exit Select
                    Case 2800 : index = 18 : Exit Select
                    Case 2900 : index = 19 : Exit Select
                    Case 3000 : index = 20 : Exit Select
                    ' Any width not listed here returns False, and nothing is written to the port.
                    Case 3200 : index = 21 : Exit Select
                    Case Else : Return False
                End Select

                ' Set FILTER
                serial.Write($"SH0{index:00};")
                Return True
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting Filter Width.")
                Return False
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Sets the filter width.
    ''' </summary>
    ''' <param name="value">Must be one of the correct values, else this function does nothing and returns False.</param>
    ''' <returns>Whether the command succeeded</returns>
    Public Function SetFilterWidth(value As Integer, narrowMode As Boolean) As Boolean
        SyncLock readLock
            If serial Is Nothing OrElse Not serial.IsOpen Then
                Return False
            End If

            Try
                Dim index As Integer
                ' Narrow mode maps 200 to 1800 Hz onto indices 1 to 9, and wide mode maps 1800 to
                ' 3200 Hz onto indices 9 to 21. That matches the table GetFilterWidth decodes.
                ' 1800 is valid in both modes with the same index. A width outside the chosen mode
                ' returns False and sends nothing.
                If narrowMode Then
                    Select Case value
                        Case 200 : index = 1 : Exit Select
                        Case 400 : index = 2 : Exit Select
                        Case 600 : index = 3 : Exit Select
                        Case 850 : index = 4 : Exit Select
                        Case 1100 : index = 5 : Exit Select
                        Case 1350 : index = 6 : Exit Select
                        Case 1500 : index = 7 : Exit Select
                        Case 1650 : index = 8 : Exit Select
                        Case 1800 : index = 9 : Exit Select
                        Case Else : Return False
                    End Select
                Else
                    Select Case value
                        Case 1800 : index = 9 : Exit Select
                        Case 1950 : index = 10 : Exit Select
                        Case 2100 : index = 11 : Exit Select
                        Case 2200 : index = 12 : Exit Select
                        Case 2300 : index = 13 : Exit Select
                        Case 2400 : index = 14 : Exit Select
                        Case 2500 : index = 15 : Exit Select
                        Case 2600 : index = 16 : Exit Select
                        Case 2700 : index = 17 : Exit Select
                        Case 2800 : index = 18 : Exit Select
                        Case 2900 : index = 19 : Exit Select
                        Case 3000 : index = 20 : Exit Select
                        Case 3200 : index = 21 : Exit Select
                        Case Else : Return False
                    End Select
                End If

                ' Set FILTER
                serial.Write($"SH0{index:00};")
                Return True
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while setting Filter Width.")
                Return False
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

    Public Function GetSpeechProcessorEnabled() As Boolean?
        If serial Is Nothing OrElse Not serial.IsOpen Then
            Return Nothing
        End If

        SyncLock readLock
            Try
                ' Query speech processor status
                serial.Write("PR0;")

                ' Wait for response - but skip any unsolicited status messages
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                While DateTime.Now < timeout
                    Dim response As String = ReadNextMessage()
                    ' Blank messages are skipped. A message starting with "error" ends the wait
                    ' early.
                    If String.IsNullOrWhiteSpace(response) Then Continue While

                    response = response.Trim()

                    If response.StartsWith("error") Then
                        Return Nothing
                    End If

                    ' Valid response for our query
                    If response.StartsWith("PR0") AndAlso response.EndsWith(";") AndAlso response.Length = 5 Then
                        Select Case response.Substring(3, 1)
                            Case "0" : Return False
                            Case "1" : Return True
                        End Select
                    End If
                End While
            Catch ex As IO.IOException
                RaiseEvent StatusChanged("error: Connection lost while reading speech processor.")
                Return Nothing
            Catch ex As Exception
                RaiseEvent StatusChanged("error: " & ex.Message)
                Return Nothing
            End Try
        End SyncLock

        ' Reached when the 1000 ms deadline passes with no decisive reply.
        Return Nothing ' Timeout
    End Function

End Class
