' Adds serial control commands for four settings (prefixes EX070, EX072, EX073 and EX078) plus
' data holders for memory-channel information. Each getter runs under readLock: it clears stale
' input, writes a query and polls ReadNextMessage for up to 1200 ms for a matching reply,
' returning -1 on timeout or error. Each setter writes its command under the same lock, waits 300
' ms, then calls its getter up to five times, 150 ms apart, and succeeds only when the read-back
' matches. Failures are reported through StatusChanged as text starting with "error: ".
Imports System.IO.Ports
Imports System.Threading

Partial Public Class CatManager

    ''' <summary>
    ''' Signature for status listeners; every message raised in this file is an "error: " line
    ''' describing a lost connection or exception text.
    ''' </summary>
    Public Delegate Sub StatusChangedEventHandler(text As String)

#Region "Receive channel level"

    Public Function SetDataInput(value As Integer) As Boolean

        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        ' Only 0 and 1 are accepted, so the command is always one digit, for example 1 gives
        ' "EX0701;".
        If value < 0 OrElse value > 1 Then Return False

        Try
            Dim cmd As String = "EX070" & value.ToString() & ";"

            ' The lock is released right after the write so the sleep and the read-back loop below
            ' do not hold the port.
            SyncLock readLock
                serial.Write(cmd)
            End SyncLock

            Thread.Sleep(300)

            ' A getter that fails returns -1, which never equals a valid value, so a failed read
            ' just counts as a miss; the worst case is about 300 + 5 × (1200 + 150) = 7050 ms of
            ' blocking.
            For i As Integer = 1 To 5
                If GetDataInput() = value Then Return True
                Thread.Sleep(150)
            Next

        Catch ex2 As System.IO.IOException
            ' IOException is caught before the general Exception because VB tries Catch blocks in
            ' order, and a later, more specific clause would never run.
            RaiseEvent StatusChanged("error: Connection lost while setting data input.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function

#End Region

#Region "Datafield Input Select"

    Public Function GetDataPort() As Integer

        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        Try
            SyncLock readLock
                ' Dropping pending bytes and the partial readBuffer means only replies to this
                ' query are examined; doing it inside the lock stops another caller's traffic from
                ' mixing in.
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("EX072;")

                ' The deadline bounds the whole wait, so a silent port or a stream of unrelated
                ' messages still ends with -1 after about 1.2 s.
                Dim deadline As DateTime = DateTime.Now.AddMilliseconds(1200)
                While DateTime.Now < deadline
                    Dim msg As String = ReadNextMessage()
                    If String.IsNullOrWhiteSpace(msg) Then Continue While
                    ' Trimming and upper-casing lets a reply such as "ex0721;" with surrounding
                    ' whitespace still match the exact strings below.
                    msg = msg.Trim().ToUpperInvariant()


                    ' Any reply other than these two exact forms is ignored and the loop keeps
                    ' waiting; a Return inside SyncLock still releases the lock.
                    If msg = "EX0720;" Then Return 0
                    If msg = "EX0721;" Then Return 1

                End While
            End SyncLock

        Catch ex2 As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading data port.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1

    End Function

    Public Function SetDataPortUSB() As Boolean

        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        Try
            SyncLock readLock
                serial.Write("EX0721;")
            End SyncLock

            Thread.Sleep(300)

            For i As Integer = 1 To 5
                ' Success requires GetDataPort to report 1; the verification timing matches
                ' SetDataInput.
                If GetDataPort() = 1 Then Return True
                Thread.Sleep(150)
            Next

        Catch ex2 As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting data port to USB.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function

    Public Function SetDataPortDATA() As Boolean

        If serial Is Nothing OrElse Not serial.IsOpen Then Return False

        Try
            SyncLock readLock
                serial.Write("EX0720;")
            End SyncLock

            ' Same settle-then-verify pattern as SetDataPortUSB; success requires GetDataPort to
            ' report 0.
            Thread.Sleep(300)

            For i As Integer = 1 To 5
                If GetDataPort() = 0 Then Return True
                Thread.Sleep(150)
            Next

        Catch ex2 As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting data port to DATA.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function

#End Region

#Region "Receive rf level data line"

    Public Function GetDataRXLevel() As Integer

        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("EX073;")

                Dim deadline As DateTime = DateTime.Now.AddMilliseconds(1200)
                ' Blank reads are skipped with Continue While, so the loop polls repeatedly until
                ' the deadline.
                While DateTime.Now < deadline
                    Dim msg As String = ReadNextMessage()
                    If String.IsNullOrWhiteSpace(msg) Then Continue While
                    msg = msg.Trim().ToUpperInvariant()

                    If msg.StartsWith("EX073") AndAlso msg.EndsWith(";") Then
                        ' The value sits between the five-character prefix and the trailing ";",
                        ' for example "EX073045;" has length 9, so Substring(5, 3) gives "045",
                        ' parsed as 45. A bare "EX073;" yields an empty string, TryParse fails and
                        ' the loop keeps waiting.
                        Dim levelStr As String = msg.Substring(5, msg.Length - 6)
                        Dim level As Integer
                        ' Replies outside 0-100 are treated like unrelated messages rather than
                        ' returned.
                        If Integer.TryParse(levelStr, level) AndAlso level >= 0 AndAlso level <= 100 Then
                            Return level
                        End If
                    End If
                End While
            End SyncLock

        Catch ex2 As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading data RX level.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    Public Function SetDataRXLevel(value As Integer) As Boolean

        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        If value < 0 OrElse value > 100 Then Return False

        Try
            ' The "000" format pads to three digits, so 7 becomes "EX073007;", the same width
            ' GetDataRXLevel parses back.
            Dim cmd As String = "EX073" & value.ToString("000") & ";"

            SyncLock readLock
                serial.Write(cmd)
            End SyncLock

            Thread.Sleep(300)

            For i As Integer = 1 To 5
                ' Verification compares the parsed integer, so padding differences in the reply do
                ' not matter.
                If GetDataRXLevel() = value Then Return True
                Thread.Sleep(150)
            Next

        Catch ex2 As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting data RX level.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function


#End Region

#Region "Receive fm modulation level"

    Public Function GetFMPacketTXGain() As Integer

        If serial Is Nothing OrElse Not serial.IsOpen Then Return -1

        Try
            SyncLock readLock
                serial.DiscardInBuffer()
                readBuffer = ""
                serial.Write("EX078;")

                Dim deadline As DateTime = DateTime.Now.AddMilliseconds(1200)
                While DateTime.Now < deadline
                    Dim msg As String = ReadNextMessage()
                    If String.IsNullOrWhiteSpace(msg) Then Continue While
                    msg = msg.Trim().ToUpperInvariant()

                    ' Same parsing as GetDataRXLevel with the EX078 prefix: "EX078100;" gives
                    ' Substring(5, 3) = "100", returning 100.
                    If msg.StartsWith("EX078") AndAlso msg.EndsWith(";") Then
                        Dim levelStr As String = msg.Substring(5, msg.Length - 6)
                        Dim level As Integer
                        If Integer.TryParse(levelStr, level) AndAlso level >= 0 AndAlso level <= 100 Then
                            Return level
                        End If
                    End If
                End While
            End SyncLock

        Catch ex2 As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while reading FM Packet TX Gain.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return -1
    End Function

    Public Function SetFMPacketTXGain(value As Integer) As Boolean

        If serial Is Nothing OrElse Not serial.IsOpen Then Return False
        If value < 0 OrElse value > 100 Then Return False

        Try
            ' The value is padded to three digits, so 0 is sent as "EX078000;".
            Dim cmd As String = "EX078" & value.ToString("000") & ";"

            SyncLock readLock
                serial.Write(cmd)
            End SyncLock

            Thread.Sleep(300)

            For i As Integer = 1 To 5
                ' The read-back must equal the requested value exactly; a reply outside 0-100
                ' makes the getter return -1 and counts as a miss.
                If GetFMPacketTXGain() = value Then Return True
                Thread.Sleep(150)
            Next

        Catch ex2 As System.IO.IOException
            RaiseEvent StatusChanged("error: Connection lost while setting FM Packet TX Gain.")
        Catch ex As Exception
            RaiseEvent StatusChanged("error: " & ex.Message)
        End Try

        Return False
    End Function

#End Region

#Region "Memory Channel Information"

    ''' <summary>
    '''     Comprehensive information about a memory channel
    ''' </summary>
    Public Class MemoryChannelDetails

        Public Property Channel As Integer                  ' Channel number (001-117)
        Public Property FrequencyHz As Long                 ' Frequency in Hz
        Public Property ClarifierOffset As Integer          ' Clarifier offset in Hz
        Public Property RXClarifierEnabled As Boolean       ' RX clarifier on/off
        Public Property TXClarifierEnabled As Boolean       ' TX clarifier on/off
        ''' <summary>
        ''' ModeCode holds a single character rather than a number, which is why it is a String.
        ''' </summary>
        Public Property ModeCode As String                  ' Mode code (1-9, A-E)
        Public Property ModeName As String                  ' Human-readable mode name
        Public Property IsMemoryMode As Boolean             ' True if VFO/Memory in memory mode
        Public Property ToneMode As Integer                 ' Tone mode 0-4, as GetToneModeName names it
        Public Property RepeaterShift As Integer            ' Repeater shift: 0=Simplex, 1=Plus, 2=Minus

    End Class

    ''' <summary>
    '''     Analysis of memory usage and recommendations
    ''' </summary>
    Public Class MemoryChannelAnalysis

        Public Property HighestUsedChannel As Integer
        Public Property SuggestedNextChannel As Integer
        ''' <summary>
        ''' Both lists start empty rather than Nothing, so callers can add to or enumerate them
        ''' without a null check unless the property is reassigned.
        ''' </summary>
        Public Property UsedChannels As New List(Of Integer)
        Public Property EmptyChannels As New List(Of Integer)

    End Class

    ''' <summary>
    '''     VFO settings used for memory channels (subset of full VFO status)
    ''' </summary>
    Public Class VFOSettingsForMemory

        ''' <summary>
        ''' Carries the same fields as MemoryChannelDetails except Channel, ModeName and
        ''' IsMemoryMode.
        ''' </summary>
        Public Property FrequencyHz As Long                ' VFO A frequency in Hz
        Public Property ClarifierOffset As Integer         ' VFO A clarifier offset
        Public Property RXClarifierEnabled As Boolean      ' VFO A RX clarifier on/off
        Public Property TXClarifierEnabled As Boolean      ' VFO A TX clarifier on/off
        Public Property ModeCode As String                 ' Mode code (1-9, A-E)
        Public Property ToneMode As Integer                ' Tone mode 0-4, as GetToneModeName names it
        Public Property RepeaterShift As Integer           ' Repeater shift: 0=Simplex, 1=Plus, 2=Minus


    End Class

#End Region

End Class
