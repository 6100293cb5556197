Public Class RigDefinition
    ' Diese Klasse fungiert als DTO – nur mit öffentlichen Properties
    Public Property RigId As Integer
    Public Property Manufacturer As String
    Public Property Model As String

    ' Anzeige des Objekts als String: das Modell
    Public Overrides Function ToString() As String
        ' List controls such as ComboBox display this text, so items show only the model.
        Return Model
    End Function
End Class
