' Adds one country record to a pipe-separated UTF-8 text file by asking for four fields through
' the input boxes of the open Form1. It returns the trimmed country name on success, or Nothing if
' Form1 is not open, a required field is left empty or the file operation fails.
Imports System.IO
Imports System.Text

Public Class DatenManager

    Public Function ExecuteAddProcess(path As String) As String
        Dim f As Form1 = DirectCast(Application.OpenForms("Form1"), Form1)
        If f Is Nothing Then Return Nothing

        ' Schritt 1: Land
        Dim countryName As String = f.BarrierefreieInputBox("Geben Sie den Namen des Landes ein:", "Schritt 1", "")
        If String.IsNullOrWhiteSpace(countryName) Then Return Nothing

        ' Schritt 2: Prefixe
        Dim prefixes As String = f.BarrierefreieInputBox("Präfixe (Komma-getrennt):", "Schritt 2", "")
        If String.IsNullOrWhiteSpace(prefixes) Then Return Nothing

        ' Schritt 3: Hauptstadt
        Dim capital As String = f.BarrierefreieInputBox("Hauptstadt:", "Schritt 3", "")

        ' Schritt 4: Zoomfaktor
        Dim zoomFactor As String = f.BarrierefreieInputBox("Zoomfaktor:", "Schritt 4", "5")
        ' An empty zoom entry falls back to "5".
        If String.IsNullOrWhiteSpace(zoomFactor) Then zoomFactor = "5"

        ' For example, "Germany", " dl, da ", "Berlin" and "5" give "Germany|DL, DA|Berlin|5".
        Dim resultLine As String = $"{countryName.Trim()}|{prefixes.ToUpper().Trim()}|{capital.Trim()}|{zoomFactor.Trim()}"

        Try
            Dim list As New List(Of String)
            ' Laden...
            If File.Exists(path) Then list = File.ReadAllLines(path, Encoding.UTF8).ToList()

            ' Einfügen...
            list.Add(resultLine)

            ' Speichern...
            File.WriteAllLines(path, list, Encoding.UTF8)
            Return countryName.Trim()
        Catch ex As Exception
            MessageBox.Show("Fehler: " & ex.Message)
            Return Nothing
        End Try
    End Function

End Class
