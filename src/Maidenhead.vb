''' <summary>
''' Converts a Maidenhead locator to the centre coordinates of its 4- or 6-character square, where
''' 65 is the character code of "A". Any exception, including a Nothing locator or a non-digit in
''' positions three or four, returns False.
''' </summary>
Public Class Maidenhead
    Public Shared Function LocatorToLatLon(ByVal locator As String, ByRef latitude As Double, ByRef longitude As Double) As Boolean
        Try
            locator = locator.Trim().ToUpper()
            If locator.Length < 4 Then
                Return False
            End If

            longitude = (Asc(locator(0)) - 65) * 20 - 180
            latitude = (Asc(locator(1)) - 65) * 10 - 90

            longitude += Integer.Parse(locator(2).ToString()) * 2
            latitude += Integer.Parse(locator(3).ToString()) * 1

            If locator.Length >= 6 Then
                ' Subsquares are 5′ by 2.5′, and adding 2.5′ and 1.25′ moves to the subsquare
                ' centre, so JN49AA yields about 8.042° E, 49.021° N.
                longitude += (Asc(locator(4)) - 65) * (5.0 / 60)
                latitude += (Asc(locator(5)) - 65) * (2.5 / 60)
                longitude += 2.5 / 60
                latitude += 1.25 / 60
            Else
                longitude += 1.0
                latitude += 0.5
            End If
            Return True
        Catch
            Return False
        End Try
    End Function
End Class
