' Prints a table of high-score records to the console, reading them byte by byte from the file
' already open as number 1. A single position cursor walks a fixed layout of 19 entries spaced 32
' bytes apart, starting at 13577. Each entry has a 10-byte name and, 24 bytes after the name
' start, a 4-byte score stored least significant byte first. For each entry the loop picks a
' heading and rank prefix, fills the position arrays, reads the bytes, cuts the name at its first
' zero byte and prints it next to the formatted, right-aligned score. Entry 5 differs: it holds a
' one-byte combo count, printed on its own line.
Imports System.Math

Partial Module Module1

    'highscores
    Sub acd_150()
        ' pos is the running file position. Every branch moves it so that each entry's name starts
        ' 32 bytes after the previous one. The increments therefore depend on y visiting the
        ' branches in ascending order.
        Dim pos As Integer

        ' fname ends up holding the score text printed in the last column.
        Dim fname As String
        Dim ln As String
        ' ch holds the 10 raw name bytes of the current entry, read from the positions stored in
        ' lp.
        Dim ch(9) As Byte
        ' sok0 holds the 4 score bytes. sok0(0) is read from the highest position and treated as
        ' the most significant byte.
        Dim sok0(3) As Byte
        ' pt is the decoded name of the current entry.
        Dim pt As String
        ' lp gets ten consecutive positions for the name bytes.
        Dim lp(9) As Integer
        ' score gets the four score byte positions in descending order, so score(0) is the highest
        ' address.
        Dim score(3) As Integer
        Dim y As Integer
        ' ln is the rank prefix printed before the name; only entries 1 to 4 set a non-empty one.
        ln = ""
        ' First name byte of entry 0. Traced through the y = 0 block: name at 13577..13586, score
        ' bytes at 13601..13604, and the cursor ends at 13601, the lowest score byte.
        pos = 13577

        ' The 19 entries in file order are: 0 grand champion, 1 to 4 ranked high scores, 5 the
        ' combo record, and 6 to 18 one champion per listed title. Each y selects exactly one If
        ' block below, then runs the shared read and print code at the end of the loop body.
        For y = 0 To 18
            If y = 0 Then
                ' The heading is printed before the entry's own line; ln is cleared so no rank
                ' appears.
                Console.WriteLine("GRAND CHAMPION")
                ln = ""

                ' The name positions run from pos to pos+9, after which pos sits on the last name
                ' byte.
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                ' Skipping 18 from the last name byte puts the top score byte at name start +27.
                ' The other three bytes are taken downward to name start +24, which leaves pos on
                ' the lowest score byte.
                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos


            End If

            If y = 1 Then
                ' A blank line and one heading precede the four ranked entries; y = 2 to 4 print
                ' no heading, so they list under it.
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                ln = "#1 "
                ' From the lowest score byte of the previous entry, +8 reaches the next name
                ' start: 13601 + 8 = 13609, which is 13577 + 32, the fixed entry stride.
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos

            End If

            If y = 2 Then
                ln = "#2 "
                ' The same stride gives entry 2 its name at 13641, entry 3 at 13673 and entry 4 at
                ' 13705.
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos

            End If

            If y = 3 Then
                ln = "#3 "
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos

            End If

            If y = 4 Then
                ln = "#4 "
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos

            End If

            If y = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                ln = ""
                ' After entry 4 the cursor is at 13729, so entry 5's name starts at 13737.
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                ' The combo entry uses a single byte at its name start +24 (13737 + 24 = 13761).
                ' pos is not moved past it and stays on the last name byte, 13746. score(1) to
                ' score(3) keep entry 4's positions and are still read below, but the combo line
                ' uses only sok0(0).
                score(0) = 13761
            End If

            If y = 6 Then
                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")
                ln = ""
                ' Entry 5 left pos on its last name byte (13746) rather than on its lowest score
                ' byte, so 23 is needed instead of 8 to keep the 32-byte stride: 13746 + 23 =
                ' 13769 = 13737 + 32.
                pos += 23
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                ' From here on every entry again has its top score byte at name start +27 and ends
                ' with pos at name start +24.
                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos

            End If

            If y = 7 Then
                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")
                ln = ""
                ' The +8 / +18 pattern repeats unchanged for entries 7 to 18, so entry 18's name
                ' starts at 13769 + 12 × 32 = 14153.
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos

            End If

            If y = 8 Then
                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
                ln = ""
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos

            End If

            If y = 9 Then
                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")
                ln = ""
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos
            End If

            If y = 10 Then
                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")
                ln = ""
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos
            End If

            If y = 11 Then
                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")
                ln = ""
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos
            End If

            If y = 12 Then
                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
                ln = ""
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos
            End If

            If y = 13 Then
                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")
                ln = ""
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos
            End If

            If y = 14 Then
                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")
                ln = ""
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos
            End If

            If y = 15 Then
                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")
                ln = ""
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos
            End If

            If y = 16 Then
                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
                ln = ""
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos
            End If

            If y = 17 Then
                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
                ln = ""
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos
            End If

            If y = 18 Then
                Console.WriteLine()
                Console.WriteLine("SONG JACKPOT CHAMPION")
                ln = ""
                pos += 8
                lp(0) = pos
                pos += 1
                lp(1) = pos
                pos += 1
                lp(2) = pos
                pos += 1
                lp(3) = pos
                pos += 1
                lp(4) = pos
                pos += 1
                lp(5) = pos
                pos += 1
                lp(6) = pos
                pos += 1
                lp(7) = pos
                pos += 1
                lp(8) = pos
                pos += 1
                lp(9) = pos

                pos += 18
                score(0) = pos
                pos -= 1
                score(1) = pos
                pos -= 1
                score(2) = pos
                pos -= 1
                score(3) = pos
            End If


            ' Each call reads one byte from file 1 at the given position. The file must already be
            ' open under that number, or the call fails.
            FileGet(1, ch(0), lp(0))
            FileGet(1, ch(1), lp(1))
            FileGet(1, ch(2), lp(2))
            FileGet(1, ch(3), lp(3))
            FileGet(1, ch(4), lp(4))
            FileGet(1, ch(5), lp(5))
            FileGet(1, ch(6), lp(6))
            FileGet(1, ch(7), lp(7))
            FileGet(1, ch(8), lp(8))
            FileGet(1, ch(9), lp(9))

            ' The score bytes are read in the order of score(), so sok0(0) comes from the highest
            ' address.
            FileGet(1, sok0(0), score(0))
            FileGet(1, sok0(1), score(1))
            FileGet(1, sok0(2), score(2))
            FileGet(1, sok0(3), score(3))
            ' letoltve marks that a zero byte has already been seen in the name.
            Dim letoltve As Integer
            letoltve = 0
            For xx = 0 To 9
                ' The flag is set before the same byte is tested again, so the zero byte itself
                ' and every byte after it become zero. Example: the bytes A, B, 0, X, Y... keep
                ' only A and B.
                If ch(xx) = 0 Then letoltve = 1
                If letoltve = 1 Then ch(xx) = 0
            Next
            ' Each byte becomes one character through Chr, giving a 10-character string that may
            ' still contain NUL characters.
            pt = Chr(ch(0)) & Chr(ch(1)) & Chr(ch(2)) & Chr(ch(3)) & Chr(ch(4)) & Chr(ch(5)) & Chr(ch(6)) & Chr(ch(7)) & Chr(ch(8)) & Chr(ch(9))

            ' Removing the NULs trims the name to the text before its terminator. A name whose
            ' first byte is zero prints as an empty string.
            pt = Replace(pt, Chr(0), "")
            ' The combo entry prints only its first score byte as a count, so the value ranges
            ' from 0 to 255.
            If y = 5 Then Console.WriteLine(pt & "   " & sok0(0) & " COMBOS")

            ' The condition is true for every entry except the combo one, which has already been
            ' printed above.
            If y = 0 Or y = 1 Or y = 2 Or y = 3 Or y = 4 Or y = 6 Or y = 7 Or y = 8 Or y = 9 Or y = 10 Or y = 11 Or y = 12 Or y = 13 Or y = 14 Or y = 15 Or y = 16 Or y = 17 Or y = 18 Then
                ' Rebuilds a 32-bit value as a Double: sok0(0) × 16777216 (16777216000 / 1000 is
                ' 256^3) + sok0(1) × 65536 + sok0(2) × 256 + sok0(3). Example: the bytes 0, 1, 2,
                ' 3 give 65536 + 512 + 3 = 66051. FormatNumber with zero decimals turns that into
                ' a grouped string such as "66,051", using the current culture's separators.
                fname = FormatNumber((((sok0(0) * 16777216000L) / 1000) + (sok0(1) * 256 ^ 2) + (sok0(2) * 256) + sok0(3)), 0)
                ' Left-pads with spaces until the text is 15 characters long, which right-aligns
                ' the scores in one column. Longer text is left unchanged.
                Do While Len(fname) <= 14 : fname = " " & fname : Loop
                ' The printed line is the rank prefix, the name, three spaces, then the padded
                ' score. Names shorter than 10 characters are not padded, so the score column
                ' shifts with the name length.
                Console.WriteLine(ln & pt & "   " & fname)
            End If
        Next y
    End Sub

End Module
