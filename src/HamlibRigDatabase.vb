''' <summary>
''' Builds the list of rig models by running Hamlib's rigctl -l, reading its whole standard output
''' and parsing each line into a RigDefinition. Any exception, such as rigctl not being found, shows
''' a message box, and the method then returns the rigs parsed so far, which is empty if the process
''' never started.
''' </summary>
Public Class HamlibRigDatabase

    Public Shared Function LoadRigs() As List(Of RigDefinition)
        Dim rigs As New List(Of RigDefinition)
        Try
            Dim psi = New ProcessStartInfo() With {
                .FileName = "rigctl",
                .Arguments = "-l",
                .RedirectStandardOutput = True,
                .UseShellExecute = False,
                .CreateNoWindow = True
            }
            Dim p = Process.Start(psi)
            ' Standard output is read to the end before WaitForExit so the child cannot stall on a
            ' full output pipe while this side waits for it to exit.
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            p.Dispose()

            Dim lines = output.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)

            For Each line In lines
                line = line.Trim()
                If line = "" Then Continue For

                ' Lines whose first field is not an integer, such as headers, are skipped. Field
                ' two becomes Manufacturer; the fields up to the last three (version, status and
                ' macro) are joined into Model.
                Dim parts = line.Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                If parts.Length >= 3 Then
                    Dim id As Integer
                    If Integer.TryParse(parts(0), id) Then
                        Dim mfg = parts(1)
                        ' Example: the line "12 Mfg Model X V Status MACRO" has seven fields, so
                        ' Take(2) keeps "Model X". With only three or four fields the count is
                        ' zero or negative, and Model ends up empty.
                        Dim model = String.Join(" ", parts.Skip(2).Take(parts.Length - 5))
                        rigs.Add(New RigDefinition With {
                            .RigId = id,
                            .Manufacturer = mfg,
                            .Model = model
                        })
                    End If
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("Hamlib konnte nicht geladen werden:" & Environment.NewLine & ex.Message)
        End Try
        Return rigs
    End Function
End Class
