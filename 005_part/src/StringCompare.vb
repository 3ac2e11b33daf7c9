''' <summary>
''' Text comparison as the Visual Basic = and &lt; operators do it: -1, 0 or 1, with Nothing equal
''' to "", binary or, when textCompare is set, ignoring case.
''' </summary>
Public NotInheritable Class StringCompare

    Public Shared Function Compare(ByVal left As String, ByVal right As String, ByVal textCompare As Boolean) As Integer
        Return CompilerServices.Operators.CompareString(left, right, textCompare)
    End Function

    Public Shared Function a(ByVal left As String, ByVal right As String, ByVal textCompare As Boolean) As Integer
        Return Compare(left, right, textCompare)
    End Function

End Class
