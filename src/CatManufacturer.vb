''' <summary>
''' Integer-coded manufacturer choices, with None as zero meaning no selection.
''' </summary>
Public Enum CatManufacturer As Integer
    None = 0
    Yaesu = 1
    Icom = 2
    Kenwood = 3
End Enum
