' Reads nineteen fixed-layout leaderboard entries from file number 1, which must already be open,
' and prints them to the console under their headings. One loop walks the entries in order. On
' each pass a chain of If blocks sets the file positions of a 10-byte name and its score bytes.
' Shared code after the blocks then fetches those bytes with FileGet, cuts the name at its first
' zero byte and prints it with a formatted score. The running position z carries from pass to
' pass, so the blocks must run in ascending c order, and each block's offset depends on where the
' previous block left z.
Partial Module Module1

    ''' <summary>
    ''' Precondition: file number 1 must be open for reading, because every FileGet below uses it
    ''' and nothing here opens or closes it. Output goes only to the console; nothing is returned or
    ''' written back.
    ''' </summary>
    Public Sub twd_160()

        ' Raw name bytes, one per character; a zero byte marks the end of the name.
        Dim temp_ptr(0 To 9) As Byte
        Dim temp_name As String
        ' Raw score bytes, most significant first: temp_score(0) is read from the highest of the
        ' four positions.
        Dim temp_score(0 To 3) As Byte

        ' Positions passed to FileGet for the ten name characters; every block rewrites all ten
        ' before the reads.
        Dim name_ptr(0 To 9) As Integer
        ' Positions of the four score bytes, filled in descending order by each block.
        Dim score_ptr(0 To 3) As Integer

        Dim c As Integer
        Dim x As Integer
        ' Running position shared by all blocks; it is declared outside the loop, so its value
        ' carries from one pass to the next.
        Dim z As Integer


        ' Rank prefix printed in front of the name, such as "#1 " in the high-score list.
        Dim temp_name2 As String
        Dim temp_score2 As String
        temp_name2 = ""
        ' Start of the first entry's name. Every later position is reached by adding to this
        ' running value rather than by recomputing from the start.
        z = 13773

        ' c selects the entry: 0 is the grand champion, 1 to 4 are the ranked high scores, 5 is
        ' the walkers-killed count, and 6 to 18 are the other champions.
        For c = 0 To 18
            ' Grand champion entry: heading only, with no rank prefix.
            If c = 0 Then
                System.Console.WriteLine("GRAND CHAMPION")
                temp_name2 = ""

                ' Worked example for c = 0: the name occupies positions 13773 to 13782, which
                ' leaves z at 13782.
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                ' Adding 18 to the last name byte lands 27 bytes past the name start, at 13800,
                ' which is the high byte of the four-byte score.
                z = z + 18

                ' Score positions count down, so score_ptr(0) = 13800 and score_ptr(3) = 13797.
                ' The bytes are therefore stored lowest first and read back highest first.
                ' Afterwards z is 13797, which is 24 bytes past the name start.
                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If

            ' Blank line and heading for the ranked list. Only this pass prints the heading;
            ' passes 2 to 4 print under it.
            If c = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGH SCORES")

                ' Later champion blocks reset the prefix to empty, so a rank never carries over
                ' into them.
                temp_name2 = "#1 "

                ' z sits 24 bytes past the previous name start, so adding 12 gives a stride of 36.
                ' This entry's name begins at 13809, and its score spans 13833 to 13836.
                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 2 Then

                ' The same 36-byte stride gives a name at 13845 and a score at 13869 to 13872.
                temp_name2 = "#2 "

                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 3 Then

                ' Name at 13881, score at 13905 to 13908.
                temp_name2 = "#3 "

                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 4 Then

                ' Name at 13917, score at 13941 to 13944. z ends at 13941, and the next block
                ' builds on that value.
                temp_name2 = "#4 "

                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z

            End If


            ' The walkers-killed entry uses a one-byte count instead of a four-byte score.
            If c = 5 Then
                System.Console.WriteLine()
                System.Console.WriteLine("WALKERS KILLED CHAMPION")

                temp_name2 = ""

                ' Name at 13953 to 13962. Unlike the other blocks, z is not moved on to the score,
                ' so it stays at 13962.
                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z

                ' The fixed position 13977 is 13953 + 24, the spot where the low score byte sits
                ' in the other entries. score_ptr(1) to (3) keep their values from c = 4 and are
                ' still read, but only temp_score(0) is printed for this entry.
                score_ptr(0) = 13977

            End If


            If c = 6 Then
                System.Console.WriteLine()
                System.Console.WriteLine("COMBO CHAMPION")

                temp_name2 = ""

                ' Adding 27 instead of 12 makes up for the 15 bytes the walkers block did not
                ' advance: 13962 + 27 = 13989 = 13953 + 36. This keeps the 36-byte stride.
                z = z + 27
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                ' This entry's score spans 14013 to 14016, and z is left at 14013 for the next
                ' block.
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 7 Then
                System.Console.WriteLine()
                System.Console.WriteLine("BICYCLE GIRL CHAMPION")

                temp_name2 = ""

                ' The 36-byte stride continues, with the name at 14025.
                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 8 Then
                System.Console.WriteLine()
                System.Console.WriteLine("BARN CHAMPION")

                temp_name2 = ""

                ' Name at 14061.
                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 9 Then
                System.Console.WriteLine()
                System.Console.WriteLine("CDC CHAMPION")

                temp_name2 = ""

                ' Name at 14097.
                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 10 Then
                System.Console.WriteLine()
                System.Console.WriteLine("RIOT CHAMPION")

                temp_name2 = ""

                ' Name at 14133.
                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 11 Then
                System.Console.WriteLine()
                System.Console.WriteLine("TUNNEL CHAMPION")

                temp_name2 = ""

                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 12 Then
                System.Console.WriteLine()
                System.Console.WriteLine("ARENA CHAMPION")

                temp_name2 = ""

                ' Name at 14205.
                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 13 Then
                System.Console.WriteLine()
                System.Console.WriteLine("TERMINUS CHAMPION")

                temp_name2 = ""

                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 14 Then
                System.Console.WriteLine()
                System.Console.WriteLine("BLOOD BATH CHAMPION")

                temp_name2 = ""

                ' Name at 14277.
                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 15 Then
                System.Console.WriteLine()
                System.Console.WriteLine("CROSSBOW CHAMPION")

                temp_name2 = ""

                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 16 Then
                System.Console.WriteLine()
                System.Console.WriteLine("X CHAMPION")

                temp_name2 = ""

                ' Name at 14349.
                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 17 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HORDE CHAMPION")

                temp_name2 = ""

                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If


            If c = 18 Then
                System.Console.WriteLine()
                System.Console.WriteLine("LAST MAN STANDING CHAMPION")

                temp_name2 = ""

                ' Last entry: the name starts at 13773 + 18 × 36 = 14421, and the score spans
                ' 14445 to 14448.
                z = z + 12
                name_ptr(0) = z
                z = z + 1
                name_ptr(1) = z
                z = z + 1
                name_ptr(2) = z
                z = z + 1
                name_ptr(3) = z
                z = z + 1
                name_ptr(4) = z
                z = z + 1
                name_ptr(5) = z
                z = z + 1
                name_ptr(6) = z
                z = z + 1
                name_ptr(7) = z
                z = z + 1
                name_ptr(8) = z
                z = z + 1
                name_ptr(9) = z
                z = z + 18

                score_ptr(0) = z
                z = z - 1
                score_ptr(1) = z
                z = z - 1
                score_ptr(2) = z
                z = z - 1
                score_ptr(3) = z
            End If

            ' Each call reads one byte into a Byte element at the computed position. All ten name
            ' reads and all four score reads happen on every pass, including the walkers entry.
            FileGet(1, temp_ptr(0), name_ptr(0))
            FileGet(1, temp_ptr(1), name_ptr(1))
            FileGet(1, temp_ptr(2), name_ptr(2))
            FileGet(1, temp_ptr(3), name_ptr(3))
            FileGet(1, temp_ptr(4), name_ptr(4))
            FileGet(1, temp_ptr(5), name_ptr(5))
            FileGet(1, temp_ptr(6), name_ptr(6))
            FileGet(1, temp_ptr(7), name_ptr(7))
            FileGet(1, temp_ptr(8), name_ptr(8))
            FileGet(1, temp_ptr(9), name_ptr(9))

            ' temp_score(0) receives the byte at the highest position, and temp_score(3) the byte
            ' at the lowest.
            FileGet(1, temp_score(0), score_ptr(0))
            FileGet(1, temp_score(1), score_ptr(1))
            FileGet(1, temp_score(2), score_ptr(2))
            FileGet(1, temp_score(3), score_ptr(3))


            ' Once the first zero byte is seen, c2 stays 1 and every later byte is zeroed as well.
            ' Leftover characters after the terminator therefore never reach the output: the bytes
            ' for "AB", then 0, then "C" print as "AB", not "ABC".
            Dim c2 As Integer
            c2 = 0
            For x = 0 To 9
                If temp_ptr(x) = 0 Then
                    c2 = 1
                End If
                If c2 = 1 Then
                    temp_ptr(x) = 0
                End If
            Next

            ' One-character strings, one per byte, joined into the name below.
            Dim tempo(9) As String


            ' Chr turns each byte into one character. Zero bytes become Chr(0) and are removed two
            ' steps later.
            tempo(0) = Chr(temp_ptr(0))
            tempo(1) = Chr(temp_ptr(1))
            tempo(2) = Chr(temp_ptr(2))
            tempo(3) = Chr(temp_ptr(3))
            tempo(4) = Chr(temp_ptr(4))
            tempo(5) = Chr(temp_ptr(5))
            tempo(6) = Chr(temp_ptr(6))
            tempo(7) = Chr(temp_ptr(7))
            tempo(8) = Chr(temp_ptr(8))
            tempo(9) = Chr(temp_ptr(9))
            ' Always ten characters at this point, including any Chr(0) padding after the
            ' terminator.
            temp_name = tempo(0) & tempo(1) & tempo(2) & tempo(3) & tempo(4) & tempo(5) & tempo(6) & tempo(7) & tempo(8) & tempo(9)
            ' Removing Chr(0) leaves only the characters before the terminator. A name whose first
            ' byte is zero prints as an empty string.
            temp_name = Replace(temp_name, Chr(0), "")


            ' Only the single count byte is shown, so the walkers figure ranges from 0 to 255.
            If c = 5 Then
                System.Console.WriteLine(temp_name & "   " & temp_score(0) & " WALKERS")
            End If


            ' True for every c except 5, so each entry is printed by exactly one of the two
            ' branches.
            If c = 0 Or c = 1 Or c = 2 Or c = 3 Or c = 4 Or c = 6 Or c = 7 Or c = 8 Or c = 9 Or c = 10 Or c = 11 Or c = 12 Or c = 13 Or c = 14 Or c = 15 Or c = 16 Or c = 17 Or c = 18 Then

                ' Combines the four bytes high byte first: b0 × 16777216 + b1 × 65536 + b2 × 256 +
                ' b3. The Long literal and the / operator make the first term a Double, so a top
                ' byte of 255 (up to 4,278,190,080) does not overflow Integer. FormatNumber with 0
                ' digits gives a whole number with the current culture's group separators.
                temp_score2 = FormatNumber((temp_score(0) * 16777216000 / 1000) + (temp_score(1) * 65536) + (temp_score(2) * 256) + temp_score(3), 0)

                ' Left-pads the score to 15 characters so the scores line up on the right; a
                ' string already longer than 14 is left unchanged. Example: bytes 0, 1, 0, 0 give
                ' 65536, shown as "65,536" under a comma culture and padded with nine spaces.
                While Len(temp_score2) <= 14
                    temp_score2 = " " & temp_score2
                End While

                ' The prefix is non-empty only for c = 1 to 4, so only the ranked list shows "#n
                ' ".
                System.Console.WriteLine(temp_name2 & temp_name & "   " & temp_score2)
            End If


        Next

    End Sub

End Module
