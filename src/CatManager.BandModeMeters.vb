' Sends text commands over a shared serial port and reads their semicolon-terminated replies, to
' set band, mode, attenuator, preamp, notch, noise blanker and noise reduction, and to read the
' mode and meter values. Every method first checks that the port exists and is open, then does all
' of its port work inside SyncLock readLock. Setters only write, and they return True once the
' write succeeds; they neither wait for nor check a reply. Getters clear the input buffer, send a
' query and poll for up to one second, returning -1 (or an empty string for the mode) on timeout,
' an unexpected reply or an exception.
Imports System.IO.Ports
Imports System.Threading

Partial Public Class CatManager
#Region "CAT Control Methods"
    ' CAT Control Methods

    ' Band
    Public Function SetBand(bandCode As String) As Boolean
        ' Returns False without touching the port when it is missing or closed, so callers get a
        ' failure value instead of an exception; the other methods open with the same guard.
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        ' Only these two-character codes are sent. Anything else, including single digits such as
        ' "5" and codes 11 to 14, returns False before any write. The matching Case is empty on
        ' purpose, so a valid code falls through to the write.
        Select Case bandCode
            Case "00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "15", "16"
            Case Else
                Return False
        End Select
        ' Writes also take readLock, so a command cannot land between another thread's query and
        ' its reply read.
        SyncLock readLock
            Try
                ' The valid code "05" becomes the command "BS05;". True means the write completed,
                ' not that the band change was accepted.
                serial.Write("BS" & bandCode & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function
    ' Mode
    Public Function GetMode() As String
        If serial Is Nothing OrElse Not serial.IsOpen Then Return ""
        SyncLock readLock
            Try
                ' Stale bytes from earlier traffic are dropped so that the next ReadTo sees only
                ' this query's reply.
                serial.DiscardInBuffer()
                serial.Write("MD0;")
                ' ReadTo blocks until ';' arrives or the port's read timeout elapses, and it
                ' returns the text without the ';'. A timeout throws, and the Catch below turns it
                ' into "". Upper-casing lets a reply such as "md0c" still match "MD0C".
                Dim response As String = serial.ReadTo(";").Trim().ToUpperInvariant()
                ' Each reply code maps to a name that SetMode also accepts, so a GetMode result
                ' can be passed back to SetMode unchanged; unknown codes yield "".
                Select Case response
                    Case "MD01" : Return "LSB"
                    Case "MD02" : Return "USB"
                    Case "MD03" : Return "CW-USB"
                    Case "MD04" : Return "FM"
                    Case "MD05" : Return "AM"
                    Case "MD06" : Return "RTTY-LSB"
                    Case "MD07" : Return "CW-LSB"
                    Case "MD08" : Return "DATA-LSB"
                    Case "MD09" : Return "RTTY-USB"
                    Case "MD0A" : Return "DATA-FM"
                    Case "MD0B" : Return "FM-N"
                    Case "MD0C" : Return "DATA-USB"
                    Case "MD0D" : Return "AM-N"
                    Case "MD0E" : Return "C4FM"
                    Case Else : Return ""
                End Select
            Catch
                Return ""
            End Try
        End SyncLock
    End Function
    ''' <summary>
    ''' Translates a mode name into the single character sent after "MD0". The name is trimmed and
    ''' matched case-insensitively, and CW-U and CW-L are accepted as short forms. For example, "
    ''' data-usb " becomes "DATA-USB", which gives code "C" and the command "MD0C;".
    ''' </summary>
    Public Function SetMode(modeName As String) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        Dim modeCode As String
        Select Case modeName.Trim().ToUpperInvariant()
            Case "LSB" : modeCode = "1"
            Case "USB" : modeCode = "2"
            Case "CW-USB", "CW-U" : modeCode = "3"
            Case "FM" : modeCode = "4"
            Case "AM" : modeCode = "5"
            Case "RTTY-LSB" : modeCode = "6"
            Case "CW-LSB", "CW-L" : modeCode = "7"
            Case "DATA-LSB" : modeCode = "8"
            Case "RTTY-USB" : modeCode = "9"
            Case "DATA-FM" : modeCode = "A"
            Case "FM-N" : modeCode = "B"
            Case "DATA-USB" : modeCode = "C"
            Case "AM-N" : modeCode = "D"
            Case "C4FM" : modeCode = "E"
            ' Unrecognized names return False before the lock is taken, so nothing is written.
            Case Else : Return False
        End Select

        SyncLock readLock
            Try
                serial.Write("MD0" & modeCode & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function
    ' S-Meter
    Public Function GetSMeter() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1
        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write("SM0;")
                ' The one-second deadline bounds the polling loop. Each pass sleeps 10 ms, so
                ' roughly 100 reads happen before -1 is returned.
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                Dim buffer As String = ""
                While DateTime.Now < timeout
                    ' ReadExisting returns whatever has arrived so far, and each pass appends it
                    ' to buffer and tests all of it. A reply that arrives in pieces matches once
                    ' its last piece is in.
                    Dim resp = serial.ReadExisting()
                    If Not String.IsNullOrWhiteSpace(resp) Then
                        buffer &= resp
                        resp = buffer.Trim()
                        Dim val As Integer
                        ' A reply counts only when the trimmed buffer both starts with the query
                        ' prefix and ends with ';'. For "SM0123;" the length is 7, so Substring(3,
                        ' 3) yields "123" and the method returns 123. A non-numeric middle keeps
                        ' the loop running until the timeout.
                        If resp.StartsWith("SM0") AndAlso resp.EndsWith(";") Then
                            If Integer.TryParse(resp.Substring(3, resp.Length - 4), val) Then
                                Return val
                            End If
                        End If
                    End If
                    ' Sleeping between reads keeps the loop from spinning while bytes trickle in.
                    Thread.Sleep(10)
                End While
            Catch
            End Try
            ' Reached both on timeout and after any exception caught above, so -1 covers both
            ' cases.
            Return -1
        End SyncLock
    End Function
    ''' <summary>
    ''' Shared by the six meter getters below. It sends "RM" plus the meter number and polls the
    ''' same way GetSMeter does. The digits are taken from index 3 onward, which lines up with the
    ''' prefix only because every meter number passed here is a single digit. For "RM5120;",
    ''' Substring(3, 3) gives "120".
    ''' </summary>
    Private Function GetMeterValue(meterNumber As Integer) As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1
        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write($"RM{meterNumber};")
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                Dim buffer As String = ""
                While DateTime.Now < timeout
                    Dim resp = serial.ReadExisting()
                    If Not String.IsNullOrWhiteSpace(resp) Then
                        buffer &= resp
                        resp = buffer.Trim()
                        Dim val As Integer
                        If resp.StartsWith("RM" & meterNumber.ToString()) AndAlso resp.EndsWith(";") Then
                            If Integer.TryParse(resp.Substring(3, resp.Length - 4), val) Then
                                Return val
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
            End Try
            Return -1
        End SyncLock
    End Function
    ''' <summary>
    ''' Meter numbers 3 to 8 select which reading is returned. The parsed integer is passed through
    ''' as is, and -1 means no valid reply arrived in time.
    ''' </summary>
    Public Function GetCompression() As Integer
        Return GetMeterValue(3) ' Compression
    End Function
    Public Function GetALC() As Integer
        Return GetMeterValue(4) ' ALC
    End Function
    Public Function GetPower() As Integer
        Return GetMeterValue(5) ' Power
    End Function
    Public Function GetSWR() As Integer
        Return GetMeterValue(6) ' SWR
    End Function
    Public Function GetCurrent() As Integer
        Return GetMeterValue(7) ' Current
    End Function
    Public Function GetVoltage() As Integer
        Return GetMeterValue(8) ' Voltage
    End Function
    ' Attenuator
    Public Function GetATT() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1
        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write("RA0;")
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                Dim buffer As String = ""
                While DateTime.Now < timeout
                    Dim resp = serial.ReadExisting()
                    If Not String.IsNullOrWhiteSpace(resp) Then
                        buffer &= resp
                        resp = buffer.Trim()
                        Dim val As Integer
                        ' Only the single character after "RA0" is parsed, and only 0 or 1 counts
                        ' as a state. A reply such as "RA02;" is ignored, and polling continues
                        ' until the timeout.
                        If resp.StartsWith("RA0") AndAlso resp.EndsWith(";") AndAlso Integer.TryParse(resp.Substring(3, 1), val) Then
                            If val = 0 OrElse val = 1 Then
                                Return val
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
            End Try
            Return -1
        End SyncLock
    End Function
    Public Function SetATT(enabled As Boolean) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        ' The Boolean is sent as "1" or "0", so SetATT(True) writes "RA01;", the same form GetATT
        ' reads back.
        Dim onOffValue = If(enabled, "1", "0")
        SyncLock readLock
            Try
                serial.Write("RA0" & onOffValue & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function
    ' Preamp
    Public Function GetPreampMode() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1
        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write("PA0;")
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                Dim buffer As String = ""
                While DateTime.Now < timeout
                    Dim resp = serial.ReadExisting()
                    If Not String.IsNullOrWhiteSpace(resp) Then
                        buffer &= resp
                        resp = buffer.Trim()
                        Dim val As Integer
                        If resp.StartsWith("PA0") AndAlso resp.EndsWith(";") AndAlso Integer.TryParse(resp.Substring(3, 1), val) Then
                            ' Three states, 0 to 2, are valid, matching the range that
                            ' SetPreampMode enforces.
                            If val >= 0 AndAlso val <= 2 Then
                                Return val
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
            End Try
            Return -1
        End SyncLock
    End Function
    Public Function SetPreampMode(mode As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        ' Out-of-range modes are rejected rather than clamped, unlike SetNoiseBlankerLevel; mode 2
        ' produces "PA02;".
        If mode < 0 OrElse mode > 2 Then Return False
        SyncLock readLock
            Try
                serial.Write("PA0" & mode.ToString() & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function
    ' DNF/Auto Notch
    Public Function GetDNF() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1
        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write("BC0;")
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                Dim buffer As String = ""
                While DateTime.Now < timeout
                    Dim resp = serial.ReadExisting()
                    If Not String.IsNullOrWhiteSpace(resp) Then
                        buffer &= resp
                        resp = buffer.Trim()
                        Dim val As Integer
                        ' Uses the same one-digit parse and 0-or-1 check as GetATT, with the "BC0"
                        ' prefix.
                        If resp.StartsWith("BC0") AndAlso resp.EndsWith(";") AndAlso Integer.TryParse(resp.Substring(3, 1), val) Then
                            If val = 0 OrElse val = 1 Then
                                Return val
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
            End Try
            Return -1
        End SyncLock
    End Function
    Public Function SetDNF(enabled As Boolean) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        ' SetDNF(False) writes "BC00;".
        Dim onOffValue = If(enabled, "1", "0")
        SyncLock readLock
            Try
                serial.Write("BC0" & onOffValue & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function
    ' Noise Blanker
    Public Function GetNoiseBlanker() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1
        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write("NB0;")
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                Dim buffer As String = ""
                While DateTime.Now < timeout
                    Dim resp = serial.ReadExisting()
                    If Not String.IsNullOrWhiteSpace(resp) Then
                        buffer &= resp
                        resp = buffer.Trim()
                        Dim val As Integer
                        ' Uses the same one-digit parse and 0-or-1 check as GetATT, with the "NB0"
                        ' prefix.
                        If resp.StartsWith("NB0") AndAlso resp.EndsWith(";") AndAlso Integer.TryParse(resp.Substring(3, 1), val) Then
                            If val = 0 OrElse val = 1 Then
                                Return val
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
            End Try
            Return -1
        End SyncLock
    End Function
    Public Function SetNoiseBlanker(enabled As Boolean) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        Dim onOffValue = If(enabled, "1", "0")
        SyncLock readLock
            Try
                serial.Write("NB0" & onOffValue & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function
    ' Noise Blanker Level
    Public Function GetNoiseBlankerLevel() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1
        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write("NL0;")
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                Dim buffer As String = ""
                While DateTime.Now < timeout
                    Dim resp = serial.ReadExisting()
                    If Not String.IsNullOrWhiteSpace(resp) Then
                        buffer &= resp
                        resp = buffer.Trim() ' Remove leading/trailing whitespace
                        Dim val As Integer
                        ' Unlike the on/off getters, this parses the whole span between "NL0" and
                        ' ';'. A zero-padded reply such as "NL0005;" yields "005" and returns 5.
                        ' Values outside 0 to 10 are treated as invalid, and polling continues.
                        If resp.StartsWith("NL0") AndAlso resp.EndsWith(";") Then
                            If Integer.TryParse(resp.Substring(3, resp.Length - 4), val) Then
                                If val >= 0 AndAlso val <= 10 Then
                                    Return val
                                End If
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
            End Try
            Return -1
        End SyncLock
    End Function
    Public Function SetNoiseBlankerLevel(level As Integer) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        level = Math.Max(0, Math.Min(10, level)) ' Clamp to 0-10
        SyncLock readLock
            Try
                ' The "000" format pads to three digits, so level 7 becomes "NL0007;". A request
                ' of 15 has already been clamped to 10 and sends "NL0010;"; a request of -3 sends
                ' "NL0000;".
                serial.Write("NL0" & level.ToString("000") & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function
    ' Noise Reduction
    Public Function GetDNR() As Integer
        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1
        SyncLock readLock
            Try
                serial.DiscardInBuffer()
                serial.Write("NR0;")
                Dim timeout = DateTime.Now.AddMilliseconds(1000)
                Dim buffer As String = ""
                While DateTime.Now < timeout
                    Dim resp = serial.ReadExisting()
                    If Not String.IsNullOrWhiteSpace(resp) Then
                        buffer &= resp
                        resp = buffer.Trim()
                        Dim val As Integer
                        ' Uses the same one-digit parse and 0-or-1 check as GetATT, with the "NR0"
                        ' prefix.
                        If resp.StartsWith("NR0") AndAlso resp.EndsWith(";") AndAlso Integer.TryParse(resp.Substring(3, 1), val) Then
                            If val = 0 OrElse val = 1 Then
                                Return val
                            End If
                        End If
                    End If
                    Thread.Sleep(10)
                End While
            Catch
            End Try
            Return -1
        End SyncLock
    End Function
    Public Function SetDNR(enabled As Boolean) As Boolean
        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        ' SetDNR(True) writes "NR01;". As with the other setters, success means only that the
        ' write did not throw.
        Dim onOffValue = If(enabled, "1", "0")
        SyncLock readLock
            Try
                serial.Write("NR0" & onOffValue & ";")
                Return True
            Catch
                Return False
            End Try
        End SyncLock
    End Function
#End Region ' CAT Control Methods
End Class
