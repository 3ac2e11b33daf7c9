' Prints a console table of thirteen score entries read from file number 1, which must already be
' open: a grand champion, four ranked high scores and eight champions with their own headings.
' Each entry is a 32-byte record. The first record starts at position &H2C19, and each record
' holds a name of up to ten bytes at its start and a four-byte score whose least significant byte
' sits at offset 24. A single position counter walks forward through the records across loop
' iterations, so the branches depend on running in order from 0 to 12. For each entry the name
' bytes are cut at the first zero, the score bytes are combined into one number, and one line is
' written under a heading chosen by the loop counter.
Partial Module Module1

    ''' <summary>
    ''' Each FileGet call reads one byte at the given position from file number 1; in Binary mode
    ''' these positions count from 1. The last byte this routine reads is at 11700, so the file must
    ''' reach at least that far.
    ''' </summary>
    Public Sub im_186()


        ' Raw name bytes of the current entry, indexes 0 to 9, overwritten on every iteration.
        Dim String1(9) As Byte
        ' Raw score bytes of the current entry. Index 0 is read from the highest of the four
        ' addresses and is weighted as the most significant byte.
        Dim num2(3) As Byte
        ' File positions of the ten name bytes and the four score bytes of the current entry. The
        ' If block matching the loop counter refills them before the reads below.
        Dim HandleHigh(9), HandleHighNum(3) As Integer
        ' Place is the rank prefix printed before the name, HighScoreFormat is the padded score
        ' text, and GotNumberFromChar holds the name text built from the name bytes.
        Dim Place, HighScoreFormat, GotNumberFromChar As String
        ' Place is set again by every branch before it is printed.
        Place = ""

        Dim _LocalLength As Integer
        ' Position of the first name byte of the first record, 11289 in decimal. The variable acts
        ' as a running file position that is never reset inside the loop, so each branch continues
        ' from where the previous one stopped.
        _LocalLength = &H2C19

        Dim i As Integer
        ' Thirteen iterations, one per record; exactly one of the If blocks below matches each
        ' value of i.
        For i = 0 To 12

            ' The first record has no leading +8 because the starting position already points at
            ' its first name byte, so its name occupies 11289 to 11298.
            If i = 0 Then
                System.Console.WriteLine("GRAND CHAMPION")
                Place = ""
                ' Name bytes are contiguous, so each slot takes the current position and the
                ' counter then steps by one.
                HandleHigh(0) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(1) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(2) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(3) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(4) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(5) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(6) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(7) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(8) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(9) = _LocalLength

                'skip data
                _LocalLength = _LocalLength + 18

                'score
                HandleHighNum(0) = _LocalLength
                ' The +18 moves from the last name byte at 11298 to 11316, the most significant
                ' score byte. Three steps down leave the counter at 11313, the least significant
                ' byte, so scores are stored low byte first at offsets 24 to 27 of the record.
                _LocalLength = _LocalLength - 1
                HandleHighNum(1) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(2) = _LocalLength
                _LocalLength = _LocalLength - 1
                ' After this line the counter sits on the record's lowest score byte, which the
                ' next branch's +8 starts from.
                HandleHighNum(3) = _LocalLength
            End If
            ' The blank line and HIGH SCORES heading print only here, once before the four ranked
            ' entries that carry a #n prefix.
            If i = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGH SCORES")
                Place = "#1 "

                ' Adding 8 to the previous lowest score byte, 11313, gives 11321, exactly 32 bytes
                ' after the first record. Every later branch repeats this step, so record i starts
                ' at 11289 + 32 * i.
                _LocalLength = _LocalLength + 8
                HandleHigh(0) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(1) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(2) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(3) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(4) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(5) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(6) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(7) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(8) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(9) = _LocalLength

                'skip data
                _LocalLength = _LocalLength + 18
                'score
                HandleHighNum(0) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(1) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(2) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(3) = _LocalLength
            End If
            ' Ranked entries two to four share the heading printed for entry one, so these
            ' branches only change the prefix and advance the position.
            If i = 2 Then
                Place = "#2 "
                ' For this record the name starts at 11353 and the score bytes are 11377 down to
                ' 11374.
                _LocalLength = _LocalLength + 8

                HandleHigh(0) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(1) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(2) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(3) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(4) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(5) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(6) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(7) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(8) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(9) = _LocalLength

                'skip data
                _LocalLength = _LocalLength + 18

                'score
                HandleHighNum(0) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(1) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(2) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(3) = _LocalLength
            End If
            If i = 3 Then
                Place = "#3 "

                ' The fourth record, with its name at 11385.
                _LocalLength = _LocalLength + 8
                HandleHigh(0) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(1) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(2) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(3) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(4) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(5) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(6) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(7) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(8) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(9) = _LocalLength

                'skip data
                _LocalLength = _LocalLength + 18
                'score
                HandleHighNum(0) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(1) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(2) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(3) = _LocalLength
            End If
            If i = 4 Then
                Place = "#4 "

                ' The fifth record, with its name at 11417; this is the last entry with a rank
                ' prefix.
                _LocalLength = _LocalLength + 8
                HandleHigh(0) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(1) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(2) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(3) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(4) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(5) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(6) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(7) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(8) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(9) = _LocalLength

                'skip data
                _LocalLength = _LocalLength + 18
                'score
                HandleHighNum(0) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(1) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(2) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(3) = _LocalLength
            End If
            ' From here on, each record is a single champion with its own heading and no prefix,
            ' so Place is cleared again. This record's name starts at 11449.
            If i = 5 Then
                System.Console.WriteLine()
                System.Console.WriteLine("BOGEY CHAMPION")

                Place = ""
                _LocalLength = _LocalLength + 8
                HandleHigh(0) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(1) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(2) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(3) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(4) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(5) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(6) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(7) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(8) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(9) = _LocalLength

                'skip data
                _LocalLength = _LocalLength + 18

                'score
                HandleHighNum(0) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(1) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(2) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(3) = _LocalLength
            End If

            ' Seventh record, name at 11481.
            If i = 6 Then
                System.Console.WriteLine()
                System.Console.WriteLine("IRON MAN CHAMPION")

                Place = ""
                _LocalLength = _LocalLength + 8
                HandleHigh(0) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(1) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(2) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(3) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(4) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(5) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(6) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(7) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(8) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(9) = _LocalLength

                'skip data
                _LocalLength = _LocalLength + 18

                'score
                HandleHighNum(0) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(1) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(2) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(3) = _LocalLength
            End If

            ' Eighth record, name at 11513.
            If i = 7 Then
                System.Console.WriteLine()
                System.Console.WriteLine("WAR MACHINE CHAMPION")

                Place = ""
                _LocalLength = _LocalLength + 8
                HandleHigh(0) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(1) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(2) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(3) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(4) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(5) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(6) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(7) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(8) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(9) = _LocalLength

                'skip data
                _LocalLength = _LocalLength + 18

                'score
                HandleHighNum(0) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(1) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(2) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(3) = _LocalLength
            End If

            ' Ninth record, name at 11545.
            If i = 8 Then
                System.Console.WriteLine()
                System.Console.WriteLine("IRON MONGER CHAMPION")

                Place = ""
                _LocalLength = _LocalLength + 8
                HandleHigh(0) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(1) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(2) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(3) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(4) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(5) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(6) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(7) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(8) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(9) = _LocalLength

                'skip data
                _LocalLength = _LocalLength + 18

                'score
                HandleHighNum(0) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(1) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(2) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(3) = _LocalLength
            End If


            ' Tenth record, name at 11577.
            If i = 9 Then
                System.Console.WriteLine()
                System.Console.WriteLine("WHIPLASH CHAMPION")

                Place = ""
                _LocalLength = _LocalLength + 8
                HandleHigh(0) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(1) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(2) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(3) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(4) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(5) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(6) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(7) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(8) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(9) = _LocalLength

                'skip data
                _LocalLength = _LocalLength + 18

                'score
                HandleHighNum(0) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(1) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(2) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(3) = _LocalLength
            End If
            ' Eleventh record, name at 11609.
            If i = 10 Then
                System.Console.WriteLine()
                System.Console.WriteLine("DRONES CHAMPION")

                Place = ""
                _LocalLength = _LocalLength + 8
                HandleHigh(0) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(1) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(2) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(3) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(4) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(5) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(6) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(7) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(8) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(9) = _LocalLength

                'skip data
                _LocalLength = _LocalLength + 18

                'score
                HandleHighNum(0) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(1) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(2) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(3) = _LocalLength
            End If
            ' Twelfth record, name at 11641.
            If i = 11 Then
                System.Console.WriteLine()
                System.Console.WriteLine("JERICHO CHAMPION")

                Place = ""
                _LocalLength = _LocalLength + 8
                HandleHigh(0) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(1) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(2) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(3) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(4) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(5) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(6) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(7) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(8) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(9) = _LocalLength

                'skip data
                _LocalLength = _LocalLength + 18

                'score
                HandleHighNum(0) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(1) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(2) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(3) = _LocalLength
            End If
            ' Last record: the name is at 11673 to 11682 and the score bytes are 11700 down to
            ' 11697, the furthest position this routine reads.
            If i = 12 Then
                System.Console.WriteLine()
                System.Console.WriteLine("DO OR DIE MULTIBALL CHAMPION")

                Place = ""
                _LocalLength = _LocalLength + 8
                HandleHigh(0) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(1) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(2) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(3) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(4) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(5) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(6) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(7) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(8) = _LocalLength
                _LocalLength = _LocalLength + 1
                HandleHigh(9) = _LocalLength

                'skip data
                _LocalLength = _LocalLength + 18

                'score
                HandleHighNum(0) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(1) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(2) = _LocalLength
                _LocalLength = _LocalLength - 1
                HandleHighNum(3) = _LocalLength
            End If



            ' Reads the ten name bytes at the positions just computed. Offsets 10 to 23 and 28 to
            ' 31 of each record are never read.
            FileGet(1, String1(0), HandleHigh(0))
            FileGet(1, String1(1), HandleHigh(1))
            FileGet(1, String1(2), HandleHigh(2))
            FileGet(1, String1(3), HandleHigh(3))
            FileGet(1, String1(4), HandleHigh(4))
            FileGet(1, String1(5), HandleHigh(5))
            FileGet(1, String1(6), HandleHigh(6))
            FileGet(1, String1(7), HandleHigh(7))
            FileGet(1, String1(8), HandleHigh(8))
            FileGet(1, String1(9), HandleHigh(9))

            ' num2(0) comes from the highest address, HandleHighNum(0), and num2(3) from the
            ' lowest.
            FileGet(1, num2(0), HandleHighNum(0))
            FileGet(1, num2(1), HandleHighNum(1))
            FileGet(1, num2(2), HandleHighNum(2))
            FileGet(1, num2(3), HandleHighNum(3))

            'removes bad characters not found yet.  Simply switches them to 0
            Dim Diff As Integer
            ' Diff latches to 1 at the first zero byte and never returns to 0, so every later byte
            ' is forced to zero even if it was non-zero; name bytes 65 66 0 67 become 65 66 0 0.
            Diff = 0
            Dim RemoveBadChar As Integer
            For RemoveBadChar = 0 To 9
                If String1(RemoveBadChar) = 0 Then
                    Diff = 1
                End If
                If Diff = 1 Then
                    String1(RemoveBadChar) = 0
                End If
            Next
            ' Chr turns each byte into a character, and values above 127 map through the current
            ' code page.
            GotNumberFromChar = Chr(String1(0)) & Chr(String1(1)) & Chr(String1(2)) & Chr(String1(3)) & Chr(String1(4)) & Chr(String1(5)) & Chr(String1(6)) & Chr(String1(7)) & Chr(String1(8)) & Chr(String1(9))

            ' Removing every Chr(0) keeps only the bytes before the first zero. A zero first byte
            ' prints an empty name, and a name with no zero keeps all ten characters.
            GotNumberFromChar = Replace(GotNumberFromChar, Chr(0), "")

            ' Every loop value from 0 to 12 satisfies this test, so each record prints a line.
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Or i = 5 Or i = 6 Or i = 7 Or i = 8 Or i = 9 Or i = 10 Or i = 11 Or i = 12 Then
                ' 16777216000 divided by 1000 is 16777216, so the four bytes form a base-256
                ' number with num2(0) highest; bytes 0, 1, 2, 3 give 65536 + 512 + 3 = 66051. The
                ' first product is a Long and / yields a Double, which holds the largest possible
                ' sum, 4294967295, exactly. FormatNumber with 0 shows no decimals and groups the
                ' digits.
                HighScoreFormat = FormatNumber(((num2(0) * 16777216000) / 1000) + (num2(1) * 65536) + (num2(2) * 256) + (num2(3)), 0)
                ' Prepends spaces until the text is at least 15 characters, which right-aligns the
                ' score; "66,051" under comma grouping gets nine spaces, and text already 15 or
                ' longer is left unchanged.
                Do While Len(HighScoreFormat) <= 14
                    HighScoreFormat = " " & HighScoreFormat
                Loop
                ' The line holds the rank prefix (empty outside the ranked block), the name, three
                ' spaces and the padded score. Names are not padded, so the score columns line up
                ' only when the names have the same length.
                System.Console.WriteLine(Place & GotNumberFromChar & "   " & HighScoreFormat)
            End If
        Next

    End Sub

End Module
