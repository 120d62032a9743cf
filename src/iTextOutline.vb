''' <summary>
''' Groups an outline entry's title, action, page, named value and position as public fields.
''' </summary>
Public Structure iTextOutline
    Public Title As String
    Public Action As String
    Public Page As String
    Public Named As String
    Public Position As Point
End Structure
