' Part of MainForm with three helpers: an in-place array shuffle, a search of gameList from
' position lm + 5 that sets lp from the first entry whose joined v, w and t fields match a
' transformed mk, and a disposal routine for a FrameRenderer passed by reference.
Partial Public Class MainForm
    Inherits Form

    Public Function Shuffle(ByVal items() As String) As String()
        'shuffles the string array randomly
        If StringHelper.au(items) > 0 Then
            For index As Integer = 0 To StringHelper.au(items)
                'gets random integer
                Dim swapIndex As Integer = Convert.ToInt32(Math.Round(StringHelper.aq() * (StringHelper.au(items) + 0.49), 0))
                Dim swapValue As String = items(swapIndex)
                ' Swaps in place, so the caller's array is changed and the same array is returned.
                items(swapIndex) = items(index) : items(index) = swapValue
            Next
            Return items
        Else
            Return items
        End If
    End Function

    Private Sub FindMatchingEntry()
        Dim target As String = StringHelper.ae(mk)
        If StringCompare.a(target, "", False) <> 0 Then
            Dim offset As Integer = -1
            For index As Integer = lm + 5 To StringHelper.au(gameList)
                ' Offset starts at -1, so the first checked entry (lm + 5) gets offset 0; a match
                ' at lm + 7 gives offset 2 and lp = 2 * lk.
                offset += 1
                If StringCompare.a(StringHelper.ae(gameList(index).v & gameList(index).w & gameList(index).t), target, False) = 0 Then
                    lp = lk * offset : Exit Sub
                End If
            Next
        End If
    End Sub

    Private Sub DisposeQuietly(ByRef renderer As FrameRenderer)
        'dispose of surface
        If renderer IsNot Nothing Then
            Try
                renderer.c()
                renderer = Nothing
            Catch
                ' Clears the caller's variable even when c() throws.
                renderer = Nothing
            End Try
        End If
    End Sub
End Class
