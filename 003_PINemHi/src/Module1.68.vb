' Reads a fixed table of twenty 32-byte records from the file already open as number 1 and prints
' a high-score report to the console. Each record holds a ten-byte name and, in most records, a
' four-byte score. The records are grouped under printed headings: a grand champion, four ranked
' high scores, a combo champion with a single-byte count, and fourteen more champion entries. A
' running byte position walks the table, and the same position is used to fetch both the name
' bytes and the score bytes of each record.
Partial Module Module1

    ''' <summary>
    ''' The loop body always runs in the same order: choose the positions for this record, read the
    ''' name and score bytes, decode the name, then print. The file must be open as number 1 before
    ''' the call, or every FileGet fails.
    ''' </summary>
    Sub acd_161h()

        ' Running byte position in the file, not a score value. It starts at the first name byte,
        ' and each record starts 32 positions after the one before.
        Dim o% 'SCORE SUMMARY
        ' Prefix written before the name on a score line: "#1 " to "#4 " for ranked entries,
        ' otherwise empty.
        Dim n$ 'NAME SUMMARY
        ' Name decoded from the ten bytes in b, with everything from the first zero byte onward
        ' removed.
        Dim c$
        ' Raw name bytes, read one per position from w.
        Dim b(9) As Byte
        ' Score text, right-aligned to at least 15 characters.
        Dim h$
        ' File positions of the ten name bytes for the current record.
        Dim w%(9)
        ' File positions of the four score bytes, highest address first, so e(0) is the most
        ' significant byte and e(3) the least.
        Dim e%(3)
        ' Score bytes in the same order as e, so g(0) is most significant.
        Dim g(3) As Byte

        n = ""

        ' First record's name starts at 13945, so that record's name uses 13945 to 13954 and its
        ' score uses 13969 to 13972.
        o% = 13945

        ' Each pass handles one record, and exactly one of the If blocks below matches the current
        ' m.
        For m% = 0 To 19 'GRAND CHAMPION

            If m% = 0 Then

                Console.WriteLine("GRAND CHAMPION")

                n = ""
                ' Name bytes are ten consecutive positions, so o ends on the last name byte (start
                ' + 9).
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%


                ' From start + 9, adding 18 gives start + 27 for the most significant byte, and
                ' counting down ends at start + 24. The score is therefore stored least
                ' significant byte first. For the first record that is 13972 down to 13969.
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            ' Only this rank prints the HIGH SCORES heading, so ranks 2 to 4 appear beneath it
            ' without headings of their own.
            If m% = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                n = "#1 "
                ' o was left at the previous record's start + 24, so adding 8 reaches the next
                ' start + 32. Here that is 13969 + 8 = 13977.
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%


                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            If m% = 2 Then


                ' No heading is printed for this rank; it is listed under the heading from m = 1.
                n = "#2 "
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            If m% = 3 Then

                n = "#3 "
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            If m% = 4 Then

                n = "#4 "
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            If m% = 5 Then

                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")

                n = ""
                ' Record six starts at 14105 (13945 + 5 × 32). Its name occupies 14105 to 14114,
                ' and the score positions are not recalculated.
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                ' The combo count is one byte at 14129, which is start + 24 and matches the low
                ' score byte of other records. e(1) to e(3) keep the previous record's positions
                ' and are still read, but only g(0) is printed for this entry.
                e(0) = 14129

            End If

            If m% = 6 Then

                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")

                n = ""
                ' Because the previous block left o on its last name byte (14114) rather than at
                ' start + 24, the step here is 23 instead of 8. That gives 14137, keeping the
                ' 32-byte stride.
                o% = o% + 23
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            If m% = 7 Then

                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")

                n = ""
                ' From here on the pattern is the same as the first records: +8 from the previous
                ' start + 24 to the next start, then name and score positions as before.
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            If m% = 8 Then


                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")

                n = ""
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            If m% = 9 Then

                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")

                n = ""
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            If m% = 10 Then


                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")

                n = ""
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If
            If m% = 11 Then

                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")

                n = ""
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%
            End If
            If m% = 12 Then

                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")

                n = ""
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%
            End If

            If m% = 13 Then

                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")

                n = ""
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            If m% = 14 Then

                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")

                n = ""
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            If m% = 15 Then

                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")

                n = ""
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            If m% = 16 Then

                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")

                n = ""
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            If m% = 17 Then

                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")

                n = ""
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            If m% = 18 Then

                Console.WriteLine()
                Console.WriteLine("SONG JACKPOT CHAMPION")

                n = ""
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            ' Last record starts at 14553 (14137 + 13 × 32), so its score bytes are the highest
            ' positions read, 14577 to 14580.
            If m% = 19 Then

                Console.WriteLine()
                Console.WriteLine("ENCORE CHAMPION")

                n = ""
                o% = o% + 8
                w(0) = o%
                o% = o% + 1
                w(1) = o%
                o% = o% + 1
                w(2) = o%
                o% = o% + 1
                w(3) = o%
                o% = o% + 1
                w(4) = o%
                o% = o% + 1
                w(5) = o%
                o% = o% + 1
                w(6) = o%
                o% = o% + 1
                w(7) = o%
                o% = o% + 1
                w(8) = o%
                o% = o% + 1
                w(9) = o%
                o% = o% + 18 'GAME COUNTER SUMMARY
                e(0) = o%
                o% = o% - 1
                e(1) = o%
                o% = o% - 1
                e(2) = o%
                o% = o% - 1
                e(3) = o%

            End If

            ' FileGet fills each Byte variable with one byte read at the given position of file
            ' number 1. How that position is interpreted depends on the mode the file was opened
            ' in.
            FileGet(1, b(0), w(0))
            FileGet(1, b(1), w(1))
            FileGet(1, b(2), w(2))
            FileGet(1, b(3), w(3))
            FileGet(1, b(4), w(4))
            FileGet(1, b(5), w(5))
            FileGet(1, b(6), w(6))
            FileGet(1, b(7), w(7))
            FileGet(1, b(8), w(8))
            FileGet(1, b(9), w(9))

            ' Score bytes are read in e order, from the highest address to the lowest, so g ends
            ' up most significant first.
            FileGet(1, g(0), e(0))

            FileGet(1, g(1), e(1))

            FileGet(1, g(2), e(2))

            FileGet(1, g(3), e(3))


            ' r becomes 1 at the first zero byte and stays 1 for the rest of the name.
            Dim r% = 0
            For q% = 0 To 9

                ' Once a zero is seen, every following byte is cleared, so the name ends at the
                ' first zero. For example, bytes 65, 66, 0, 67 become 65, 66, 0, 0, and after the
                ' removal below the name reads "AB". An all-zero name gives an empty string.
                If b(q%) = 0 Then r% = 1
                If r% = 1 Then b(q%) = 0
            Next q%

            ' Each byte becomes the character with that code. The Replace then removes the zero
            ' characters, so only the bytes before the first zero remain.
            c = Chr(b(0)) & Chr(b(1)) & Chr(b(2)) & Chr(b(3)) & Chr(b(4)) & Chr(b(5)) & Chr(b(6)) & Chr(b(7)) & Chr(b(8)) & Chr(b(9))
            c = Replace(c, Chr(0), "")

            ' The combo entry prints its count byte as-is (0 to 255), with no padding or digit
            ' grouping.
            If m% = 5 Then
                Console.WriteLine(c & "   " & g(0) & " COMBOS")
            End If

            ' True for every m except 5, so every record other than the combo one prints a
            ' four-byte score.
            If m% = 0 Or m% = 1 Or m% = 2 Or m% = 3 Or m% = 4 Or m% = 6 Or m% = 7 Or m% = 8 Or m% = 9 Or m% = 10 Or m% = 11 Or m% = 12 Or m% = 13 Or m% = 14 Or m% = 15 Or m% = 16 Or m% = 17 Or m% = 18 Or m% = 19 Then

                ' Builds the score as an unsigned big-endian value from g. Multiplying by 1000L
                ' makes the top term a Long, so 255 × 16777216 cannot overflow Integer; the "/"
                ' then turns it into a Double. The other terms fit in Integer, since 255 × 65536 =
                ' 16711680. For example, g = 0, 1, 2, 3 gives 65536 + 512 + 3 = 66051.
                ' FormatNumber with 0 decimals adds the current culture's digit grouping, such as
                ' "66,051". The largest possible value is 4294967295.
                h$ = FormatNumber((g(0) * (256 * 256 * 256 * 1000L) / 1000) + g(1) * (256 * 256) + (g(2) * 256) + g(3), 0)

                ' Pads on the left until the length is over 14, so scores line up in a
                ' 15-character column. "66,051" (6 characters) gets 9 spaces, and a string already
                ' 15 characters or longer is left unchanged.
                Do Until Len(h) > 14
                    h = " " & h
                Loop



                ' Score line layout: optional rank prefix, decoded name, three spaces, then the
                ' right-aligned score.
                Console.WriteLine(n & c & "   " & h)
            End If
        Next m%

    End Sub

End Module
