Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Runs the cluster node stand-in (stubs/Cluster) on a free loopback port; Send types a line into
''' its standard input, which it passes to every client logged in, and Output holds what it prints.
''' </summary>
Public Class ClusterStandIn
    Implements IDisposable

    Public ReadOnly Port As Integer = FreePort()
    Public ReadOnly Output As New List(Of String)
    Private ReadOnly node As Process

    Public Sub New()
        Dim exe = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "Cluster", "bin", "Debug", "net48", "Cluster.exe"))
        node = Process.Start(New ProcessStartInfo("mono", $"""{exe}"" {Port}") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        AddHandler node.OutputDataReceived, Sub(sender, e)
                                                SyncLock Output
                                                    If e.Data IsNot Nothing Then Output.Add(e.Data)
                                                End SyncLock
                                            End Sub
        node.BeginOutputReadLine()
        Dim until = DateTime.Now.AddSeconds(10)
        Do While Output.Count = 0 AndAlso DateTime.Now < until
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' True once the stand-in has printed a line containing text (waits up to 10 s); the line is
    ''' taken out, so the next call waits for a new one.
    ''' </summary>
    Public Function Printed(text As String) As Boolean
        Dim found = False
        Ui.WaitFor(Function()
                       SyncLock Output
                           found = found OrElse Output.Remove(Output.FirstOrDefault(Function(l) l.Contains(text)))
                       End SyncLock
                       Return found
                   End Function, 10000)
        Return found
    End Function

    Public Sub Send(line As String)
        node.StandardInput.WriteLine(line)
        node.StandardInput.Flush()
    End Sub

    ''' <summary>A loopback port nobody listens on.</summary>
    Public Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not node.HasExited Then node.Kill()
    End Sub
End Class
