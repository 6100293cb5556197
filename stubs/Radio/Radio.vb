' Radio: a stand-in for the transceiver on the far end of ZENLARA's CAT line. It speaks the
' Yaesu-style ASCII commands that CatManager sends (each ends in ";"), keeps the state that set
' commands set, answers every query at once with one matching reply in one write (with --split in
' two writes 50 ms apart, as a slow serial line delivers it), stays silent on set commands and sends
' nothing unasked. Each command received is printed as "RX FA;", each reply as "TX FA014074000;".
'
' Run (from the repo root):
'   socat pty,raw,echo=0,link=/tmp/ttyZEN pty,raw,echo=0,link=/tmp/ttyRIG &
'   mono stubs/Radio/bin/Release/net48/Radio.exe /tmp/ttyRIG [--split] &
'   LD_PRELOAD=$PWD/stubs/ptyshim/ptyshim.so mono <program>.exe     (its COM port: /tmp/ttyZEN)
' Build: cd stubs/Radio && dotnet build -c Release
Option Strict On
Imports System.IO
Imports System.Text

Module Radio

    ' Plain values, by command prefix. A query is the prefix alone ("AG0;"); a set is the prefix
    ' plus exactly as many characters as the value has ("AG0128;"); the reply is prefix + value.
    ' So the default value's length is the reply width.
    ReadOnly Values As New Dictionary(Of String, String) From {
        {"FA", "014074000"}, {"FB", "007100000"}, {"MD0", "2"}, {"MC", "001"}, {"FT", "0"},
        {"TX", "0"}, {"XT", "0"}, {"RT", "0"}, {"SC", "0"}, {"KR", "1"}, {"FS", "0"}, {"LK", "0"},
        {"VX", "0"}, {"BI", "0"}, {"AG0", "128"}, {"RG0", "255"}, {"SQ0", "000"}, {"RL0", "07"},
        {"BP00", "000"}, {"BP01", "100"}, {"CO00", "0000"}, {"CO01", "1000"}, {"PC", "100"},
        {"MG", "050"}, {"IS0", "+0000"}, {"SH0", "14"}, {"PR0", "0"}, {"PL", "050"},
        {"ML0", "000"}, {"ML1", "050"}, {"SM0", "045"}, {"RM3", "000"}, {"RM4", "000"},
        {"RM5", "000"}, {"RM6", "000"}, {"RM7", "010"}, {"RM8", "138"}, {"RA0", "0"},
        {"PA0", "1"}, {"BC0", "0"}, {"NB0", "0"}, {"NR0", "0"}, {"NA0", "0"}, {"NL0", "005"},
        {"AC", "000"}, {"GT0", "3"}, {"CN00", "012"}, {"CN01", "000"}, {"CT0", "0"},
        {"OS0", "0"}, {"KS", "020"}, {"KP", "40"}, {"ID", "0650"},
        {"EX006", "0"}, {"EX007", "1"}, {"EX008", "08"}, {"EX012", "1"}, {"EX013", "0"},
        {"EX014", "30"}, {"EX015", "000"}, {"EX018", "1"}, {"EX019", "1"}, {"EX020", "1"},
        {"EX021", "1"}, {"EX022", "1"}, {"EX026", "030"}, {"EX056", "0"}, {"EX062", "0"},
        {"EX070", "0"}, {"EX072", "1"}, {"EX073", "050"}, {"EX078", "050"}, {"EX080", "0100"},
        {"EX081", "1000"}, {"EX082", "0600"}, {"EX083", "05000"}, {"EX084", "1"},
        {"EX085", "1"}, {"EX100", "0"}, {"EX101", "0"}, {"EX143", "050"}, {"EX144", "0500"},
        {"EX145", "050"}}

    ' CW keyer memories 1-5 ("KMn;" reads, "KMn<text>;" stores up to 50 characters).
    ReadOnly Keyer As String() = {"", "CQ CQ DE ZEN0LA ZEN0LA K", "TU 5NN", "QRZ?", "73 TU", ""}

    ' 117 memory channels. A record is the 22 characters after the channel number in MW/MR:
    ' frequency(9) clarifier sign+offset(5) RX clar TX clar mode P7 tone "00" shift.
    Const Channels As Integer = 117
    Const EmptyRecord As String = "000000000+000000000000"
    ReadOnly Memory(Channels) As String
    ReadOnly Names(Channels) As String

    ' Band codes BSnn -> frequency VFO A jumps to.
    ReadOnly Bands As New Dictionary(Of String, String) From {
        {"00", "001840000"}, {"01", "003573000"}, {"02", "005357000"}, {"03", "007074000"},
        {"04", "010136000"}, {"05", "014074000"}, {"06", "018100000"}, {"07", "021074000"},
        {"08", "024915000"}, {"09", "028074000"}, {"10", "050313000"}, {"15", "145500000"},
        {"16", "433500000"}}

    Dim memoryMode As Boolean           ' IF P7: False = VFO, True = memory
    Dim clarifier As Integer            ' clarifier offset in Hz, -9999..9999
    Dim clockOffset As TimeSpan         ' radio clock = UTC now + this

    Function Record(freq As Long, mode As String, tone As Integer, shift As Integer) As String
        Return freq.ToString("000000000") & "+000000" & mode & "0" & tone & "00" & shift
    End Function

    Function Used(ch As Integer) As Boolean
        Return Memory(ch).Substring(0, 9) <> "000000000"
    End Function

    Function CurrentChannel() As Integer
        Return Integer.Parse(Values("MC"))
    End Function

    ' IF: channel(3) freq(9) clarifier(±dddd) RX TX mode P7 tone "00" shift.
    Function InfoFrame() As String
        Dim ch = CurrentChannel()
        Dim freq = Values("FA"), mode = Values("MD0"), tone = Values("CT0"), shift = Values("OS0")
        If memoryMode AndAlso Used(ch) Then
            Dim r = Memory(ch)
            freq = r.Substring(0, 9) : mode = r.Substring(16, 1) : tone = r.Substring(18, 1) : shift = r.Substring(21, 1)
        End If
        Return "IF" & ch.ToString("000") & freq & If(clarifier < 0, "-", "+") & Math.Abs(clarifier).ToString("0000") &
               Values("RT") & Values("XT") & mode & If(memoryMode, "1", "0") & tone & "00" & shift
    End Function

    ' Returns the reply (without ";") or Nothing for no reply.
    Function Handle(cmd As String) As String
        Dim p2 = If(cmd.Length >= 2, cmd.Substring(0, 2), cmd)
        Dim ch As Integer
        Select Case True
            Case cmd = "IF"
                Return InfoFrame()
            Case p2 = "MR" AndAlso cmd.Length = 5 AndAlso Integer.TryParse(cmd.Substring(2), ch) AndAlso ch >= 1 AndAlso ch <= Channels
                Return cmd & Memory(ch)
            Case p2 = "MT" AndAlso cmd.Length = 5 AndAlso Integer.TryParse(cmd.Substring(2), ch) AndAlso ch >= 1 AndAlso ch <= Channels
                Return cmd & Memory(ch) & "0" & Names(ch)
            Case (p2 = "MW" AndAlso cmd.Length = 27) OrElse (p2 = "MT" AndAlso cmd.Length = 40)
                If Integer.TryParse(cmd.Substring(2, 3), ch) AndAlso ch >= 1 AndAlso ch <= Channels Then
                    Memory(ch) = cmd.Substring(5, 22)
                    If p2 = "MT" Then Names(ch) = cmd.Substring(28, 12)
                End If
            Case cmd = "MA"
                ch = CurrentChannel()
                If Used(ch) Then
                    Values("FA") = Memory(ch).Substring(0, 9) : Values("MD0") = Memory(ch).Substring(16, 1)
                    memoryMode = False
                End If
            Case cmd = "VM"
                memoryMode = Not memoryMode
            Case cmd = "CH0" OrElse cmd = "CH1"
                ' Steps to the next used channel up (CH0) or down (CH1), wrapping round.
                Dim c = CurrentChannel()
                For i = 1 To Channels
                    c = If(cmd = "CH0", c Mod Channels + 1, (c + Channels - 2) Mod Channels + 1)
                    If Used(c) Then Values("MC") = c.ToString("000") : Exit For
                Next
            Case p2 = "MC" AndAlso cmd.Length = 5
                If Integer.TryParse(cmd.Substring(2), ch) AndAlso ch >= 1 AndAlso ch <= Channels Then Values("MC") = ch.ToString("000")
            Case p2 = "FT" AndAlso cmd.Length = 3
                ' FT3/FT1 split on, FT2/FT0 split off; read back as FT1/FT0.
                Values("FT") = If(cmd(2) = "1"c OrElse cmd(2) = "3"c, "1", "0")
            Case cmd = "SV"
                Dim a = Values("FA") : Values("FA") = Values("FB") : Values("FB") = a
            Case p2 = "BS" AndAlso Bands.ContainsKey(cmd.Substring(2))
                Values("FA") = Bands(cmd.Substring(2))
            Case (p2 = "RU" OrElse p2 = "RD") AndAlso cmd.Length = 6 AndAlso cmd.Skip(2).All(AddressOf Char.IsDigit)
                Dim hz = Integer.Parse(cmd.Substring(2))
                clarifier = Math.Max(-9999, Math.Min(9999, clarifier + If(p2 = "RU", hz, -hz)))
            Case cmd = "RC"
                clarifier = 0
            Case cmd = "DT0" OrElse cmd = "DT1"
                Dim now = DateTime.UtcNow + clockOffset
                Return cmd & now.ToString(If(cmd = "DT0", "yyyyMMdd", "HHmmss"), Globalization.CultureInfo.InvariantCulture)
            Case (cmd.StartsWith("DT0") AndAlso cmd.Length = 11) OrElse (cmd.StartsWith("DT1") AndAlso cmd.Length = 9)
                Dim now = DateTime.UtcNow + clockOffset, t As DateTime
                Dim fmt = If(cmd(2) = "0"c, "yyyyMMdd", "HHmmss")
                If DateTime.TryParseExact(cmd.Substring(3), fmt, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, t) Then
                    Dim wanted = If(cmd(2) = "0"c, t.Date + now.TimeOfDay, now.Date + t.TimeOfDay)
                    clockOffset = wanted - DateTime.UtcNow
                End If
            Case p2 = "KM" AndAlso cmd.Length >= 3 AndAlso cmd(2) >= "1"c AndAlso cmd(2) <= "5"c
                Dim n = AscW(cmd(2)) - AscW("0"c)
                If cmd.Length = 3 Then Return cmd & Keyer(n)
                If cmd.Length <= 53 Then Keyer(n) = cmd.Substring(3)
            Case Else
                Return Generic(cmd)
        End Select
        Return Nothing
    End Function

    ' The table of plain values: longest prefix that the command starts with.
    Function Generic(cmd As String) As String
        Dim key = Values.Keys.Where(Function(k) cmd.StartsWith(k)).OrderByDescending(Function(k) k.Length).FirstOrDefault()
        If key Is Nothing Then
            ' A menu item not in the table: a set teaches its width, so it can be read back later.
            If cmd.StartsWith("EX") AndAlso cmd.Length > 5 AndAlso cmd.Skip(2).All(AddressOf Char.IsDigit) Then
                Values(cmd.Substring(0, 5)) = cmd.Substring(5)
            Else
                Console.WriteLine("   (unknown, no reply)")
            End If
            Return Nothing
        End If
        Dim param = cmd.Substring(key.Length)
        If param = "" Then Return key & Values(key)
        If param.Length <> Values(key).Length Then
            Console.WriteLine("   (unexpected length, ignored)")
        ElseIf key = "MD0" AndAlso Not "123456789ABCDE".Contains(param) Then
            Console.WriteLine("   (unknown mode, ignored)")
        ElseIf key = "AC" AndAlso param = "002" Then
            Values(key) = "001"     ' tuning start: the tuner ends up on
        Else
            Values(key) = param
        End If
        Return Nothing
    End Function

    Sub Main(args As String())
        Dim path = If(args.Length > 0, args(0), "/tmp/ttyRIG")
        Dim split = args.Contains("--split")
        For i = 1 To Channels
            Memory(i) = EmptyRecord : Names(i) = New String(" "c, 12)
        Next
        Memory(1) = Record(14074000, "2", 0, 0) : Names(1) = "FT8 20M     "
        Memory(2) = Record(7074000, "2", 0, 0) : Names(2) = "FT8 40M     "
        Memory(3) = Record(145500000, "4", 0, 0) : Names(3) = "CALL 2M     "

        Using port As New FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
            Console.WriteLine("Radio stand-in on " & path)
            Dim buf(511) As Byte, pending As New StringBuilder()
            Do
                Dim n = port.Read(buf, 0, buf.Length)
                If n <= 0 Then Threading.Thread.Sleep(50) : Continue Do
                pending.Append(Encoding.ASCII.GetString(buf, 0, n))
                Dim text = pending.ToString(), semi = text.IndexOf(";"c)
                Do While semi >= 0
                    Dim cmd = text.Substring(0, semi).TrimStart(" "c, ControlChars.Cr, ControlChars.Lf)
                    text = text.Substring(semi + 1)
                    semi = text.IndexOf(";"c)
                    If cmd = "" Then Continue Do
                    Console.WriteLine("RX " & cmd & ";")
                    Dim reply = Handle(cmd)
                    If reply IsNot Nothing Then
                        Dim bytes = Encoding.ASCII.GetBytes(reply & ";")
                        Dim half = If(split, bytes.Length \ 2, 0)
                        If half > 0 Then port.Write(bytes, 0, half) : port.Flush() : Threading.Thread.Sleep(50)
                        port.Write(bytes, half, bytes.Length - half)
                        port.Flush()
                        Console.WriteLine("TX " & reply & ";")
                    End If
                Loop
                pending.Clear().Append(text)
            Loop
        End Using
    End Sub

End Module
