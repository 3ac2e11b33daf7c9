' Stand-in for Calviro.VisualBasicPoC.Class, an outside helper library: shared members that hand on to Microsoft.VisualBasic and System.Net.WebUtility.
Namespace Calviro.VisualBasicPoC

    Public Class [Class]

        Public Const vbTab As String = Microsoft.VisualBasic.Constants.vbTab
        Public Const vbNewLine As String = Microsoft.VisualBasic.Constants.vbNewLine

        Public Enum MsgBoxResult
            Ok = 1
            Cancel = 2
            Abort = 3
            Retry = 4
            Ignore = 5
            Yes = 6
            No = 7
        End Enum

        <Flags>
        Public Enum MsgBoxStyle
            OkOnly = 0
            OkCancel = 1
            YesNoCancel = 3
            YesNo = 4
            Question = 32
        End Enum

        Public Shared Function MsgBox(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
            Return CType(Microsoft.VisualBasic.Interaction.MsgBox(Prompt, CType(Buttons, Microsoft.VisualBasic.MsgBoxStyle), Title), MsgBoxResult)
        End Function

        Public Shared Function Replace(ByVal Expression As String, ByVal Find As String, ByVal Replacement As String) As String
            Return Microsoft.VisualBasic.Strings.Replace(Expression, Find, Replacement)
        End Function

        Public Shared Function LCase(ByVal Value As String) As String
            Return Microsoft.VisualBasic.Strings.LCase(Value)
        End Function

        Public Shared Function Right(ByVal Str As String, ByVal Length As Integer) As String
            Return Microsoft.VisualBasic.Strings.Right(Str, Length)
        End Function

        Public Shared Function Len(ByVal Expression As String) As Integer
            Return Microsoft.VisualBasic.Strings.Len(Expression)
        End Function

        Public Shared Function Mid(ByVal Str As String, ByVal Start As Integer) As String
            Return Microsoft.VisualBasic.Strings.Mid(Str, Start)
        End Function

        Public Shared Function Mid(ByVal Str As String, ByVal Start As Integer, ByVal Length As Integer) As String
            Return Microsoft.VisualBasic.Strings.Mid(Str, Start, Length)
        End Function

        Public Shared Function InStr(ByVal String1 As String, ByVal String2 As String) As Integer
            Return Microsoft.VisualBasic.Strings.InStr(String1, String2)
        End Function

        Public Shared Function InStr(ByVal Start As Integer, ByVal String1 As String, ByVal String2 As String) As Integer
            Return Microsoft.VisualBasic.Strings.InStr(Start, String1, String2)
        End Function

        Public Shared Function Split(ByVal Expression As String, ByVal Delimiter As String) As String()
            Return Microsoft.VisualBasic.Strings.Split(Expression, Delimiter)
        End Function

        Public Shared Function UBound(ByVal Array As System.Array) As Integer
            Return Microsoft.VisualBasic.Information.UBound(Array)
        End Function

        Public Shared Function HtmlEncode(ByVal Value As String) As String
            Return System.Net.WebUtility.HtmlEncode(Value)
        End Function

        Public Shared Function HtmlDecode(ByVal Value As String) As String
            Return System.Net.WebUtility.HtmlDecode(Value)
        End Function

    End Class

End Namespace
