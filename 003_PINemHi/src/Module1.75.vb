' Reads a fixed table of name and score bytes from the file open as number 1 and prints it to the
' console as a set of high-score lists. The single procedure visits nineteen entries spaced 32
' bytes apart, starting at position 13569. For each entry it works out the positions of ten name
' bytes and four score bytes, then reads them with FileGet. It cuts the name at its first zero
' byte and joins the score bytes into one number, which it formats and right-aligns. The caller
' must open file number 1 before the call. The branches share one running position, so they only
' yield the right addresses when run in ascending order of i.
Partial Module Module1


    ''' <summary>
    ''' For every entry, prints an optional heading, then one line made of a rank prefix, the name
    ''' and the score. The combo entry (i = 5) prints a one-byte count instead of a score. All
    ''' positions come from fixed arithmetic, so nothing here depends on the file's length or
    ''' contents except the bytes that are read.
    ''' </summary>
    Public Sub acd_140()
        Dim index As Integer
        Dim filenumber As Integer
        Dim temp As String
        ' Ten raw name bytes for the current entry, one character per byte; they are rewritten on
        ' every pass of the outer loop.
        Dim score(9) As Byte
        Dim reconstructed_score As String
        ' Four raw score bytes; achievement(0) becomes the most significant byte when the score is
        ' combined below.
        Dim achievement(3) As Byte
        ' File positions of the ten name bytes for the current entry, refilled by whichever branch
        ' matches i.
        Dim records(9) As Integer
        ' File positions of the four score bytes, filled in descending order so that
        ' achievements(0) holds the highest address.
        Dim achievements(3) As Integer
        ' The score as formatted text, left-padded with spaces to at least 15 characters.
        Dim fdeciped As String
        ' Rank prefix printed before the name; it is empty for every entry except the four ranked
        ' high scores.
        temp = ""
        ' Not a file handle but a running byte position: each branch moves it relative to where
        ' the previous branch left it. Start of the first entry, so its name occupies 13569 to
        ' 13578.
        filenumber = 13569
        'high scores
        For i = 0 To 18
            ' Entry 0: name at 13569 to 13578. After the last name byte, +18 gives 13596, and
            ' counting down gives 13595, 13594 and 13593. The score therefore sits at offsets 24
            ' to 27 of the 32-byte entry, and the byte at the highest offset is the most
            ' significant.
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                temp = ""
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                ' Jumps from the last name byte (offset 9) to offset 27. The next three lines step
                ' back down to offset 24, so filenumber ends 24 bytes past the entry start.
                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If


            ' Adding 8 to the value left at offset 24 of the previous entry lands on offset 32,
            ' the start of the next entry: 9 + 18 - 3 + 8 = 32. Here that is 13593 + 8 = 13601,
            ' with the score at 13625 to 13628. The HIGH SCORES heading prints once, before the
            ' first ranked entry.
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                ' The trailing space separates the rank from the name on the printed line.
                temp = "#1 "
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If

            ' Entry 2 starts at 13633; score bytes at 13657 to 13660.
            If i = 2 Then
                temp = "#2 "
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Entry 3 starts at 13665; score bytes at 13689 to 13692.
            If i = 3 Then
                temp = "#3 "
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Entry 4 starts at 13697; score bytes at 13721 to 13724. Positions 1 to 3 of
            ' achievements stay unchanged through the next branch.
            If i = 4 Then
                temp = "#4 "
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If

            ' Combo entry: it starts at 13729 with its name at 13729 to 13738. Because this branch
            ' skips the +18 and -3 steps, filenumber stays at 13738, the last name byte.
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                temp = ""
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9


                ' Only the first score position is set here, to 13753, which is offset 24 of this
                ' entry (13729 + 24). achievements(1) to (3) keep entry 4's positions and are
                ' still read below, but only achievement(0) is printed for this entry.
                achievements(0) = 13753 '1

            End If

            ' Uses +23 instead of +8 because the previous branch skipped the net +15 of the score
            ' steps: 13738 + 23 = 13761 = 13729 + 32. This keeps the 32-byte spacing. The name is
            ' at 13761 to 13770 and the score at 13785 to 13788.
            If i = 6 Then
                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")
                temp = ""
                filenumber = filenumber + 23
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Back to the usual +8 step: the entry starts at 13793, score at 13817 to 13820.
            If i = 7 Then
                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")
                temp = ""
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Entry starts at 13825; score bytes at 13849 to 13852.
            If i = 8 Then
                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
                temp = ""
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Entry starts at 13857; score bytes at 13881 to 13884.
            If i = 9 Then
                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")
                temp = ""
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Entry starts at 13889; score bytes at 13913 to 13916.
            If i = 10 Then
                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")
                temp = ""
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Entry starts at 13921; score bytes at 13945 to 13948.
            If i = 11 Then
                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")
                temp = ""
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Entry starts at 13953; score bytes at 13977 to 13980.
            If i = 12 Then
                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
                temp = ""
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Entry starts at 13985; score bytes at 14009 to 14012.
            If i = 13 Then
                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")
                temp = ""
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Entry starts at 14017; score bytes at 14041 to 14044.
            If i = 14 Then
                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")
                temp = ""
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Entry starts at 14049; score bytes at 14073 to 14076.
            If i = 15 Then
                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")
                temp = ""
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Entry starts at 14081; score bytes at 14105 to 14108.
            If i = 16 Then
                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
                temp = ""
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Entry starts at 14113; score bytes at 14137 to 14140.
            If i = 17 Then
                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
                temp = ""
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Last entry: it starts at 14145 with its score at 14169 to 14172. The final value of
            ' filenumber is not used after the loop.
            If i = 18 Then
                Console.WriteLine()
                Console.WriteLine("SONG JACKPOT CHAMPION")
                temp = ""
                filenumber = filenumber + 8
                records(0) = filenumber 'champion
                filenumber = filenumber + 1
                records(1) = filenumber '1
                filenumber = filenumber + 1
                records(2) = filenumber '2
                filenumber = filenumber + 1
                records(3) = filenumber '3
                filenumber = filenumber + 1
                records(4) = filenumber '4
                filenumber = filenumber + 1
                records(5) = filenumber '5
                filenumber = filenumber + 1
                records(6) = filenumber '6
                filenumber = filenumber + 1
                records(7) = filenumber '7
                filenumber = filenumber + 1
                records(8) = filenumber '8
                filenumber = filenumber + 1
                records(9) = filenumber '9

                filenumber = filenumber + 18
                achievements(0) = filenumber '1
                filenumber = filenumber - 1
                achievements(1) = filenumber '2
                filenumber = filenumber - 1
                achievements(2) = filenumber '3
                filenumber = filenumber - 1
                achievements(3) = filenumber '4
            End If
            ' Each call reads one Byte, because the target variable is a Byte, from file number 1
            ' at the given position into the matching array slot. These ten reads fetch the name
            ' bytes in ascending address order.
            FileGet(1, score(0), records(0))
            FileGet(1, score(1), records(1))
            FileGet(1, score(2), records(2))
            FileGet(1, score(3), records(3))
            FileGet(1, score(4), records(4))
            FileGet(1, score(5), records(5))
            FileGet(1, score(6), records(6))
            FileGet(1, score(7), records(7))
            FileGet(1, score(8), records(8))
            FileGet(1, score(9), records(9))

            ' Reads the four score bytes. Because the positions descend, achievement(0) receives
            ' the byte at the highest address.
            FileGet(1, achievement(0), achievements(0))
            FileGet(1, achievement(1), achievements(1))
            FileGet(1, achievement(2), achievements(2))
            FileGet(1, achievement(3), achievements(3))
            '################## BEGIN GAME NAMING CLOAK: SIMPLE CONNECT ALGORITHM

            Dim k As Integer = 0

            ' k is declared with an initializer inside the outer loop, so it restarts at 0 for
            ' each entry. Once the first zero byte appears, k latches to 1, and that byte and
            ' every later one are forced to zero. For example, 65, 67, 0, 68 becomes 65, 67, 0, 0,
            ' and any bytes after the terminator are dropped.
            For j As Integer = 0 To 9
                If score(j) = 0 Then
                    k = 1
                End If
                If k = 1 Then
                    score(j) = 0
                End If
            Next

            '##################################### END GAME NAMING CLOAK

            reconstructed_score = Chr(score(0)) + Chr(score(1)) + Chr(score(2)) + Chr(score(3)) + Chr(score(4)) _
    + Chr(score(5)) + Chr(score(6)) + Chr(score(7)) + Chr(score(8)) + Chr(score(9))
            ' Removing the zero characters leaves only the bytes before the first zero; the
            ' example above yields "AC". An entry whose first byte is zero produces an empty name.
            ' Chr maps bytes above 127 through the current ANSI code page.
            reconstructed_score = Replace(reconstructed_score, Chr(0), "")

            ' The combo entry prints its single byte as a plain decimal count from 0 to 255, with
            ' no padding or rank prefix.
            If i = 5 Then
                Console.WriteLine(reconstructed_score + "   " + CStr(achievement(0)) + " COMBOS")
            End If
            ' Within the loop's range of 0 to 18, this condition selects every entry except the
            ' combo entry.
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Or i = 6 Or i = 7 Or i = 8 Or i = 9 Or _
                i = 10 Or i = 11 Or i = 12 Or i = 13 Or i = 14 Or i = 15 Or i = 16 Or i = 17 Or i = 18 Then
                ' CLng(a0) * 16777216000 / 1000 gives a0 * 16777216 (2^24) as a Double, because
                ' "/" always divides in floating point. The other terms use Integer arithmetic;
                ' the largest, 255 * 65536 = 16711680, fits. For example, bytes 1, 2, 3, 4 give
                ' 16777216 + 131072 + 768 + 4 = 16909060, which prints as "16,909,060" where the
                ' culture groups digits with commas. All 255s give 4294967295.
                fdeciped = FormatNumber((CLng(achievement(0))) * 16777216000 / 1000 + achievement(1) * 65536 + achievement(2) * 256 + achievement(3), 0, TriState.UseDefault)
                ' Prepends spaces while the length is 14 or less, so the text ends at 15
                ' characters. "16,909,060" (10 characters) gets five spaces, and "4,294,967,295"
                ' (13 characters) gets two. Longer text is left unchanged.
                Do While Len(fdeciped) <= 14
                    fdeciped = " " + fdeciped
                Loop
                ' Names vary from 0 to 10 characters, so the padding lines scores up against each
                ' other only among names of equal length.
                Console.WriteLine(temp + reconstructed_score + "   " + fdeciped)
            End If
        Next

    End Sub

End Module
