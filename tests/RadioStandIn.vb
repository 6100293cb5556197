Imports System.Diagnostics
Imports System.IO

''' <summary>
''' Runs the radio stand-in (stubs/Radio) on one end of a socat pty pair; Port is the other end,
''' the program's COM port. The test process needs stubs/ptyshim preloaded (see README).
''' </summary>
Public Class RadioStandIn
    Implements IDisposable

    Public ReadOnly Port As String
    Private ReadOnly socat As Process
    Private ReadOnly radio As Process

    Public Sub New()
        Me.New(False)
    End Sub

    ''' <summary>With splitReplies the stand-in sends each reply in two pieces (its --split).</summary>
    Friend Sub New(splitReplies As Boolean)
        Dim folder = Path.Combine(Path.GetTempPath(), "zenlara-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Port = Path.Combine(folder, "ttyZEN")
        Dim rig = Path.Combine(folder, "ttyRIG")
        socat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={Port} pty,raw,echo=0,link={rig}") With {.UseShellExecute = False})
        Dim until = DateTime.Now.AddSeconds(5)
        Do Until (File.Exists(Port) AndAlso File.Exists(rig)) OrElse DateTime.Now > until
            Threading.Thread.Sleep(50)
        Loop
        Dim exe = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "Radio", "bin", "Debug", "net48", "Radio.exe"))
        radio = Process.Start(New ProcessStartInfo("mono", $"""{exe}"" {rig}{If(splitReplies, " --split", "")}") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        radio.BeginOutputReadLine()
        Threading.Thread.Sleep(1000)
    End Sub

    ''' <summary>Makes the program connect to the stand-in on its next start.</summary>
    Public Sub UseAsRadio(pollInterval As Integer)
        ZENLARA.My.MySettings.Default.myCatEnabled = True
        ZENLARA.My.MySettings.Default.myComPort = Port
        ZENLARA.My.MySettings.Default.myBaudrate = "38400"
        ZENLARA.My.MySettings.Default.myPollInterval = pollInterval
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In {radio, socat}
            If Not p.HasExited Then p.Kill()
        Next
    End Sub
End Class
