' Stand-in for the Windows Script Host's "WScript.Shell" COM object (no COM here): CreateObject
' finds this class by its ProgId. Its shortcut's Save writes a plain text file naming the target.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")>
Public Class Shell

    Public Function CreateShortcut(pathLink As String) As Shortcut
        Console.Out.WriteLine("WScript.Shell: CreateShortcut " & pathLink)
        Return New Shortcut(pathLink)
    End Function

End Class

Public Class Shortcut
    Public ReadOnly Property FullName As String
    Public Property TargetPath As String = ""
    Public Property WorkingDirectory As String = ""
    Public Property Description As String = ""

    Friend Sub New(path As String)
        FullName = path
    End Sub

    Public Sub Save()
        If Path.GetDirectoryName(FullName) <> "" Then Directory.CreateDirectory(Path.GetDirectoryName(FullName))
        File.WriteAllText(FullName, "TargetPath=" & TargetPath & vbLf &
                          "WorkingDirectory=" & WorkingDirectory & vbLf &
                          "Description=" & Description & vbLf)
    End Sub
End Class
