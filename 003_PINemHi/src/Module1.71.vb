' Reads nineteen fixed-layout records from whatever is open as file number 1 and prints them to
' the console as a titled high-score listing. acd_152 walks an index from 0 to 18. For each index
' it first computes the positions of ten name bytes and four score bytes, then reads and prints
' that record. Records start 32 bytes apart, beginning at 13617. One running position carries
' across all iterations, so the blocks depend on running in index order. In each record the name
' sits at offsets 0 to 9 and is cut at its first zero byte. The score is stored least significant
' byte first at offsets 24 to 27. Index 5 prints a single-byte count, and every other index prints
' a four-byte score right-aligned in a 15-character column.
Partial Module Module1

    Public Sub acd_152()
        ' Ten name bytes, indices 0 to 9. A zero byte ends the name early, and the loop further
        ' down clears everything after it.
        Dim HiScoreName(9) As Byte
        ' Text form of the name once the zero bytes have been cut off and removed.
        Dim HiScoreName_Str As String
        ' File positions for the ten name bytes, refilled by the matching If block before the
        ' reads at the bottom of the loop.
        Dim HiScoreLocation(9) As Integer
        ' Four score bytes. When the score is assembled, index 0 is weighted 16777216 and index 3
        ' is the units byte.
        Dim HiScoreBucks(3) As Byte
        ' Positions of the score bytes, filled from highest to lowest, so HiScoreBucks(0) comes
        ' from the record's last score byte.
        Dim HiScoreBucksLocation(3) As Integer
        Dim I As Integer
        Dim MaxRank As Integer
        ' Prefix printed in front of the name: a rank label inside the high-score list, empty for
        ' the titled single entries.
        Dim tr As String = ""
        ' Formatted score text, padded on the left before printing.
        Dim strss As String
        ' Running position shared by all nineteen iterations. Each block moves it forward from
        ' where the previous block left it, so reordering or skipping a block shifts every later
        ' record. 13617 is the first name byte of record 0.
        MaxRank = 13617
        For I = 0 To 18
            If (I = 0) Then
                ' The first heading has no blank line before it, unlike each later heading.
                Console.WriteLine("GRAND CHAMPION")
                tr = ""

                ' The name occupies record offsets 0 to 9, here positions 13617 through 13626.
                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                ' From the last name byte (offset 9), a jump of 18 reaches offset 27, the highest
                ' score byte. For record 0 that is 13626 + 18 = 13644.
                MaxRank = MaxRank + 18

                ' Score bytes are taken from offset 27 down to 24 (13644, 13643, 13642, 13641).
                ' The file therefore holds the score low byte first, while the array ends up high
                ' byte first. MaxRank finishes on offset 24.
                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Records 1 to 4 form one list under a single heading. Only record 1 prints it, and
            ' records 2 to 4 add just their rank prefix.
            If (I = 1) Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                ' Rank label shown before the name. Records 2 to 4 replace it with their own
                ' number.
                tr = "#1 "

                ' From offset 24 of the previous record, adding 8 lands on offset 0 of the next
                ' record, 32 bytes on: 13641 + 8 = 13649.
                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                ' Same +18 step as record 0: from 13658 to 13676, this record's highest score
                ' byte.
                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 2: name at 13681 to 13690, score bytes 13708 down to 13705.
            If (I = 2) Then
                tr = "#2 "

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 3: name at 13713 to 13722, score bytes 13740 down to 13737.
            If (I = 3) Then
                tr = "#3 "

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 4: name at 13745 to 13754, score bytes 13772 down to 13769, leaving MaxRank
            ' at 13769.
            If (I = 4) Then
                tr = "#4 "

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 5 holds a one-byte count instead of a four-byte score. This block therefore
            ' sets the score position differently and leaves MaxRank on the last name byte instead
            ' of offset 24.
            If (I = 5) Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                tr = ""

                ' 13769 + 8 = 13777 keeps the 32-byte stride, so the name runs from 13777 to
                ' 13786.
                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                ' Only one count position is set, 13801, which is offset 24 of this record (13777
                ' + 24). HiScoreBucksLocation(1) to (3) keep the record 4 positions and are still
                ' read below, but only HiScoreBucks(0) is printed for this record.
                HiScoreBucksLocation(0) = 13801
            End If

            If (I = 6) Then
                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")
                tr = ""

                ' The step is +23 instead of +8 because record 5 stopped at offset 9, not 24:
                ' 13786 + 23 = 13809 = 13777 + 32. If record 5's block ends anywhere else, this
                ' step has to change to match.
                MaxRank = MaxRank + 23

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                ' Back to the regular pattern: 13818 + 18 = 13836 for the highest score byte, then
                ' down to 13833.
                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Records 7 onward repeat the record 1 pattern. Record 7: name at 13841, score bytes
            ' 13868 down to 13865.
            If (I = 7) Then
                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")
                tr = ""

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 8: name at 13873, score bytes 13900 down to 13897.
            If (I = 8) Then
                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
                tr = ""

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 9: name at 13905, score bytes 13932 down to 13929.
            If (I = 9) Then
                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")
                tr = ""

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 10: name at 13937, score bytes 13964 down to 13961.
            If (I = 10) Then
                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")
                tr = ""

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 11: name at 13969, score bytes 13996 down to 13993.
            If (I = 11) Then
                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")
                tr = ""

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 12: name at 14001, score bytes 14028 down to 14025.
            If (I = 12) Then
                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
                tr = ""

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 13: name at 14033, score bytes 14060 down to 14057.
            If (I = 13) Then
                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")
                tr = ""

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 14: name at 14065, score bytes 14092 down to 14089.
            If (I = 14) Then
                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")
                tr = ""

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 15: name at 14097, score bytes 14124 down to 14121.
            If (I = 15) Then
                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")
                tr = ""

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 16: name at 14129, score bytes 14156 down to 14153.
            If (I = 16) Then
                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
                tr = ""

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 17: name at 14161, score bytes 14188 down to 14185.
            If (I = 17) Then
                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
                tr = ""

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Record 18, the last: name at 14193 to 14202, score bytes 14220 down to 14217. A
            ' further block with the same +8 step would start at 14225.
            If (I = 18) Then
                Console.WriteLine()
                Console.WriteLine("SONG JACKPOT CHAMPION")
                tr = ""

                MaxRank = MaxRank + 8

                HiScoreLocation(0) = MaxRank

                MaxRank = MaxRank + 1
                HiScoreLocation(1) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(2) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(3) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(4) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(5) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(6) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(7) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(8) = MaxRank
                MaxRank = MaxRank + 1
                HiScoreLocation(9) = MaxRank

                MaxRank = MaxRank + 18

                HiScoreBucksLocation(0) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(1) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(2) = MaxRank
                MaxRank = MaxRank - 1
                HiScoreBucksLocation(3) = MaxRank
            End If

            ' Reads one byte into each name slot. FileGet needs file number 1 to be open before
            ' acd_152 is called, and it takes each position exactly as computed above.
            FileGet(1, HiScoreName(0), CInt(HiScoreLocation(0)))
            FileGet(1, HiScoreName(1), CInt(HiScoreLocation(1)))
            FileGet(1, HiScoreName(2), CInt(HiScoreLocation(2)))
            FileGet(1, HiScoreName(3), CInt(HiScoreLocation(3)))
            FileGet(1, HiScoreName(4), CInt(HiScoreLocation(4)))
            FileGet(1, HiScoreName(5), CInt(HiScoreLocation(5)))
            FileGet(1, HiScoreName(6), CInt(HiScoreLocation(6)))
            FileGet(1, HiScoreName(7), CInt(HiScoreLocation(7)))
            FileGet(1, HiScoreName(8), CInt(HiScoreLocation(8)))
            FileGet(1, HiScoreName(9), CInt(HiScoreLocation(9)))

            ' Reads the four score bytes. For record 5, positions 1 to 3 are the ones left over
            ' from record 4.
            FileGet(1, HiScoreBucks(0), CInt(HiScoreBucksLocation(0)))
            FileGet(1, HiScoreBucks(1), CInt(HiScoreBucksLocation(1)))
            FileGet(1, HiScoreBucks(2), CInt(HiScoreBucksLocation(2)))
            FileGet(1, HiScoreBucks(3), CInt(HiScoreBucksLocation(3)))

            ' Set to 1 once a zero byte is met. The initializer runs on every pass, so it starts
            ' at 0 for each record.
            Dim ZeroData As Integer = 0
            For ZeroData2 As Integer = 0 To 9
                ' After the first zero byte, every following name byte is forced to zero, so stray
                ' bytes after the terminator are never printed. For example, bytes 65, 66, 0, 67
                ' become 65, 66, 0, 0, and the name reads AB.
                If (HiScoreName(ZeroData2) = 0) Then ZeroData = 1
                If (ZeroData = 1) Then HiScoreName(ZeroData2) = 0
            Next

            ' Each byte becomes one character through Chr. Values above 127 map through the
            ' system's ANSI code page.
            HiScoreName_Str = Chr(HiScoreName(0)) & Chr(HiScoreName(1)) & Chr(HiScoreName(2)) & Chr(HiScoreName(3)) & Chr(HiScoreName(4)) & Chr(HiScoreName(5)) & Chr(HiScoreName(6)) & Chr(HiScoreName(7)) & Chr(HiScoreName(8)) & Chr(HiScoreName(9))
            ' Removes the zero characters, so a name made entirely of zeros prints as an empty
            ' string and shorter names carry no trailing padding.
            HiScoreName_Str = Replace(HiScoreName_Str, vbNullChar, "")

            ' Record 5 prints as a plain count: the single byte at offset 24 (0 to 255) followed
            ' by COMBOS, with no column alignment.
            If (I = 5) Then
                Console.WriteLine(HiScoreName_Str & "   " & HiScoreBucks(0) & " COMBOS")
            End If

            ' Matches every index except 5, so each record is printed by exactly one of the two
            ' branches.
            If (I = 0 Or I = 1 Or I = 2 Or I = 3 Or I = 4 Or I = 6 Or I = 7 Or I = 8 Or I = 9 Or I = 10 Or I = 11 Or I = 12 Or I = 13 Or I = 14 Or I = 15 Or I = 16 Or I = 17 Or I = 18) Then
                ' Builds the unsigned 32-bit value with HiScoreBucks(0) as the top byte.
                ' 16777216000 / 1000 equals 16777216 (256 cubed), and the division makes the whole
                ' expression a Double. Bytes 0, 1, 2, 3 give 65536 + 512 + 3 = 66051. FormatNumber
                ' with zero decimals shows this with the current culture's group separator, for
                ' example 66,051. The largest value, 4294967295, is still exact in a Double.
                strss = FormatNumber(HiScoreBucks(0) * 16777216000 / 1000 + HiScoreBucks(1) * 65536 + HiScoreBucks(2) * 256 + HiScoreBucks(3), 0)
                ' Left-pads with spaces until the text is at least 15 characters long, which
                ' right-aligns the scores. Text already longer than 14 characters is left
                ' unchanged. For example, 66,051 gains nine spaces.
                Do Until Len(strss) > 14
                    strss = " " & strss
                Loop
                ' Output is the prefix, the name, three spaces, then the padded score. Because
                ' names vary in length, the score column lines up only when the names are the same
                ' length.
                Console.WriteLine(tr & HiScoreName_Str & "   " & strss)
            End If

        Next I

    End Sub

End Module
