''' <summary>
''' Converts a 4- or 6-character Maidenhead locator into the latitude and longitude of the centre of
''' that square. Empty, too short or non-numeric input returns False, with both outputs set to 0.
''' </summary>
Public Class LocatorHelper
    Public Shared Function LocatorToCoordinates(ByVal locator As String, ByRef latitude As Double, ByRef longitude As Double) As Boolean
        latitude = 0.0
        longitude = 0.0

        If String.IsNullOrWhiteSpace(locator) Then Return False
        locator = locator.Trim().ToUpper()
        If locator.Length < 4 Then Return False

        Try
            ' 4-stellig: AANN (z. B. JN49)
            Dim lonA = Asc(locator(0)) - Asc("A"c)
            Dim latA = Asc(locator(1)) - Asc("A"c)
            ' Field letters step 20° in longitude and 10° in latitude from -180/-90. For JN49, J=9
            ' gives 0° and N=13 gives 40°, and then the digits add 8° and 9°.
            longitude = (lonA * 20) - 180
            latitude = (latA * 10) - 90

            ' A non-digit here makes CInt throw, which the Catch turns into False; latitude and
            ' longitude may already hold partial values by then.
            longitude += CInt(locator(2).ToString()) * 2
            latitude += CInt(locator(3).ToString()) * 1

            ' Optional: 6-stellig (subgrid)
            If locator.Length >= 6 Then
                Dim lonB = Asc(locator(4)) - Asc("A"c)
                Dim latB = Asc(locator(5)) - Asc("A"c)
                longitude += lonB * (2.0 / 24.0)
                latitude += latB * (1.0 / 24.0)
                longitude += 1.0 / 24.0
                latitude += 0.5 / 24.0
            Else
                ' Adds half a square to land on its centre, so JN49 ends at 49.5° N, 9.0° E.
                longitude += 1.0
                latitude += 0.5
            End If

            Return True
        Catch
            Return False
        End Try
    End Function
End Class
