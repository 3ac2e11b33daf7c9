' Prints a fixed series of fifteen entries (each a name plus a number) read from file number 1,
' which must already be open for byte reads when this is called. One loop walks j from 0 to 14.
' Each pass first moves the running position POS to a new record, then fills a table of ten name
' offsets and four score offsets. It reads those bytes with FileGet, cuts the name at its first
' zero byte, and writes one console line. POS carries over from one pass to the next, so each
' branch's offset only works if every earlier pass ran in order.
Partial Module Module1

    Sub mtl_180()
        ' rt (declared on the next line) holds the ten name bytes. at holds the four score bytes.
        ' mu is an optional rank prefix and mv is the decoded name.
        Dim at(3) As Byte, mu, mv As String
        ' ColNum holds the ten file positions of the name bytes and FRow the four positions of the
        ' score bytes. Both are refilled on every pass before any FileGet call.
        Dim rt(9) As Byte, FRow(3), ColNum(9) As Integer
        Dim r As Integer

        ' POS is the running file position shared by all passes. NPos is the padded, formatted
        ' score text.
        Dim POS As Integer, NPos As String

        mu = ""
        ' Starting position of the first record; every later position is derived from it. For j =
        ' 0 this gives name bytes at 13989..13998 and score bytes at 14016 down to 14013.
        POS = 13989

        ' Each j selects one entry. The If blocks below are not exclusive in form, but each tests
        ' a different j, so exactly one runs per pass.
        For j = 0 To 14
            If j = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                mu = ""
                ' Name bytes are read from ten consecutive positions, starting at the current POS.
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ' After the tenth name byte, POS jumps 18 ahead. With ColNum(9) = P + 9, the score
                ' bytes then sit at P + 27 down to P + 24.
                ColNum(9) = POS : POS = POS + 18
                ' Score offsets are filled in descending order. FRow(0) gets the highest position,
                ' and through at(0) it becomes the most significant byte, so the number is stored
                ' lowest byte first in the file.
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                ' POS is left on the lowest score byte (P + 24). The next record's +12 step
                ' therefore starts it 36 positions after this one, e.g. 13989 becomes 14025 for j
                ' = 1.
                FRow(3) = POS
            End If

            If j = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                mu = "#1 "
                ' The four ranked high-score records follow each other at a 36-position stride:
                ' names start at 14025, 14061, 14097 and 14133 for #1 to #4.
                POS = POS + 12
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ColNum(9) = POS : POS = POS + 18
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                FRow(3) = POS
            End If

            If j = 2 Then
                mu = "#2 "
                ' Same layout as #1; only the prefix and the carried-over POS differ.
                POS = POS + 12
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ColNum(9) = POS : POS = POS + 18
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                FRow(3) = POS
            End If

            If j = 3 Then
                mu = "#3 "
                POS = POS + 12
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ColNum(9) = POS : POS = POS + 18
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                FRow(3) = POS
            End If

            If j = 4 Then
                mu = "#4 "
                POS = POS + 12
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ColNum(9) = POS : POS = POS + 18
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                FRow(3) = POS
            End If

            If j = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                mu = ""
                ' With POS = 14157 left by #4, this record's name occupies 14169..14178. Unlike
                ' the other branches, POS is not advanced by 18 here.
                POS = POS + 12
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ' POS stays on the last name byte (14178), so the next branch's offsets are
                ' measured from here and not from a score byte.
                ColNum(9) = POS
                ' Only FRow(0) is set to a fixed position. FRow(1) to FRow(3) keep the values from
                ' #4 (14159..14157) and are read but never used for this entry.
                FRow(0) = 14193
            End If

            If j = 6 Then
                Console.WriteLine()
                Console.WriteLine("LADY JUSTICE CHAMPION")
                mu = ""
                ' From 14178, this lands on 14421, giving name bytes 14421..14430. POS ends at
                ' 14445 afterwards.
                POS = POS + 27
                POS = POS + (27 * 8)
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ColNum(9) = POS : POS = POS + 18
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                FRow(3) = POS
            End If

            If j = 7 Then
                Console.WriteLine()
                Console.WriteLine("FUEL CHAMPION")
                mu = ""
                POS = POS + 12
                ' The net move is back 60, from 14445 to 14385. The record's score bytes are then
                ' at 14412 down to 14409.
                POS = POS - (12 * 6)
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ColNum(9) = POS : POS = POS + 18
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                FRow(3) = POS
            End If

            If j = 8 Then
                Console.WriteLine()
                Console.WriteLine("SEEK & DESTROY CHAMPION")
                mu = ""
                POS = POS + 12
                ' The net move is forward 48, from 14409 to 14457.
                POS = POS + (12 * 3)
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ColNum(9) = POS : POS = POS + 18
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                FRow(3) = POS
            End If

            If j = 9 Then
                Console.WriteLine()
                Console.WriteLine("BLACKENED CHAMPION")
                mu = ""
                POS = POS + 12
                ' The net move is back 240, from 14481 to 14241. These jumps do not follow file
                ' order, so each later offset depends on this exact value.
                POS = POS - (12 * 21)
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ColNum(9) = POS : POS = POS + 18
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                FRow(3) = POS
            End If

            If j = 10 Then
                Console.WriteLine()
                Console.WriteLine("CRANK IT UP HIGHEST SCORES")
                Console.WriteLine("FOR WHOM THE BELL TOLLS")
                mu = ""
                POS = POS + 12
                ' The net move is forward 84, from 14265 to 14349. This entry prints two heading
                ' lines.
                POS = POS + (12 * 6)
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ColNum(9) = POS : POS = POS + 18
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                FRow(3) = POS
            End If

            If j = 11 Then
                Console.WriteLine()
                Console.WriteLine("FADE TO BLACK")
                mu = ""
                POS = POS + 12
                ' The net move is back 60, from 14373 to 14313.
                POS = POS - (12 * 6)
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ColNum(9) = POS : POS = POS + 18
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                FRow(3) = POS
            End If

            If j = 12 Then
                Console.WriteLine()
                Console.WriteLine("BATTERY")
                mu = ""
                POS = POS + 12
                ' The net move is back 132, from 14337 to 14205.
                POS = POS - (12 * 12)
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ColNum(9) = POS : POS = POS + 18
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                FRow(3) = POS
            End If

            If j = 13 Then
                Console.WriteLine()
                Console.WriteLine("ENTER SANDMAN")
                mu = ""
                POS = POS + 12
                ' The net move is forward 48, from 14229 to 14277.
                POS = POS + (12 * 3)
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ColNum(9) = POS : POS = POS + 18
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                FRow(3) = POS
            End If

            If j = 14 Then
                Console.WriteLine()
                Console.WriteLine("THE END OF THE LINE")
                mu = ""
                POS = POS + 12
                ' The net move is forward 192, from 14301 to 14493. POS ends at 14517, the highest
                ' position read by this routine.
                POS = POS + (12 * 15)
                ColNum(0) = POS : POS = POS + 1
                ColNum(1) = POS : POS = POS + 1
                ColNum(2) = POS : POS = POS + 1
                ColNum(3) = POS : POS = POS + 1
                ColNum(4) = POS : POS = POS + 1
                ColNum(5) = POS : POS = POS + 1
                ColNum(6) = POS : POS = POS + 1
                ColNum(7) = POS : POS = POS + 1
                ColNum(8) = POS : POS = POS + 1
                ColNum(9) = POS : POS = POS + 18
                FRow(0) = POS : POS = POS - 1
                FRow(1) = POS : POS = POS - 1
                FRow(2) = POS : POS = POS - 1
                FRow(3) = POS
            End If

            ' Each FileGet reads a single byte because its target is a Byte element; the third
            ' argument is the byte position in file 1.
            FileGet(1, rt(0), ColNum(0))
            FileGet(1, rt(1), ColNum(1))
            FileGet(1, rt(2), ColNum(2))
            FileGet(1, rt(3), ColNum(3))
            FileGet(1, rt(4), ColNum(4))
            FileGet(1, rt(5), ColNum(5))
            FileGet(1, rt(6), ColNum(6))
            FileGet(1, rt(7), ColNum(7))
            FileGet(1, rt(8), ColNum(8))
            FileGet(1, rt(9), ColNum(9))
            ' All four score bytes are read for every entry, including the combo entry, which uses
            ' only at(0).
            FileGet(1, at(0), FRow(0))
            FileGet(1, at(1), FRow(1))
            FileGet(1, at(2), FRow(2))
            FileGet(1, at(3), FRow(3))

            ' r acts as a flag: once a zero byte is seen, every later name byte is forced to zero.
            ' For bytes "ABC", 0, "XY…" the name becomes "ABC", and the trailing bytes are
            ' ignored.
            r = 0
            For k = 0 To 9
                ' The flag is set before the check on the next line, so the zero byte itself and
                ' everything after it are cleared.
                If rt(k) = 0 Then r = 1
                If r = 1 Then rt(k) = 0
            Next

            ' All ten bytes are turned into characters, including the zeroed ones, which are
            ' removed on the next step.
            mv = Chr(rt(0)) & Chr(rt(1)) & Chr(rt(2)) & Chr(rt(3)) & Chr(rt(4)) &
                 Chr(rt(5)) & Chr(rt(6)) & Chr(rt(7)) & Chr(rt(8)) & Chr(rt(9))

            ' Dropping the NUL characters leaves a name of zero to ten characters with no padding.
            mv = Replace(mv, Chr(0), "")

            ' The combo entry's value is a single byte, so it prints as 0 to 255 with no grouping
            ' or alignment.
            If j = 5 Then
                Console.WriteLine(mv & "   " & at(0) & " COMBOS")

            End If

            ' Covers every j except 5, so each pass prints exactly one score line.
            If j = 0 Or j = 1 Or j = 2 Or j = 3 Or j = 4 Or j = 6 Or j = 7 Or
               j = 8 Or j = 9 Or j = 10 Or j = 11 Or j = 12 Or j = 13 Or j = 14 Then

                ' at(0) * 16777216000 / 1000 is at(0) * 16777216 (2^24), computed through a Long
                ' product and a Double division. For bytes 0, 1, 2, 3 the value is 65536 + 512 + 3
                ' = 66051, which FormatNumber shows with no decimals and digit grouping, e.g.
                ' "66,051".
                NPos = FormatNumber((at(0) * 16777216000 / 1000) + (at(1) * 65536) + (at(2) * 256) + at(3), 0)
                ' Spaces are prepended until the text is 15 characters long, so scores
                ' right-align. A string already longer than 14 characters is left as is.
                Do While Len(NPos) <= 14 : NPos = " " & NPos : Loop

                ' The rank prefix is empty except for the four high scores, whose lines start with
                ' "#1 " to "#4 ".
                Console.WriteLine(mu & mv & "   " & NPos)
            End If

        Next j

    End Sub

End Module
