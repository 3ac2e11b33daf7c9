''' <summary>
''' Decides whether text satisfies a small filter expression: a single term, or terms joined by "|"
''' or "&amp;", where a term containing "!" is negated. After any "!" is stripped and the term
''' trimmed, each term is tested with StringHelper.Contains, so "!abc" matches text lacking "abc".
''' </summary>
Public Class MainForm
    Inherits Form

    Private Function MatchesFilter(ByVal sText As String, ByVal sCommand As String) As Boolean
        ' The whole command is treated as one term only when CountStrings reports at most one for
        ' both "|" and "&".
        If StringHelper.CountStrings(sCommand, "|") <= 1 And StringHelper.CountStrings(sCommand, "&") <= 1 Then
            If StringHelper.CountStrings(sCommand, "!") > 0 Then
                ' Every "!" is removed, not only a leading one.
                sCommand = StringHelper.Trim(StringHelper.Replace(sCommand, "!", ""))
                MatchesFilter = Not StringHelper.Contains(sText, sCommand)
            Else
                MatchesFilter = StringHelper.Contains(sText, sCommand)
            End If
        Else
            ' The "|" terms are checked in order, and the first satisfied term returns True.
            Dim fnd As String() = StringHelper.SplitStrings(sCommand, "|")
            Dim cnt As Integer

            If StringHelper.Count(fnd) > 0 Then
                For Each itm As String In fnd
                    If StringHelper.CountStrings(itm, "!") > 0 Then
                        itm = StringHelper.Trim(StringHelper.Replace(itm, "!", ""))
                        If Not StringHelper.Contains(sText, itm) Then
                            Return True
                        Else
                            Continue For
                        End If
                    Else
                        If StringHelper.Contains(sText, itm) Then
                            Return True
                        Else
                            Continue For
                        End If
                    End If
                Next
                Return False
            End If

            ' This split is reached only when the "|" split yields no items.
            fnd = StringHelper.SplitStrings(sCommand, "&")
            cnt = -1

            ' If this split is also empty, the function ends without assigning a result and
            ' returns False, the Boolean default.
            If StringHelper.Count(fnd) > 0 Then
                For Each itm As String In fnd
                    If StringHelper.CountStrings(itm, "!") > 0 Then
                        itm = StringHelper.Trim(StringHelper.Replace(itm, "!", ""))
                        If StringHelper.Contains(sText, itm) = False Then cnt += 1
                        Continue For
                    End If
                    If StringHelper.Contains(sText, itm) Then cnt += 1
                Next

                If cnt = StringHelper.Count(fnd) Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If
    End Function
End Class
