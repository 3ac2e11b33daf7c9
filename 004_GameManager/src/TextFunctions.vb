Imports System.Net
Imports Microsoft.VisualBasic.CompilerServices

Module TextFunctions

    ''' <summary>
    ''' Encodes a value for a form post or query string.
    ''' </summary>
    Public Function UrlEncode(ByVal Value As String) As String
        Return WebUtility.UrlEncode(Value)
    End Function

    ''' <summary>
    ''' The Like operator as a function: * ? # and [list] patterns, case-sensitive.
    ''' </summary>
    Public Function StrLike(ByVal Value As String, ByVal Pattern As String) As Boolean
        Return LikeOperator.LikeString(Value, Pattern, CompareMethod.Binary)
    End Function

End Module
