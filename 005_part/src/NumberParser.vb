''' <summary>
''' Converts list items to text.
''' </summary>
Public NotInheritable Class NumberParser

    Public Shared Function a(ByVal value As Object) As String
        If value Is Nothing Then Return ""
        Return value.ToString()
    End Function

End Class
