''' <summary>
''' Holds one rule's settings as an on/off flag and four unvalidated strings.
''' </summary>
Public Class AlarmRule
    Property Active As Boolean
    Property AlertType As String
    Property SearchValue As String
    Property Band As String
    Property Mode As String
End Class
