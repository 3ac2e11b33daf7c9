''' <summary>
''' One line of a fading text message: the text, its current alpha and the tick it
''' became fully visible.
''' </summary>
Public Structure TextLine

    Public Text As String
    Public TextR As Integer
    Public TextTime As Integer

End Structure
