' Looks up a place name with the Nominatim search service and turns the first hit into a
' StandortObjekt. That object can then give its great-circle distance in kilometres to another
' coordinate. SucheOrt fetches the JSON text synchronously. It pulls lat, lon and display_name out
' with GetJsonValue, which is a plain string search and not a JSON parser, so only the first
' occurrence of each key counts.
Imports System.Net.Http

Public Class StandortObjekt
    Public Property Name As String
    Public Property Latitude As Double
    Public Property Longitude As Double

    Public Function BerechneEntfernung(ByVal lat2 As Double, ByVal lon2 As Double) As Double
        ' Haversine formula with a mean Earth radius in km, so the result is in km. For example,
        ' one degree of latitude at equal longitude gives 6371 × π/180 ≈ 111.2 km.
        Dim R = 6371.0
        Dim dLat = (lat2 - Me.Latitude) * Math.PI / 180
        Dim dLon = (lon2 - Me.Longitude) * Math.PI / 180

        Dim a = Math.Sin(dLat / 2) * Math.Sin(dLat / 2) +
            Math.Cos(Me.Latitude * Math.PI / 180) * Math.Cos(lat2 * Math.PI / 180) *
            Math.Sin(dLon / 2) * Math.Sin(dLon / 2)

        Dim c = 2 * Math.Atan2(Math.Sqrt(a), Math.Sqrt(1 - a))

        Return R * c
    End Function
End Class

Public Class GeodatenService
    Public Shared Function SucheOrt(ByVal suchName As String) As List(Of StandortObjekt)
        Dim ergebnisse As New List(Of StandortObjekt)

        Try
            Using client As New HttpClient()
                client.DefaultRequestHeaders.Add("User-Agent", "GeoLogbuchApp/1.0")

                ' limit=1 and countrycodes=de allow at most one hit, inside Germany, so the
                ' returned list holds zero or one entry.
                Dim url = $"https://nominatim.openstreetmap.org/search?q={Uri.EscapeDataString(suchName)}&format=json&limit=1&addressdetails=1&countrycodes=de"
                ' Waits for the response; any network, HTTP or parse failure lands in the empty
                ' Catch, and an empty list is returned.
                Dim jsonString = client.GetStringAsync(url).Result

                If jsonString.Contains("""lat""") Then
                    Dim lat = GetJsonValue(jsonString, """lat"":""")
                    Dim lon = GetJsonValue(jsonString, """lon"":""")
                    Dim displayName = GetJsonValue(jsonString, """display_name"":""")

                    ergebnisse.Add(New StandortObjekt With {
                        .Name = displayName,
                        .Latitude = Double.Parse(lat, Globalization.CultureInfo.InvariantCulture),
                        .Longitude = Double.Parse(lon, Globalization.CultureInfo.InvariantCulture)
                    })
                End If
            End Using
        Catch ex As Exception
        End Try

        Return ergebnisse
    End Function

    Private Shared Function GetJsonValue(ByVal json As String, ByVal key As String) As String
        ' If the key is missing, IndexOf gives -1 and startIndex becomes key.Length - 1, which
        ' fails the check below. The value then falls back to "0", which SucheOrt parses as
        ' coordinate 0.
        Dim startIndex = json.IndexOf(key) + key.Length
        Dim endIndex = json.IndexOf("""", startIndex)

        If startIndex >= key.Length AndAlso endIndex > startIndex Then
            Return json.Substring(startIndex, endIndex - startIndex)
        End If

        Return "0"
    End Function
End Class
