' Reads a fixed table of twenty score entries from file number 1, which must already be open, and
' prints them to the console as a champion and high-score listing. A single running position,
' pagenum, walks forward through the file. On each loop pass one block moves it to the next entry
' and records the ten positions of the name bytes and the four positions of the score bytes. The
' shared code at the bottom of the loop then reads those bytes and formats them. Entries sit 36
' positions apart starting at 14005, with the name at offsets 0 to 9 and the score at offsets 24
' to 27, so each block depends on where the previous block left pagenum. Entry 5 differs: it is
' printed from a single byte as a combo count instead of a four-byte score.
Partial Module Module1

    ''' <summary>
    ''' Walks all twenty entries in file order and writes one line per entry, with headings before
    ''' entries 0, 1 and 5 through 19. It returns nothing and only reads from the file. Every
    ''' FileGet here targets file number 1, so that file must be open before the call.
    ''' </summary>
    Public Sub acd_165h()
        ' Holds the ten file positions of the current entry's name bytes. Every lcv from 0 to 19
        ' matches a block that fills all ten, so the reads below always use the entry just
        ' selected.
        Dim scoreptr() As Integer
        ' Raw name bytes, one per position in scoreptr; a zero byte marks the end of the name, as
        ' the scan below shows.
        Dim scoreval(9) As Byte
        ' The four score bytes, most significant first, because hiscoreptr is filled in descending
        ' file order.
        Dim highscoreval(3) As Byte
        ' Name text built from scoreval on each pass, with zero characters removed.
        Dim sc As String
        ' Score text, rebuilt and padded on each pass that prints a four-byte score.
        Dim high As String
        ' Positions of the score bytes, stored highest position first, so element 0 addresses the
        ' most significant byte of a four-byte little-endian value in the file.
        Dim hiscoreptr() As Integer
        ' Prefix printed before the name: "#1 " to "#4 " for the four ranked high scores, empty
        ' for every other entry.
        Dim CHAMP As String

        ' Ten and four elements, matching the indices 0 to 9 and 0 to 3 that every block assigns.
        ReDim scoreptr(9)
        ReDim hiscoreptr(3)

        CHAMP = ""
        Dim pagenum As Integer
        ' First position of entry 0. Every later position in this routine comes from this value by
        ' fixed steps, so changing it shifts the whole table.
        pagenum = 14005


        ' Each pass selects one of the twenty If blocks by lcv, then falls through to the common
        ' read-and-print code. The passes must run in ascending order because each block starts
        ' from the pagenum the previous one left behind.
        For lcv = 0 To 19

            If lcv = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                CHAMP = ""
                ' Entry 0 uses pagenum unchanged: name bytes at 14005 through 14014, leaving
                ' pagenum at 14014.
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                ' Jumps from the last name byte (offset 9) to offset 27 of the entry: 14014 + 18 =
                ' 14032, the highest of the four score bytes.
                pagenum = pagenum + 18

                ' Counting downward gives hiscoreptr = 14032, 14031, 14030, 14029 and leaves
                ' pagenum on offset 24 (14029), the base the next block steps from.
                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum

            End If

            ' The heading is printed only here; entries 2 to 4 fall under the same HIGH SCORES
            ' heading and print none of their own.
            If lcv = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                CHAMP = "#1 "
                ' Adding 12 to offset 24 of the previous entry lands on offset 0 of the next,
                ' which gives the 36-position stride: 14029 + 12 = 14041. The score bytes then run
                ' from 14068 down to 14065.
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum

            End If

            ' Same stride as entry 1: the name starts at 14065 + 12 = 14077 and the score bytes
            ' run from 14104 down to 14101.
            If lcv = 2 Then
                CHAMP = "#2 "
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum
            End If

            ' Entry 3 starts at 14113, with score bytes 14140 down to 14137.
            If lcv = 3 Then
                CHAMP = "#3 "
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum

            End If

            ' Entry 4 starts at 14149 and leaves pagenum at 14173, its offset 24.
            If lcv = 4 Then
                CHAMP = "#4 "
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum

            End If


            ' Entry 5 starts at 14173 + 12 = 14185 but skips the +18 and descending steps. This
            ' leaves pagenum on its last name byte, 14194, instead of offset 24.
            If lcv = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                ' Fixed position 14209, which is offset 24 of this entry (14185 + 24). Only this
                ' byte reaches the output, as the combo count; hiscoreptr(1) to (3) keep the
                ' positions set by entry 4.
                hiscoreptr(0) = 14209
            End If

            ' From here each entry gets a blank line and its own heading, and CHAMP is emptied so
            ' no rank prefix is printed.
            If lcv = 6 Then
                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")
                CHAMP = ""
                ' Uses 27 instead of 12 because pagenum sits at offset 9 of entry 5 rather than
                ' offset 24: 14194 + 27 = 14221 = 14185 + 36, which restores the usual stride. If
                ' entry 5's block is changed to end on offset 24, this step must become 12.
                pagenum = pagenum + 27
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                ' Back to the standard pattern: score bytes 14248 down to 14245, leaving pagenum
                ' at 14245 for the next block.
                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum

            End If

            ' Entry 7 starts at 14245 + 12 = 14257, i.e. 14005 + 7 × 36.
            If lcv = 7 Then
                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum
            End If

            If lcv = 8 Then
                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum
            End If


            If lcv = 9 Then
                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum
            End If

            If lcv = 10 Then
                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum

            End If

            If lcv = 11 Then
                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum
            End If

            If lcv = 12 Then
                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum
            End If

            If lcv = 13 Then
                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum
            End If

            If lcv = 14 Then
                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum
            End If

            If lcv = 15 Then
                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum
            End If


            If lcv = 16 Then
                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum
            End If

            If lcv = 17 Then
                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum
            End If

            If lcv = 18 Then
                Console.WriteLine()
                Console.WriteLine("SONG JACKPOT CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum
            End If

            ' Last entry: it begins at 14005 + 19 × 36 = 14689, so the highest position read in
            ' the routine is 14716.
            If lcv = 19 Then
                Console.WriteLine()
                Console.WriteLine("ENCORE CHAMPION")
                CHAMP = ""
                pagenum = pagenum + 12
                scoreptr(0) = pagenum
                pagenum = pagenum + 1
                scoreptr(1) = pagenum
                pagenum = pagenum + 1
                scoreptr(2) = pagenum
                pagenum = pagenum + 1
                scoreptr(3) = pagenum
                pagenum = pagenum + 1
                scoreptr(4) = pagenum
                pagenum = pagenum + 1
                scoreptr(5) = pagenum
                pagenum = pagenum + 1
                scoreptr(6) = pagenum
                pagenum = pagenum + 1
                scoreptr(7) = pagenum
                pagenum = pagenum + 1
                scoreptr(8) = pagenum
                pagenum = pagenum + 1
                scoreptr(9) = pagenum

                pagenum = pagenum + 18

                hiscoreptr(0) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(1) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(2) = pagenum
                pagenum = pagenum - 1
                hiscoreptr(3) = pagenum
            End If


            ' Reads one byte per name position from file number 1. FileGet fills each element by
            ' reference, and these reads run on every pass whichever block selected the positions.
            FileGet(1, scoreval(0), scoreptr(0))
            FileGet(1, scoreval(1), scoreptr(1))
            FileGet(1, scoreval(2), scoreptr(2))
            FileGet(1, scoreval(3), scoreptr(3))
            FileGet(1, scoreval(4), scoreptr(4))
            FileGet(1, scoreval(5), scoreptr(5))
            FileGet(1, scoreval(6), scoreptr(6))
            FileGet(1, scoreval(7), scoreptr(7))
            FileGet(1, scoreval(8), scoreptr(8))
            FileGet(1, scoreval(9), scoreptr(9))

            ' Reads the four score bytes in the order set above, so highscoreval(0) comes from the
            ' highest position; for entry 5 only highscoreval(0) reaches the output.
            FileGet(1, highscoreval(0), hiscoreptr(0))
            FileGet(1, highscoreval(1), hiscoreptr(1))
            FileGet(1, highscoreval(2), hiscoreptr(2))
            FileGet(1, highscoreval(3), hiscoreptr(3))

            ' Flag for the zero-byte scan. It is reset to 0 on every pass, so a short name in one
            ' entry does not blank the next entry's bytes.
            Dim cc As Integer

            'looks for defective garbage data

            cc = 0
            ' Once a zero byte is seen, cc stays 1 and every later byte is forced to zero, so the
            ' name is cut at the first zero: bytes 65, 66, 0, 88 become 65, 66, 0, 0.
            For ff = 0 To 9
                If scoreval(ff) = 0 Then
                    cc = 1
                End If
                If cc = 1 Then
                    scoreval(ff) = 0
                End If
            Next

            ' Each byte becomes one character through Chr, so the string always has ten characters
            ' before zeros are removed. Values above 127 are mapped through the current code page.
            sc = Chr(scoreval(0)) + Chr(scoreval(1)) + Chr(scoreval(2)) + Chr(scoreval(3)) + Chr(scoreval(4)) + Chr(scoreval(5)) + Chr(scoreval(6)) + Chr(scoreval(7)) + Chr(scoreval(8)) + Chr(scoreval(9))

            ' Strips the zero characters left by the scan, so the example above prints as "AB". A
            ' name whose first byte is zero prints as an empty string.
            sc = Replace(sc, Chr(0), "")

            ' Entry 5 prints its single byte as a plain decimal count with no padding or prefix:
            ' name "AB" with byte 12 gives "AB   12 COMBOS".
            If lcv = 5 Then
                Console.WriteLine(sc & "   " & highscoreval(0) & " COMBOS")
            End If

            ' Every entry except 5 is printed as a four-byte score.
            If lcv = 0 Or lcv = 1 Or lcv = 2 Or lcv = 3 Or lcv = 4 Or lcv = 6 Or lcv = 7 Or lcv = 8 Or lcv = 9 Or lcv = 10 Or lcv = 11 Or lcv = 12 Or lcv = 13 Or lcv = 14 Or lcv = 15 Or lcv = 16 Or lcv = 17 Or lcv = 18 Or lcv = 19 Then

                ' 16777216000 / 1000 equals 16777216 (2^24), so the sum is b0 × 2^24 + b1 × 65536
                ' + b2 × 256 + b3, an unsigned value from 0 to 4294967295. The literal is a Long,
                ' so the product cannot overflow, and the / makes the result a Double.
                ' FormatNumber with zero decimals inserts group separators according to regional
                ' settings: bytes 0, 1, 0, 5 give 65541, shown as "65,541" with US settings.
                high = FormatNumber(highscoreval(0) * 16777216000 / 1000 + highscoreval(1) * 65536 + highscoreval(2) * 256 + highscoreval(3), 0)
                ' Left-pads with spaces until the text is 15 characters long, which right-aligns
                ' the scores. "65,541" (6 characters) gains 9 spaces, and the largest value
                ' "4,294,967,295" (13 characters) gains 2.
                Do While Len(high) <= 14
                    high = " " + high
                Loop
                ' Ranked entries print as, for example, "#1 AB" followed by three spaces and the
                ' 15-character score; the other entries print the same way without a prefix.
                Console.WriteLine(CHAMP + sc + "   " + high)

            End If

        Next lcv


    End Sub
End Module
