' Prints a console table of champion and high-score entries, read byte by byte from the file open
' as number 1 in a fixed layout that starts at position 14041. One loop walks nineteen entries.
' For each one, a chain of If blocks moves the running offset x, fills recpos with ten consecutive
' name positions and fills scrpos with four score positions taken downward. The shared code after
' the blocks then reads those bytes, cuts the name at its first zero byte and prints a row. Each
' entry's positions depend on the x left by the previous pass, so the loop order must stay 0 to
' 18. Entry 5 prints a one-byte walker count; every other entry prints a four-byte score.
Imports System.Math
Partial Module Module1

    Public Sub twd_156h()
        ' x is the running file position; each If block moves it on from where the previous entry
        ' left it, so the blocks cannot be reordered or skipped.
        Dim x As Integer
        ' i indexes name bytes, j counts the nineteen entries, and c flags that a zero byte has
        ' been seen in the current name.
        Dim i, j, c As Integer
        Dim hs, name, hiscore As String
        ' buff holds the ten name bytes and buff2 the four score bytes of the current entry; both
        ' are overwritten on each pass.
        Dim buff(9) As Byte
        Dim buff2(3) As Byte
        ' recpos and scrpos hold the file positions read into buff and buff2, index for index.
        Dim recpos(9), scrpos(3) As Integer
        ' Position of the first name byte of entry 0.
        x = 14041
        name = ""
        ' Each pass handles one entry; j selects the heading, the row prefix and the position
        ' block below.
        For j = 0 To 18
            If j = 0 Then
                ' Headings print before the entry's row; every heading except this first one is
                ' preceded by a blank line.
                Console.WriteLine("GRAND CHAMPION")
                name = ""
                ' Ten name bytes at consecutive positions: for entry 0 these are 14041 to 14050,
                ' leaving x at 14051.
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                ' Skips 18 past the end of the name: for entry 0, 14051 + 18 = 14069, which
                ' becomes the first score position.
                x = x + 4 * 4 + 2
                ' Score positions are taken from the highest down, so buff2(0) comes from
                ' recpos(0) + 28 and buff2(3) from recpos(0) + 25; for entry 0 that is 14069,
                ' 14068, 14067, 14066, leaving x at 14065.
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                ' Only the four ranked rows get a "#n " prefix; every champion row sets name to
                ' the empty string.
                name = "#1 " 'player num
                ' Adding 8 to the x left by the previous block gives a 32-byte stride between
                ' entries: 14065 + 8 = 14073 = 14041 + 32.
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 2 Then
                name = "#2 " 'player num
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 3 Then
                name = "#3 " 'player num
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            ' Entries 1 to 4 share the single heading printed at entry 1, so these blocks print
            ' nothing before their row.
            If j = 4 Then
                name = "#4 "
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 5 Then
                Console.WriteLine()
                Console.WriteLine("WALKERS KILLED CHAMPION")
                name = ""
                ' Entry 5's name starts at 14201, which is the 14193 left by entry 4 plus 8.
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                ' This block sets only one score position, 14225 = recpos(0) + 24, and leaves x at
                ' 14211, just after the name. scrpos(1) to scrpos(3) keep entry 4's positions, and
                ' only buff2(0) is printed for this entry.
                scrpos(0) = 14225
            End If
            If j = 6 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                name = ""
                ' Entry 5 did not move x on by the score gap, so this block adds 23 instead of 8:
                ' 14211 + 23 = 14234, which puts entry 6 33 bytes after entry 5. From here the
                ' 32-byte stride resumes.
                x = x + 23
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            ' Entry 7 starts at 14266, 32 bytes after entry 6; entries 8 to 18 follow with the
            ' same stride and layout.
            If j = 7 Then
                Console.WriteLine()
                Console.WriteLine("BICYCLE GIRL CHAMPION")
                name = ""
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 8 Then
                Console.WriteLine()
                Console.WriteLine("BARN CHAMPION")
                name = ""
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 9 Then
                Console.WriteLine()
                Console.WriteLine("CDC CHAMPION")
                name = ""
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 10 Then
                Console.WriteLine()
                Console.WriteLine("RIOT CHAMPION")
                name = ""
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 11 Then
                Console.WriteLine()
                Console.WriteLine("TUNNEL CHAMPION")
                name = ""
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 12 Then
                Console.WriteLine()
                Console.WriteLine("ARENA CHAMPION")
                name = ""
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 13 Then
                Console.WriteLine()
                Console.WriteLine("TERMINUS CHAMPION")
                name = ""
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 14 Then
                Console.WriteLine()
                Console.WriteLine("BLOOD BATH CHAMPION")
                name = ""
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 15 Then
                Console.WriteLine()
                Console.WriteLine("CROSSBOW CHAMPION")
                name = ""
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 16 Then
                Console.WriteLine()
                Console.WriteLine("X CHAMPION")
                name = ""
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            If j = 17 Then
                Console.WriteLine()
                Console.WriteLine("HORDE CHAMPION")
                name = ""
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            ' Last entry: its name starts at 14266 + 11 * 32 = 14618 and its score bytes run from
            ' 14646 down to 14643.
            If j = 18 Then
                Console.WriteLine()
                Console.WriteLine("LAST MAN STANDING CHAMPION")
                name = ""
                x = x + 4 * 2
                recpos(0) = x : x = x + 1
                recpos(1) = x : x = x + 1
                recpos(2) = x : x = x + 1
                recpos(3) = x : x = x + 1
                recpos(4) = x : x = x + 1
                recpos(5) = x : x = x + 1
                recpos(6) = x : x = x + 1
                recpos(7) = x : x = x + 1
                recpos(8) = x : x = x + 1
                recpos(9) = x : x = x + 1
                x = x + 4 * 4 + 2
                scrpos(0) = x : x = x - 1
                scrpos(1) = x : x = x - 1
                scrpos(2) = x : x = x - 1
                scrpos(3) = x : x = x - 1
            End If
            ' Reads one byte at each name position into buff; file number 1 must already be open
            ' for reading before this routine is called.
            FileGet(1, buff(0), recpos(0)) : FileGet(1, buff(1), recpos(1)) : FileGet(1, buff(2), recpos(2)) : FileGet(1, buff(3), recpos(3)) : FileGet(1, buff(4), recpos(4))
            FileGet(1, buff(5), recpos(5)) : FileGet(1, buff(6), recpos(6)) : FileGet(1, buff(7), recpos(7)) : FileGet(1, buff(8), recpos(8)) : FileGet(1, buff(9), recpos(9))
            ' Reads the four score bytes; for entry 5, only buff2(0) comes from a position set in
            ' that entry's own block.
            FileGet(1, buff2(0), scrpos(0)) : FileGet(1, buff2(1), scrpos(1)) : FileGet(1, buff2(2), scrpos(2)) : FileGet(1, buff2(3), scrpos(3))
            ' c is reset for each entry, so a zero found in one name does not blank the next.
            c = 0
            For i = 0 To 9
                ' Once a zero byte is met, c stays 1 and every later byte of the name is zeroed,
                ' so bytes after the terminator are dropped: the bytes for A, B, 0, C give "AB".
                If buff(i) = 0 Then c = 1
                If c = 1 Then buff(i) = 0
            Next i
            ' Each byte becomes one character through Chr, so the string has ten characters before
            ' the zeros are removed.
            hs = Chr(buff(0)) & Chr(buff(1)) & Chr(buff(2)) & Chr(buff(3)) & Chr(buff(4)) & Chr(buff(5)) & Chr(buff(6)) & Chr(buff(7)) & Chr(buff(8)) & Chr(buff(9))
            ' Removing every Chr(0) leaves only the bytes before the first zero; a name whose
            ' first byte is zero prints as empty.
            hs = Replace(hs, Chr(0), "", 1, -1, CompareMethod.Binary)
            ' The walker count is the single byte buff2(0), so it ranges from 0 to 255.
            If j = 5 Then Console.WriteLine(hs & "   " & CStr(buff2(0)) & " WALKERS")
            ' True for every entry except 5, so each other entry prints a four-byte score.
            If j = 0 Or j = 1 Or j = 2 Or j = 3 Or j = 4 Or j = 6 Or j = 7 Or j = 8 Or j = 9 Or j = 10 Or j = 11 _
                Or j = 12 Or j = 13 Or j = 14 Or j = 15 Or j = 16 Or j = 17 Or j = 18 Then
                ' Joins the bytes with buff2(0) most significant. CLng and the Long literal keep
                ' 255 times 16777216 from overflowing Integer, and / with 1000 yields a Double
                ' equal to buff2(0) * 16777216. Bytes 0, 1, 2, 3 give 65536 + 512 + 3 = 66051,
                ' which FormatNumber with no decimals shows as "66,051" using the current
                ' culture's group separator.
                hiscore = FormatNumber((CLng(buff2(0)) * 16777216000 / 1000) + (buff2(1) * 65536) + (buff2(2) * 256) + buff2(3), 0)
                ' Left-pads the score to 15 characters so scores line up: "66,051" gets nine
                ' leading spaces, and a string already 15 characters or longer is left as it is.
                While Len(hiscore) <= 14
                    hiscore = " " & hiscore
                End While
                ' Three spaces separate the name from the padded score; the name itself is not
                ' padded, so the score column shifts with the name's length.
                Console.WriteLine(name & hs & "   " & hiscore)
            End If
        Next j
    End Sub

End Module
