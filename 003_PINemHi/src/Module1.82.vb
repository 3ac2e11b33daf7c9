' Prints score tables read from file number 1, which must already be open; neither routine opens
' or closes it. Both routines step a single position counter through fixed 32-byte records. Each
' record holds a ten-byte name at offsets 0 to 9 and a four-byte score at offsets 24 to 27, with
' the least significant byte at offset 24. Each name is cut at its first zero byte. Each score is
' turned into a grouped number, right-aligned in 15 columns and printed after the name. mt_145h
' reads five records; twd_156 reads nineteen, and one of them carries a single-byte count instead
' of a score.
Partial Module Module1
    ''' <summary>
    ''' Prints one grand champion record and four ranked records, starting at position &amp;H2E49
    ''' (11849). Record k starts its name at 11849 + 32 * k, so the last byte touched is 11849 + 128
    ''' + 27 = 12004. Reads only; file 1 must be open before the call.
    ''' </summary>
    Public Sub mt_145h()

        Dim address As Integer
        Dim prefix As String
        ' Ten file positions of the current record's name bytes, refilled by the matching If block
        ' before each read.
        Dim nameOffsets() As Integer
        Dim nameBytes(9) As Byte
        Dim playerName As String
        ' Four score positions in descending order, so scoreBytes(0) comes from the highest
        ' address and is treated as the most significant byte.
        Dim scoreOffsets() As Integer
        Dim scoreBytes(3) As Byte

        ReDim nameOffsets(9)
        ReDim scoreOffsets(3)

        prefix = ""
        ' address is the one cursor shared by every iteration. Each block moves it relative to
        ' where the previous block left it, so the blocks must run in order; changing one block's
        ' step shifts every later record.
        address = &H2E49
        Dim scoreText As String

        ' Each value of i selects exactly one of the If blocks below, which sets the positions,
        ' header and prefix for that record.
        For i As Integer = 0 To 4
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                prefix = ""
                ' For the first record the cursor already sits on the first name byte, so no
                ' leading skip is applied here, unlike every later block.
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                ' From the tenth name byte at record offset 9, adding 18 reaches offset 27, the
                ' top score byte; for the first record 11858 + 18 = 11876.
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                ' Stepping down one byte at a time collects offsets 27, 26, 25, 24, that is 11876
                ' to 11873, and leaves the cursor on offset 24.
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                ' The header is printed only once, before rank 1; ranks 2 to 4 only change the
                ' prefix.
                prefix = "#1 "
                ' From offset 24 of the previous record, +8 reaches offset 32, the start of the
                ' next record: 11873 + 8 = 11881 = 11849 + 32.
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 2 Then
                ' Same 8-byte skip and layout as rank 1, with no header line.
                prefix = "#2 "
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 3 Then
                ' Third ranked record, name starting at 11849 + 96 = 11945.
                prefix = "#3 "
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 4 Then
                ' Last ranked record; its name starts at 11977, and after this block the cursor
                ' rests on 12001, offset 24 of that record.
                prefix = "#4 "
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If

            ' Each FileGet fills one Byte element from the given position in file 1, taking the
            ' name bytes in ascending address order.
            FileGet(1, nameBytes(0), nameOffsets(0))
            FileGet(1, nameBytes(1), nameOffsets(1))
            FileGet(1, nameBytes(2), nameOffsets(2))
            FileGet(1, nameBytes(3), nameOffsets(3))
            FileGet(1, nameBytes(4), nameOffsets(4))
            FileGet(1, nameBytes(5), nameOffsets(5))
            FileGet(1, nameBytes(6), nameOffsets(6))
            FileGet(1, nameBytes(7), nameOffsets(7))
            FileGet(1, nameBytes(8), nameOffsets(8))
            FileGet(1, nameBytes(9), nameOffsets(9))

            ' Score bytes are read from the descending positions, so element 0 holds record offset
            ' 27 and element 3 holds offset 24.
            FileGet(1, scoreBytes(0), scoreOffsets(0))
            FileGet(1, scoreBytes(1), scoreOffsets(1))
            FileGet(1, scoreBytes(2), scoreOffsets(2))
            FileGet(1, scoreBytes(3), scoreOffsets(3))

            ' endFound latches to 1 at the first zero byte and stays set for the rest of the name.
            Dim endFound As Integer = 0
            Dim k As Integer = 0

            ' After the first zero, that byte and every later one are forced to zero, so leftover
            ' characters past the terminator are dropped; bytes "AB", 0, "X" give "AB", not "ABX".
            For k = 0 To 9
                If nameBytes(k) = 0 Then
                    endFound = 1
                End If
                If endFound = 1 Then
                    nameBytes(k) = 0
                End If
            Next
            ' Chr maps each byte to a character through the system ANSI code page; the forced
            ' zeros become Chr(0) characters.
            playerName = Chr(nameBytes(0)) & Chr(nameBytes(1)) & Chr(nameBytes(2)) & Chr(nameBytes(3)) & Chr(nameBytes(4)) & Chr(nameBytes(5)) & Chr(nameBytes(6)) & Chr(nameBytes(7)) & Chr(nameBytes(8)) & Chr(nameBytes(9))
            ' Stripping Chr(0) leaves a name of 0 to 10 characters; a record whose first byte is
            ' zero yields an empty name.
            playerName = Replace(playerName, Chr(0), "")
            ' scoreBytes(0) is the top byte: 16777216000 / 1000 equals 16777216 (2^24), and the
            ' division makes the sum a Double, so values up to 4,294,967,295 fit. Bytes 0, 1, 134,
            ' 160 give 65536 + 34304 + 160 = 100000, which FormatNumber with zero decimals renders
            ' with the regional group separator, for example "100,000".
            scoreText = FormatNumber(scoreBytes(0) * 16777216000 / 1000 + scoreBytes(1) * 65536 + scoreBytes(2) * 256 + scoreBytes(3), 0)
            ' Left-pads with spaces until the text is 15 characters, right-aligning the score;
            ' "100,000" gains eight spaces. Longer text is left unchanged.
            Do Until Len(scoreText) > 14
                scoreText = " " + scoreText
            Loop
            ' The output line is the prefix, the unpadded name, three spaces and the padded score.
            Console.WriteLine(prefix + playerName + "   " + scoreText)
        Next

    End Sub

    ''' <summary>
    ''' Prints nineteen records starting at &amp;H3599 (13721) with the same 32-byte stride: a grand
    ''' champion, four ranked records and fourteen titled champions. Record k starts its name at
    ''' 13721 + 32 * k, for k from 0 to 18. Record 5 carries a one-byte count at offset 24 instead
    ''' of a four-byte score.
    ''' </summary>
    Public Sub twd_156()

        Dim address As Integer
        Dim prefix As String
        Dim nameOffsets() As Integer
        Dim nameBytes(9) As Byte
        Dim playerName As String
        Dim scoreOffsets() As Integer
        Dim scoreBytes(3) As Byte

        ReDim nameOffsets(9)
        ReDim scoreOffsets(3)

        prefix = ""
        ' Shared cursor, as in mt_145h; every block depends on the position left by the one before
        ' it, so the order of i matters.
        address = &H3599
        Dim scoreText As String

        ' i ranges over 19 records; each selects one block, and record 5 is printed by its own
        ' branch further down.
        For i As Integer = 0 To 18
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                prefix = ""
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                ' 13730 + 18 = 13748, the top score byte of the first record; the next three steps
                ' reach 13745.
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                prefix = "#1 "
                ' 13745 + 8 = 13753 = 13721 + 32, the name start of the second record.
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 2 Then
                prefix = "#2 "
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 3 Then
                prefix = "#3 "
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 4 Then
                prefix = "#4 "
                ' Fourth ranked record at 13721 + 128 = 13849; after this block the cursor rests
                ' on 13873.
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("WALKERS KILLED CHAMPION")
                prefix = ""
                ' 13873 + 8 = 13881 = 13721 + 160, the name start of record 5.
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                ' The fixed 13905 is 13881 + 24, the byte at offset 24 of this record. Only that
                ' byte is shown, as a count. The cursor is not moved past it and stays on the
                ' tenth name byte, 13890. scoreOffsets(1) to (3) keep record 4's positions, so
                ' they are read again but not used.
                scoreOffsets(0) = 13905
            End If
            If i = 6 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                prefix = ""
                ' Because the previous block left the cursor at offset 9 rather than 24, the skip
                ' here is 23 instead of 8: 13890 + 23 = 13913 = 13721 + 6 * 32.
                address = address + 23
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 7 Then
                Console.WriteLine()
                Console.WriteLine("BICYCLE GIRL CHAMPION")
                prefix = ""
                ' From here on every block returns to the usual pattern: skip 8 from offset 24,
                ' read the name, then the score from offset 27 down to 24.
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 8 Then
                Console.WriteLine()
                Console.WriteLine("BARN CHAMPION")
                prefix = ""
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 9 Then
                Console.WriteLine()
                Console.WriteLine("CDC CHAMPION")
                prefix = ""
                ' Record 9, name starting at 13721 + 288 = 14009.
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 10 Then
                Console.WriteLine()
                Console.WriteLine("RIOT CHAMPION")
                prefix = ""
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 11 Then
                Console.WriteLine()
                Console.WriteLine("TUNNEL CHAMPION")
                prefix = ""
                ' Record 11, name starting at 13721 + 352 = 14073.
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 12 Then
                Console.WriteLine()
                Console.WriteLine("ARENA CHAMPION")
                prefix = ""
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 13 Then
                Console.WriteLine()
                Console.WriteLine("TERMINUS CHAMPION")
                prefix = ""
                ' Record 13, name starting at 13721 + 416 = 14137.
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 14 Then
                Console.WriteLine()
                Console.WriteLine("BLOOD BATH CHAMPION")
                prefix = ""
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 15 Then
                Console.WriteLine()
                Console.WriteLine("CROSSBOW CHAMPION")
                prefix = ""
                ' Record 15, name starting at 13721 + 480 = 14201.
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 16 Then
                Console.WriteLine()
                Console.WriteLine("X CHAMPION")
                prefix = ""
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 17 Then
                Console.WriteLine()
                Console.WriteLine("HORDE CHAMPION")
                prefix = ""
                ' Record 17, name starting at 13721 + 544 = 14265.
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If
            If i = 18 Then
                Console.WriteLine()
                Console.WriteLine("LAST MAN STANDING CHAMPION")
                prefix = ""
                ' Last record: name at 13721 + 576 = 14297, score bytes from 14324 down to 14321,
                ' the highest position read.
                address = address + 8
                nameOffsets(0) = address
                address = address + 1
                nameOffsets(1) = address
                address = address + 1
                nameOffsets(2) = address
                address = address + 1
                nameOffsets(3) = address
                address = address + 1
                nameOffsets(4) = address
                address = address + 1
                nameOffsets(5) = address
                address = address + 1
                nameOffsets(6) = address
                address = address + 1
                nameOffsets(7) = address
                address = address + 1
                nameOffsets(8) = address
                address = address + 1
                nameOffsets(9) = address
                address = address + 18
                scoreOffsets(0) = address
                address = address - 1
                scoreOffsets(1) = address
                address = address - 1
                scoreOffsets(2) = address
                address = address - 1
                scoreOffsets(3) = address
            End If

            ' The same fourteen single-byte reads run for all nineteen records, record 5 included.
            FileGet(1, nameBytes(0), nameOffsets(0))
            FileGet(1, nameBytes(1), nameOffsets(1))
            FileGet(1, nameBytes(2), nameOffsets(2))
            FileGet(1, nameBytes(3), nameOffsets(3))
            FileGet(1, nameBytes(4), nameOffsets(4))
            FileGet(1, nameBytes(5), nameOffsets(5))
            FileGet(1, nameBytes(6), nameOffsets(6))
            FileGet(1, nameBytes(7), nameOffsets(7))
            FileGet(1, nameBytes(8), nameOffsets(8))
            FileGet(1, nameBytes(9), nameOffsets(9))

            ' For record 5, element 0 holds the count byte and elements 1 to 3 hold record 4's
            ' upper score bytes.
            FileGet(1, scoreBytes(0), scoreOffsets(0))
            FileGet(1, scoreBytes(1), scoreOffsets(1))
            FileGet(1, scoreBytes(2), scoreOffsets(2))
            FileGet(1, scoreBytes(3), scoreOffsets(3))

            ' Latch and index are redeclared inside the loop body. In Visual Basic a local
            ' declared with an initializer inside a loop is re-initialised on every pass, so each
            ' record starts unlatched.
            Dim endFound As Integer = 0
            Dim k As Integer = 0

            ' Truncates the name at its first zero byte, exactly as in mt_145h.
            For k = 0 To 9
                If nameBytes(k) = 0 Then
                    endFound = 1
                End If
                If endFound = 1 Then
                    nameBytes(k) = 0
                End If
            Next
            playerName = Chr(nameBytes(0)) & Chr(nameBytes(1)) & Chr(nameBytes(2)) & Chr(nameBytes(3)) & Chr(nameBytes(4)) & Chr(nameBytes(5)) & Chr(nameBytes(6)) & Chr(nameBytes(7)) & Chr(nameBytes(8)) & Chr(nameBytes(9))
            ' Removing Chr(0) leaves the visible name, possibly empty.
            playerName = Replace(playerName, Chr(0), "")

            ' The count is printed as a plain decimal from 0 to 255 with a " WALKERS" suffix, with
            ' no grouping or padding.
            If i = 5 Then
                Console.WriteLine(playerName + "   " + CStr(scoreBytes(0)) + " WALKERS")
            End If

            ' The condition covers every i from 0 to 18 except 5, so each record is printed
            ' exactly once, here or by the branch above.
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Or i = 6 Or i = 7 Or i = 8 Or i = 9 Or i = 10 Or i = 11 Or i = 12 Or i = 13 Or i = 14 Or i = 15 Or i = 16 Or i = 17 Or i = 18 Then
                ' Same four-byte weighting as in mt_145h: bytes 0, 1, 134, 160 give 100000, shown
                ' as "100,000".
                scoreText = FormatNumber(scoreBytes(0) * 16777216000 / 1000 + scoreBytes(1) * 65536 + scoreBytes(2) * 256 + scoreBytes(3), 0)
                ' Pads to 15 characters so the scores right-align; text that is already longer is
                ' left as is.
                Do Until Len(scoreText) > 14
                    scoreText = " " + scoreText
                Loop
                Console.WriteLine(prefix + playerName + "   " + scoreText)
            End If
        Next
    End Sub

End Module
