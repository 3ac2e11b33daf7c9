''' <summary>
''' One table a group lists, by the key its game entry is matched with.
''' </summary>
Public Structure DatabaseRef
    Public a As String
End Structure
