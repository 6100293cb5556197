Imports System.Net.Http
Imports System.Globalization
Imports Newtonsoft.Json.Linq

Public Class QsoTimeService

    ' statischer HttpClient, um Port-Exhaustion zu vermeiden
    Private Shared ReadOnly client As New HttpClient()

    Private Sub QsoTimeService_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Ermittelt die lokale Zeit am Ort (lat/lon)
    ''' und zur angegebenen UTC-Uhrzeit.
    ''' Bei Misserfolg wird trotzdem ein gültiger String zurückgegeben.
    ''' </summary>
    Public Shared Async Function GetLocalTimeAsync(lat As Double,
                                                   lon As Double,
                                                   referenceUtc As Date) As Task(Of String)
        Try
            ' API-Key direkt hier eintragen
            Dim apiKey As String = "YOUR_TIMEZONEDB_API_KEY"
            ' Unix seconds, e.g. 1970-01-02 00:00 UTC gives 86400. Only a Local kind is converted;
            ' an Unspecified one is taken as UTC.
            Dim unixTime As Long = CLng((DateTime.SpecifyKind(If(referenceUtc.Kind = DateTimeKind.Local, referenceUtc.ToUniversalTime(), referenceUtc), DateTimeKind.Utc) -
                                         New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds)

            Dim uri As String =
            "https://api.timezonedb.com/v2.1/get-time-zone?" &
            "key=" & apiKey &
            "&format=json" &
            "&by=position" &
            "&lat=" & lat.ToString(CultureInfo.InvariantCulture) &
            "&lng=" & lon.ToString(CultureInfo.InvariantCulture) &
            "&time=" & unixTime.ToString(CultureInfo.InvariantCulture)

            Dim json = Await client.GetStringAsync(uri)
            Dim data = JObject.Parse(json)

            ' A missing or non-OK status returns the same placeholder as an exception, so callers
            ' cannot tell them apart.
            If data("status") Is Nothing OrElse
           data("status").ToString() <> "OK" Then
                Return "LT wird ermittelt"
            End If

            Return data("formatted").ToString()

        Catch
            Return "LT wird ermittelt"
        End Try
    End Function
End Class
