''' <summary>
''' One line of the info text the menu cycles through (Line1, Line2 of [Text], then the fixed last line).
''' </summary>
Public Structure InfoLine
    Public a As String
End Structure
