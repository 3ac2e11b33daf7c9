' Reads fifteen high-score entries from the file already open as file number 1 and prints them to
' the console under their headings. Each entry sits in a 32-byte slot, with slot 0 starting at
' position 13985. A slot holds a name of up to ten bytes at its start and a four-byte
' little-endian score at offsets 24 to 27, except slot 5, which holds a one-byte combo count at
' offset 24. A running counter walks from slot to slot and fills arrays with byte positions;
' FileGet reads those bytes, and the code then turns the name bytes into text and formats the
' number. The caller must open file 1 before calling mtl_164h.
Partial Module Module1

    ''' <summary>
    ''' Rows 0 to 14 are printed in display order, and the slot read for a row is (A(0) - 13985) /
    ''' 32. That gives slots 0, 1, 2, 3, 4, 5, 11, 10, 12, 14, 9, 8, 6, 7, 13, so every slot from 0
    ''' to 14 is read exactly once but not in file order.
    ''' </summary>
    Public Sub mtl_164h()
        Dim XX As Integer
        Dim SS() As Byte
        ' Receives the ten name bytes of the current slot, one FileGet per element.
        ReDim SS(9)
        'mtl string of characters saved on disk
        Dim S1 As String
        Dim A() As Integer
        Dim Q() As Byte
        ' Q takes the four score bytes with Q(0) most significant; A holds the file positions of
        ' the ten name bytes.
        ReDim Q(3), A(9)
        Dim f() As Integer
        ' Positions of the score bytes, with f(0) the highest address and f(3) the lowest.
        ReDim f(3)
        ' Running position counter carried across iterations; each row's branch starts from the
        ' value the previous row left, so reordering the branches would shift every later slot.
        Dim dum As Integer
        Dim TT1 As String
        TT1 = ""
        'mtl start of high score table
        dum = 13985
        For XX = 0 To 14
            ' Row 0 sets A to 13985..13994, then jumps to A(9) + 18 = 14012 = A(0) + 27 and counts
            ' down, so f(0)..f(3) = 14012..14009 and dum ends at A(0) + 24.
            If XX = 0 Then
                ' Headings print before the entry line because the reads happen after this chain
                ' of If blocks.
                Console.WriteLine("GRAND CHAMPION") '1
                TT1 = ""
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                ' The extra 17 skips slot bytes 10 to 23, which are never read.
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            If XX = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES") '2
                ' A rank prefix appears only for rows 1 to 4; every other row prints the bare
                ' name.
                TT1 = "#1 "
                ' dum ended at A(0) + 24 of the previous slot, so adding 8 lands on the next slot:
                ' 14009 + 8 = 14017 = 13985 + 32.
                dum = dum + 8
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            If XX = 2 Then
                TT1 = "#2 "
                dum = dum + 8
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            If XX = 3 Then
                TT1 = "#3 "
                dum = dum + 8
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            If XX = 4 Then
                TT1 = "#4 "
                dum = dum + 8
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            If XX = 5 Then
                'REM *** COMBO CHAMP
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION") '5
                TT1 = ""
                ' Slot 5 starts at 14145; this branch leaves f(1) to f(3) at row 4's values, so
                ' Q(1) to Q(3) are read but only Q(0) is printed for this row.
                dum = dum + 8
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                ' 14169 = 14145 + 24, the single count byte; dum stays at A(9) = 14154, which the
                ' next row relies on.
                f(0) = 14169
            End If
            If XX = 6 Then
                'REM *** LADY JUSTICE CHAMP
                Console.WriteLine()
                Console.WriteLine("LADY JUSTICE CHAMPION") '6
                TT1 = ""
                ' 14154 + 23 = 14177 is the start of slot 6, and the extra 160 skips five more
                ' slots to 14337, slot 11.
                dum = dum + 23
                dum = dum + 160
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            If XX = 7 Then
                'REM *** FUEL CHAMP
                Console.WriteLine()
                Console.WriteLine("FUEL CHAMPION") '7
                TT1 = ""
                dum = dum + 8
                ' 14361 + 8 = 14369, the slot after 11; subtracting 64 steps back two slots to
                ' 14305, slot 10.
                dum = dum - 64
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            If XX = 8 Then
                'REM *** SEEK & DESTROY CHAMP
                Console.WriteLine()
                Console.WriteLine("SEEK & DESTROY CHAMPION") '8
                TT1 = ""
                dum = dum + 8
                ' 14329 + 8 + 32 = 14369, slot 12.
                dum = dum + 32
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            If XX = 9 Then
                'REM *** BLACKENED CHAMP
                Console.WriteLine()
                Console.WriteLine("BLACKENED CHAMPION") '9
                TT1 = ""
                dum = dum + 8
                ' 14393 + 8 + 32 = 14433, slot 14.
                dum = dum + 32
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            If XX = 10 Then
                'REM *** CRANK IT UP HIGHEST SCORES
                Console.WriteLine()
                Console.WriteLine("CRANK IT UP HIGHEST SCORES")
                ' This row prints two heading lines before its entry.
                Console.WriteLine("FOR WHOM THE BELL TOLLS") '10
                TT1 = ""
                dum = dum + 8
                ' 14457 + 8 - 192 = 14273, slot 9.
                dum = dum - 192
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            If XX = 11 Then
                'REM ** FADE TO BLACK
                Console.WriteLine()
                Console.WriteLine("FADE TO BLACK")
                TT1 = ""
                dum = dum + 8
                ' 14297 + 8 - 64 = 14241, slot 8.
                dum = dum - 64
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            If XX = 12 Then
                'REM ** BATTERY
                Console.WriteLine()
                Console.WriteLine("BATTERY")
                TT1 = ""
                dum = dum + 8
                ' 14265 + 8 - 96 = 14177, slot 6.
                dum = dum - 96
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            If XX = 13 Then
                'REM *** ENTER SANDMAN
                Console.WriteLine()
                Console.WriteLine("ENTER SANDMAN") '13
                TT1 = ""
                ' 14201 + 8 = 14209, slot 7, the plain next slot.
                dum = dum + 8
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            If XX = 14 Then
                'REM *** END OF THE LINE
                Console.WriteLine()
                Console.WriteLine("THE END OF THE LINE") '14
                TT1 = ""
                dum = dum + 8
                ' 14233 + 8 + 160 = 14401, slot 13.
                dum = dum + 160
                A(0) = dum
                dum = dum + 1
                A(1) = dum
                dum = dum + 1
                A(2) = dum
                dum = dum + 1
                A(3) = dum
                dum = dum + 1
                A(4) = dum
                dum = dum + 1
                A(5) = dum
                dum = dum + 1
                A(6) = dum
                dum = dum + 1
                A(7) = dum
                dum = dum + 1
                A(8) = dum
                dum = dum + 1
                A(9) = dum
                dum = dum + 1 + 17
                f(0) = dum
                dum = dum - 1
                f(1) = dum
                dum = dum - 1
                f(2) = dum
                dum = dum - 1
                f(3) = dum
            End If
            ' Each FileGet into a Byte reads one byte from file 1 at the position held in A, so
            ' the name is read from ten consecutive positions.
            FileGet(1, SS(0), A(0))
            FileGet(1, SS(1), A(1))
            FileGet(1, SS(2), A(2))
            FileGet(1, SS(3), A(3))
            FileGet(1, SS(4), A(4))
            FileGet(1, SS(5), A(5))
            FileGet(1, SS(6), A(6))
            FileGet(1, SS(7), A(7))
            FileGet(1, SS(8), A(8))
            FileGet(1, SS(9), A(9))
            ' Q(0) comes from A(0) + 27 and Q(3) from A(0) + 24, so the little-endian bytes on
            ' disk end up most significant first in Q.
            FileGet(1, Q(0), f(0))
            FileGet(1, Q(1), f(1))
            FileGet(1, Q(2), f(2))
            FileGet(1, Q(3), f(3))
            Dim ZZ, n As Integer
            ' A Dim inside a loop without an initializer keeps its value across iterations, so ZZ
            ' must be reset here or a zero byte from an earlier name would blank the whole next
            ' name.
            ZZ = 0
            For n = 0 To 9
                ' The first zero byte ends the name and every later byte is cleared too; for
                ' example, bytes "ABC", 0, "X" give "ABC".
                If SS(n) = 0 Then ZZ = 1
                If ZZ = 1 Then SS(n) = 0
            Next n
            ' Chr maps each byte to a character, giving a ten-character string padded with Chr(0).
            S1 = Chr(SS(0)) & Chr(SS(1)) & Chr(SS(2)) & Chr(SS(3)) & Chr(SS(4)) & Chr(SS(5)) & Chr(SS(6)) & Chr(SS(7)) & Chr(SS(8)) & Chr(SS(9))
            ' Removing the cleared bytes leaves only the name; a name whose first byte is zero
            ' prints as an empty string.
            S1 = Replace(S1, Chr(0), "")
            If XX = 5 Then
                ' The combo count is one byte, so it ranges from 0 to 255.
                Console.WriteLine(S1 & "   " & Q(0) & " COMBOS")
            End If
            Dim dum1 As String
            ' Every row except the combo row prints a four-byte score.
            If XX = 0 Or XX = 1 Or XX = 2 Or XX = 3 Or XX = 4 _
                Or XX = 6 Or XX = 7 _
                Or XX = 8 Or XX = 9 Or XX = 10 Or XX = 11 Or XX = 12 _
                Or XX = 13 Or XX = 14 Then
                ' Q(0) * 16777216000 / 1000 equals Q(0) * 16777216, and the / operator makes the
                ' sum a Double, so values up to 4294967295 fit. Example: disk bytes 64, 66, 15, 0
                ' give Q = 0, 15, 66, 64 and 15*65536 + 66*256 + 64 = 1000000. FormatNumber with 0
                ' digits adds the current culture's group separators.
                dum1 = FormatNumber(Q(0) * 16777216000 / 1000 + Q(1) * 65536 + Q(2) * 256 + Q(3), 0)
                ' Left-pads to 15 characters so the scores line up on the right; "1,000,000" gets
                ' six spaces, and strings already 15 or more characters long stay unchanged.
                Do While Len(dum1) <= 14
                    dum1 = " " & dum1
                Loop
                ' A ranked row prints as "#1 " plus the name, three spaces, and the padded score.
                Console.WriteLine(TT1 & S1 & "   " & dum1)
            End If
        Next XX
    End Sub

End Module
