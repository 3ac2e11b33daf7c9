' Prints saved score tables to the console by reading single bytes at fixed positions from the
' file already open as number 1. Each of the four routines loops over its rows and sets that row's
' read positions. It then reads ten text bytes, cuts them at the first zero byte and builds a
' number from four bytes, with the lowest position as the least significant byte. The number is
' right-aligned to fifteen columns. The routines share no state, and none opens or closes file 1,
' so it must be open before any of them is called; they differ only in the positions they read
' and, for rsn_110, two extra rows that print a one-byte count.
Partial Module Module1
    ''' <summary>
    ''' Prints one champion row and then four numbered rows, in that order, to the console, and
    ''' returns nothing. Each pass of the loop below sets the read positions for its own row.
    ''' </summary>
    Public Sub trn_174()
        ' Holds the ten text bytes of the current row. The reads overwrite every slot on each pass
        ' before it is used, so nothing carries over from the previous row.
        Dim rank(9) As Byte
        ' Holds the four score bytes. Index 0 is read from the highest of the four positions, so
        ' it becomes the most significant byte of the score.
        Dim initials(3) As Byte
        Dim initialString As String
        Dim scoreString As String
        ' Positions of the ten text bytes, which are consecutive, so a row's text is one
        ' contiguous run of ten bytes.
        Dim positionOffset(9) As Integer
        ' Positions of the score bytes, filled in descending order so that the weighting further
        ' down treats the lowest position as the least significant byte.
        Dim initialOffset(3) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim position As String

        position = ""

        ' Pass 0 is the champion row and passes 1 to 4 are the numbered rows. Each If sets the
        ' label and positions for exactly one pass, and the reads come after all of them, so they
        ' always use the current pass's values.
        For i = 0 To 4
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")

                position = ""
                ' Rows are 0x20 bytes apart. This row's text starts at 0x2BB1, the next row's at
                ' 0x2BD1, and so on up to 0x2C31 for the fourth numbered row.
                positionOffset(0) = &H2BB1
                positionOffset(1) = &H2BB2
                positionOffset(2) = &H2BB3
                positionOffset(3) = &H2BB4
                positionOffset(4) = &H2BB5
                positionOffset(5) = &H2BB6
                positionOffset(6) = &H2BB7
                positionOffset(7) = &H2BB8
                positionOffset(8) = &H2BB9
                positionOffset(9) = &H2BBA

                ' Each score sits 0x18 bytes past the start of its row's text: 0x2BB1 + 0x18 =
                ' 0x2BC9, the lowest of these four positions, which is read into initials(3).
                initialOffset(0) = &H2BCC
                initialOffset(1) = &H2BCB
                initialOffset(2) = &H2BCA
                initialOffset(3) = &H2BC9
            End If

            ' The blank line and the heading are printed only before the first numbered row, which
            ' separates it from the champion row above.
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")

                ' The label is printed as it stands, so numbered rows are three characters wider
                ' on the left than the champion row, whose label is empty.
                position = "#1 "
                positionOffset(0) = &H2BD1
                positionOffset(1) = &H2BD2
                positionOffset(2) = &H2BD3
                positionOffset(3) = &H2BD4
                positionOffset(4) = &H2BD5
                positionOffset(5) = &H2BD6
                positionOffset(6) = &H2BD7
                positionOffset(7) = &H2BD8
                positionOffset(8) = &H2BD9
                positionOffset(9) = &H2BDA

                initialOffset(0) = &H2BEC
                initialOffset(1) = &H2BEB
                initialOffset(2) = &H2BEA
                initialOffset(3) = &H2BE9
            End If

            If i = 2 Then
                position = "#2 "
                positionOffset(0) = &H2BF1
                positionOffset(1) = &H2BF2
                positionOffset(2) = &H2BF3
                positionOffset(3) = &H2BF4
                positionOffset(4) = &H2BF5
                positionOffset(5) = &H2BF6
                positionOffset(6) = &H2BF7
                positionOffset(7) = &H2BF8
                positionOffset(8) = &H2BF9
                positionOffset(9) = &H2BFA

                initialOffset(0) = &H2C0C
                initialOffset(1) = &H2C0B
                initialOffset(2) = &H2C0A
                initialOffset(3) = &H2C09
            End If

            If i = 3 Then
                position = "#3 "
                positionOffset(0) = &H2C11
                positionOffset(1) = &H2C12
                positionOffset(2) = &H2C13
                positionOffset(3) = &H2C14
                positionOffset(4) = &H2C15
                positionOffset(5) = &H2C16
                positionOffset(6) = &H2C17
                positionOffset(7) = &H2C18
                positionOffset(8) = &H2C19
                positionOffset(9) = &H2C1A

                initialOffset(0) = &H2C2C
                initialOffset(1) = &H2C2B
                initialOffset(2) = &H2C2A
                initialOffset(3) = &H2C29
            End If

            If i = 4 Then
                position = "#4 "
                positionOffset(0) = &H2C31
                positionOffset(1) = &H2C32
                positionOffset(2) = &H2C33
                positionOffset(3) = &H2C34
                positionOffset(4) = &H2C35
                positionOffset(5) = &H2C36
                positionOffset(6) = &H2C37
                positionOffset(7) = &H2C38
                positionOffset(8) = &H2C39
                positionOffset(9) = &H2C3A

                initialOffset(0) = &H2C4C
                initialOffset(1) = &H2C4B
                initialOffset(2) = &H2C4A
                initialOffset(3) = &H2C49
            End If

            ' Each call reads one byte because its target is a Byte element. All fourteen reads
            ' run after the If blocks, so a change to the positions must be made in the matching
            ' If block.
            FileGet(1, rank(0), positionOffset(0))
            FileGet(1, rank(1), positionOffset(1))
            FileGet(1, rank(2), positionOffset(2))
            FileGet(1, rank(3), positionOffset(3))
            FileGet(1, rank(4), positionOffset(4))
            FileGet(1, rank(5), positionOffset(5))
            FileGet(1, rank(6), positionOffset(6))
            FileGet(1, rank(7), positionOffset(7))
            FileGet(1, rank(8), positionOffset(8))
            FileGet(1, rank(9), positionOffset(9))

            FileGet(1, initials(0), initialOffset(0))
            FileGet(1, initials(1), initialOffset(1))
            FileGet(1, initials(2), initialOffset(2))
            FileGet(1, initials(3), initialOffset(3))

            ' q latches: once a zero byte is seen, every later text byte of the row is forced to
            ' zero. The explicit reset matters because in Visual Basic a local declared inside a
            ' loop body keeps its value between passes. Without the reset, a short name in one row
            ' would blank every row after it.
            Dim q As Integer
            q = 0
            ' Example: bytes 'A', 'B', 'C', 0, 'X' and so on become 'A', 'B', 'C', 0, 0 and so on.
            ' The 'X' and anything else after the first zero never reaches the output.
            For j = 0 To 9
                If rank(j) = &H0 Then q = 1

                If q = 1 Then
                    rank(j) = 0
                End If
            Next j


            ' Zero bytes become null characters here, and the next line removes them. Only the
            ' text before the first zero survives, and a row whose first byte is zero prints an
            ' empty name.
            initialString = Chr(rank(0)) & Chr(rank(1)) & Chr(rank(2)) & Chr(rank(3)) _
                & Chr(rank(4)) & Chr(rank(5)) & Chr(rank(6)) & Chr(rank(7)) & Chr(rank(8)) & Chr(rank(9))

            initialString = Replace(initialString, vbNullChar, "", 1, -1, vbBinaryCompare)

            ' &H3E8000000 is 1000 × 2^24, so after the division by 1000 the first term is
            ' initials(0) × 16,777,216. The sum is a 32-bit unsigned value, from 0 to
            ' 4,294,967,295 and never negative; because / is floating division, the result is a
            ' Double. Example: bytes 0x40, 0x42, 0x0F, 0x00 at rising positions give 0x000F4240 =
            ' 1,000,000. FormatNumber with zero decimals shows this with the current culture's
            ' group separators, for example 1,000,000.
            scoreString = FormatNumber(initials(0) * &H3E8000000L / 1000 + initials(1) * &H10000 + initials(2) * &H100 + initials(3), 0)

            ' Adds spaces on the left until the text is 15 characters long, so scores end in the
            ' same column. "1,000,000" is 9 characters and gets six spaces; a string already
            ' longer than 14 characters is left as it is.
            Do While Len(scoreString) <= 14
                scoreString = " " & scoreString
            Loop

            ' The row is the label, the name, three spaces and the padded score. Names are not
            ' padded, so score columns line up only when names have the same length.
            Console.WriteLine(position & initialString & "   " & scoreString)

        Next i

    End Sub


    ''' <summary>
    ''' Produces the same output with the same decoding as trn_174, but every position is 0x28
    ''' higher. The champion text starts at 0x2BD9 instead of 0x2BB1; rows are still 0x20 apart, and
    ''' each score is still 0x18 past its row's text.
    ''' </summary>
    Public Sub trn_174h()
        Dim rank(9) As Byte
        Dim initials(3) As Byte
        Dim initialString As String
        Dim scoreString As String
        Dim positionOffset(9) As Integer
        Dim initialOffset(3) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim position As String

        position = ""

        For i = 0 To 4
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")

                position = ""
                positionOffset(0) = &H2BD9
                positionOffset(1) = &H2BDA
                positionOffset(2) = &H2BDB
                positionOffset(3) = &H2BDC
                positionOffset(4) = &H2BDD
                positionOffset(5) = &H2BDE
                positionOffset(6) = &H2BDF
                positionOffset(7) = &H2BE0
                positionOffset(8) = &H2BE1
                positionOffset(9) = &H2BE2

                ' 0x2BD9 + 0x18 = 0x2BF1, the lowest score position of the champion row; it is
                ' read last, into initials(3).
                initialOffset(0) = &H2BF4
                initialOffset(1) = &H2BF3
                initialOffset(2) = &H2BF2
                initialOffset(3) = &H2BF1
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")

                position = "#1 "
                ' The first numbered row starts one stride after the champion row: 0x2BD9 + 0x20 =
                ' 0x2BF9.
                positionOffset(0) = &H2BF9
                positionOffset(1) = &H2BFA
                positionOffset(2) = &H2BFB
                positionOffset(3) = &H2BFC
                positionOffset(4) = &H2BFD
                positionOffset(5) = &H2BFE
                positionOffset(6) = &H2BFF
                positionOffset(7) = &H2C00
                positionOffset(8) = &H2C01
                positionOffset(9) = &H2C02

                initialOffset(0) = &H2C14
                initialOffset(1) = &H2C13
                initialOffset(2) = &H2C12
                initialOffset(3) = &H2C11
            End If

            If i = 2 Then
                position = "#2 "
                positionOffset(0) = &H2C19
                positionOffset(1) = &H2C1A
                positionOffset(2) = &H2C1B
                positionOffset(3) = &H2C1C
                positionOffset(4) = &H2C1D
                positionOffset(5) = &H2C1E
                positionOffset(6) = &H2C1F
                positionOffset(7) = &H2C20
                positionOffset(8) = &H2C21
                positionOffset(9) = &H2C22

                initialOffset(0) = &H2C34
                initialOffset(1) = &H2C33
                initialOffset(2) = &H2C32
                initialOffset(3) = &H2C31
            End If

            If i = 3 Then
                position = "#3 "
                positionOffset(0) = &H2C39
                positionOffset(1) = &H2C3A
                positionOffset(2) = &H2C3B
                positionOffset(3) = &H2C3C
                positionOffset(4) = &H2C3D
                positionOffset(5) = &H2C3E
                positionOffset(6) = &H2C3F
                positionOffset(7) = &H2C40
                positionOffset(8) = &H2C41
                positionOffset(9) = &H2C42

                initialOffset(0) = &H2C54
                initialOffset(1) = &H2C53
                initialOffset(2) = &H2C52
                initialOffset(3) = &H2C51
            End If

            If i = 4 Then
                position = "#4 "
                ' The last numbered row's text ends at 0x2C62. Its score ends at 0x2C74, the
                ' highest position this routine reads.
                positionOffset(0) = &H2C59
                positionOffset(1) = &H2C5A
                positionOffset(2) = &H2C5B
                positionOffset(3) = &H2C5C
                positionOffset(4) = &H2C5D
                positionOffset(5) = &H2C5E
                positionOffset(6) = &H2C5F
                positionOffset(7) = &H2C60
                positionOffset(8) = &H2C61
                positionOffset(9) = &H2C62

                initialOffset(0) = &H2C74
                initialOffset(1) = &H2C73
                initialOffset(2) = &H2C72
                initialOffset(3) = &H2C71
            End If

            FileGet(1, rank(0), positionOffset(0))
            FileGet(1, rank(1), positionOffset(1))
            FileGet(1, rank(2), positionOffset(2))
            FileGet(1, rank(3), positionOffset(3))
            FileGet(1, rank(4), positionOffset(4))
            FileGet(1, rank(5), positionOffset(5))
            FileGet(1, rank(6), positionOffset(6))
            FileGet(1, rank(7), positionOffset(7))
            FileGet(1, rank(8), positionOffset(8))
            FileGet(1, rank(9), positionOffset(9))

            FileGet(1, initials(0), initialOffset(0))
            FileGet(1, initials(1), initialOffset(1))
            FileGet(1, initials(2), initialOffset(2))
            FileGet(1, initials(3), initialOffset(3))

            ' The latch is cleared for each row, so only a zero within the current row's own text
            ' cuts that row short.
            Dim q As Integer
            q = 0
            For j = 0 To 9
                If rank(j) = &H0 Then q = 1

                If q = 1 Then
                    rank(j) = 0
                End If
            Next j


            initialString = Chr(rank(0)) & Chr(rank(1)) & Chr(rank(2)) & Chr(rank(3)) _
                & Chr(rank(4)) & Chr(rank(5)) & Chr(rank(6)) & Chr(rank(7)) & Chr(rank(8)) & Chr(rank(9))

            initialString = Replace(initialString, vbNullChar, "", 1, -1, vbBinaryCompare)

            ' If all four bytes are 0xFF, the result is 255 × 16,777,216 + 255 × 65,536 + 255 ×
            ' 256 + 255 = 4,294,967,295, the largest value this can yield. The first product is
            ' computed as a Long, so 255 × &H3E8000000 does not overflow before the division.
            scoreString = FormatNumber(initials(0) * &H3E8000000L / 1000 + initials(1) * &H10000 + initials(2) * &H100 + initials(3), 0)

            ' With comma grouping, the largest score "4,294,967,295" is 13 characters, so every
            ' score gets at least two leading spaces.
            Do While Len(scoreString) <= 14
                scoreString = " " & scoreString
            Loop

            Console.WriteLine(position & initialString & "   " & scoreString)

        Next i

    End Sub


    ''' <summary>
    ''' Produces the same output as trn_174, with every position 0x88 lower. Text starts at 0x2B29
    ''' for the champion row and at 0x2B49, 0x2B69, 0x2B89 and 0x2BA9 for the numbered rows; each
    ''' score begins 0x18 past its row's text.
    ''' </summary>
    Public Sub trn_170()
        Dim rank(9) As Byte
        Dim initials(3) As Byte
        Dim initialString As String
        Dim scoreString As String
        Dim positionOffset(9) As Integer
        Dim initialOffset(3) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim position As String

        position = ""

        For i = 0 To 4
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")

                position = ""
                positionOffset(0) = &H2B29
                positionOffset(1) = &H2B2A
                positionOffset(2) = &H2B2B
                positionOffset(3) = &H2B2C
                positionOffset(4) = &H2B2D
                positionOffset(5) = &H2B2E
                positionOffset(6) = &H2B2F
                positionOffset(7) = &H2B30
                positionOffset(8) = &H2B31
                positionOffset(9) = &H2B32

                ' 0x2B29 + 0x18 = 0x2B41, the least significant score byte of the champion row.
                initialOffset(0) = &H2B44
                initialOffset(1) = &H2B43
                initialOffset(2) = &H2B42
                initialOffset(3) = &H2B41
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")

                position = "#1 "
                positionOffset(0) = &H2B49
                positionOffset(1) = &H2B4A
                positionOffset(2) = &H2B4B
                positionOffset(3) = &H2B4C
                positionOffset(4) = &H2B4D
                positionOffset(5) = &H2B4E
                positionOffset(6) = &H2B4F
                positionOffset(7) = &H2B50
                positionOffset(8) = &H2B51
                positionOffset(9) = &H2B52

                initialOffset(0) = &H2B64
                initialOffset(1) = &H2B63
                initialOffset(2) = &H2B62
                initialOffset(3) = &H2B61
            End If

            If i = 2 Then
                position = "#2 "
                positionOffset(0) = &H2B69
                positionOffset(1) = &H2B6A
                positionOffset(2) = &H2B6B
                positionOffset(3) = &H2B6C
                positionOffset(4) = &H2B6D
                positionOffset(5) = &H2B6E
                positionOffset(6) = &H2B6F
                positionOffset(7) = &H2B70
                positionOffset(8) = &H2B71
                positionOffset(9) = &H2B72

                initialOffset(0) = &H2B84
                initialOffset(1) = &H2B83
                initialOffset(2) = &H2B82
                initialOffset(3) = &H2B81
            End If

            If i = 3 Then
                position = "#3 "
                positionOffset(0) = &H2B89
                positionOffset(1) = &H2B8A
                positionOffset(2) = &H2B8B
                positionOffset(3) = &H2B8C
                positionOffset(4) = &H2B8D
                positionOffset(5) = &H2B8E
                positionOffset(6) = &H2B8F
                positionOffset(7) = &H2B90
                positionOffset(8) = &H2B91
                positionOffset(9) = &H2B92

                initialOffset(0) = &H2BA4
                initialOffset(1) = &H2BA3
                initialOffset(2) = &H2BA2
                initialOffset(3) = &H2BA1
            End If

            If i = 4 Then
                position = "#4 "
                ' The last row's text runs from 0x2BA9 to 0x2BB2, and its score runs from 0x2BC1
                ' to 0x2BC4.
                positionOffset(0) = &H2BA9
                positionOffset(1) = &H2BAA
                positionOffset(2) = &H2BAB
                positionOffset(3) = &H2BAC
                positionOffset(4) = &H2BAD
                positionOffset(5) = &H2BAE
                positionOffset(6) = &H2BAF
                positionOffset(7) = &H2BB0
                positionOffset(8) = &H2BB1
                positionOffset(9) = &H2BB2

                initialOffset(0) = &H2BC4
                initialOffset(1) = &H2BC3
                initialOffset(2) = &H2BC2
                initialOffset(3) = &H2BC1
            End If

            FileGet(1, rank(0), positionOffset(0))
            FileGet(1, rank(1), positionOffset(1))
            FileGet(1, rank(2), positionOffset(2))
            FileGet(1, rank(3), positionOffset(3))
            FileGet(1, rank(4), positionOffset(4))
            FileGet(1, rank(5), positionOffset(5))
            FileGet(1, rank(6), positionOffset(6))
            FileGet(1, rank(7), positionOffset(7))
            FileGet(1, rank(8), positionOffset(8))
            FileGet(1, rank(9), positionOffset(9))

            FileGet(1, initials(0), initialOffset(0))
            FileGet(1, initials(1), initialOffset(1))
            FileGet(1, initials(2), initialOffset(2))
            FileGet(1, initials(3), initialOffset(3))

            ' This is cleared again for every row, for the same reason as in the other routines.
            Dim q As Integer
            q = 0
            For j = 0 To 9
                If rank(j) = &H0 Then q = 1

                If q = 1 Then
                    rank(j) = 0
                End If
            Next j


            initialString = Chr(rank(0)) & Chr(rank(1)) & Chr(rank(2)) & Chr(rank(3)) _
                & Chr(rank(4)) & Chr(rank(5)) & Chr(rank(6)) & Chr(rank(7)) & Chr(rank(8)) & Chr(rank(9))

            ' When the first text byte is zero, the row prints only its label, three spaces and
            ' the score.
            initialString = Replace(initialString, vbNullChar, "", 1, -1, vbBinaryCompare)

            ' The four bytes are weighted 2^24, 2^16, 2^8 and 1. For example, 0x01 at the highest
            ' position with the others zero gives 16,777,216.
            scoreString = FormatNumber(initials(0) * &H3E8000000L / 1000 + initials(1) * &H10000 + initials(2) * &H100 + initials(3), 0)

            Do While Len(scoreString) <= 14
                scoreString = " " & scoreString
            Loop

            Console.WriteLine(position & initialString & "   " & scoreString)

        Next i

    End Sub


    ''' <summary>
    ''' Prints seven rows: the champion row and four numbered rows, decoded as in trn_174 with text
    ''' starting at 0x2B71, then two count rows, each under its own heading. The count rows print
    ''' their name and one byte as a count instead of a four-byte score.
    ''' </summary>
    Public Sub rsn_110()
        Dim rank(9) As Byte
        Dim initials(3) As Byte
        Dim initialString As String
        Dim scoreString As String
        Dim positionOffset(9) As Integer
        Dim initialOffset(3) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim position As String

        position = ""

        ' Passes 0 to 4 are score rows, and passes 5 and 6 are count rows. The If blocks below and
        ' the print branches at the end must agree on these pass numbers.
        For i = 0 To 6
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")

                position = ""
                ' Rows are still 0x20 apart: 0x2B71, 0x2B91, 0x2BB1, 0x2BD1 and 0x2BF1 for the
                ' five score rows.
                positionOffset(0) = &H2B71
                positionOffset(1) = &H2B72
                positionOffset(2) = &H2B73
                positionOffset(3) = &H2B74
                positionOffset(4) = &H2B75
                positionOffset(5) = &H2B76
                positionOffset(6) = &H2B77
                positionOffset(7) = &H2B78
                positionOffset(8) = &H2B79
                positionOffset(9) = &H2B7A

                ' 0x2B71 + 0x18 = 0x2B89, the lowest score position of the champion row.
                initialOffset(0) = &H2B8C
                initialOffset(1) = &H2B8B
                initialOffset(2) = &H2B8A
                initialOffset(3) = &H2B89
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")

                position = "#1 "
                positionOffset(0) = &H2B91
                positionOffset(1) = &H2B92
                positionOffset(2) = &H2B93
                positionOffset(3) = &H2B94
                positionOffset(4) = &H2B95
                positionOffset(5) = &H2B96
                positionOffset(6) = &H2B97
                positionOffset(7) = &H2B98
                positionOffset(8) = &H2B99
                positionOffset(9) = &H2B9A

                initialOffset(0) = &H2BAC
                initialOffset(1) = &H2BAB
                initialOffset(2) = &H2BAA
                initialOffset(3) = &H2BA9
            End If

            If i = 2 Then
                position = "#2 "
                positionOffset(0) = &H2BB1
                positionOffset(1) = &H2BB2
                positionOffset(2) = &H2BB3
                positionOffset(3) = &H2BB4
                positionOffset(4) = &H2BB5
                positionOffset(5) = &H2BB6
                positionOffset(6) = &H2BB7
                positionOffset(7) = &H2BB8
                positionOffset(8) = &H2BB9
                positionOffset(9) = &H2BBA

                initialOffset(0) = &H2BCC
                initialOffset(1) = &H2BCB
                initialOffset(2) = &H2BCA
                initialOffset(3) = &H2BC9
            End If

            If i = 3 Then
                position = "#3 "
                positionOffset(0) = &H2BD1
                positionOffset(1) = &H2BD2
                positionOffset(2) = &H2BD3
                positionOffset(3) = &H2BD4
                positionOffset(4) = &H2BD5
                positionOffset(5) = &H2BD6
                positionOffset(6) = &H2BD7
                positionOffset(7) = &H2BD8
                positionOffset(8) = &H2BD9
                positionOffset(9) = &H2BDA

                initialOffset(0) = &H2BEC
                initialOffset(1) = &H2BEB
                initialOffset(2) = &H2BEA
                initialOffset(3) = &H2BE9
            End If

            If i = 4 Then
                position = "#4 "
                positionOffset(0) = &H2BF1
                positionOffset(1) = &H2BF2
                positionOffset(2) = &H2BF3
                positionOffset(3) = &H2BF4
                positionOffset(4) = &H2BF5
                positionOffset(5) = &H2BF6
                positionOffset(6) = &H2BF7
                positionOffset(7) = &H2BF8
                positionOffset(8) = &H2BF9
                positionOffset(9) = &H2BFA

                initialOffset(0) = &H2C0C
                initialOffset(1) = &H2C0B
                initialOffset(2) = &H2C0A
                initialOffset(3) = &H2C09
            End If

            If i = 5 Then
                ' A blank line and a heading come before each count row. The empty label keeps the
                ' name at the left margin.
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")

                position = ""
                ' The first count row's text begins at 0x2C11, one stride after the last numbered
                ' row at 0x2BF1.
                positionOffset(0) = &H2C11
                positionOffset(1) = &H2C12
                positionOffset(2) = &H2C13
                positionOffset(3) = &H2C14
                positionOffset(4) = &H2C15
                positionOffset(5) = &H2C16
                positionOffset(6) = &H2C17
                positionOffset(7) = &H2C18
                positionOffset(8) = &H2C19
                positionOffset(9) = &H2C1A

                ' Only the first score position is set for this row. The other three keep the
                ' previous pass's positions, so their reads still run, but only initials(0) is
                ' printed for count rows. The count byte sits 0x18 past the text, at 0x2C29, the
                ' same spacing as in the score rows.
                initialOffset(0) = &H2C29
            End If

            If i = 6 Then
                Console.WriteLine()
                Console.WriteLine("SUPER COMBO CHAMPION")

                position = ""
                ' 0x2C11 + 0x20 = 0x2C31, so the second count row follows the same stride.
                positionOffset(0) = &H2C31
                positionOffset(1) = &H2C32
                positionOffset(2) = &H2C33
                positionOffset(3) = &H2C34
                positionOffset(4) = &H2C35
                positionOffset(5) = &H2C36
                positionOffset(6) = &H2C37
                positionOffset(7) = &H2C38
                positionOffset(8) = &H2C39
                positionOffset(9) = &H2C3A

                ' 0x2C31 + 0x18 = 0x2C49, the position of this row's count byte.
                initialOffset(0) = &H2C49
            End If

            ' All fourteen reads run for every pass, including the count rows, which use only the
            ' first score byte.
            FileGet(1, rank(0), positionOffset(0))
            FileGet(1, rank(1), positionOffset(1))
            FileGet(1, rank(2), positionOffset(2))
            FileGet(1, rank(3), positionOffset(3))
            FileGet(1, rank(4), positionOffset(4))
            FileGet(1, rank(5), positionOffset(5))
            FileGet(1, rank(6), positionOffset(6))
            FileGet(1, rank(7), positionOffset(7))
            FileGet(1, rank(8), positionOffset(8))
            FileGet(1, rank(9), positionOffset(9))

            FileGet(1, initials(0), initialOffset(0))
            FileGet(1, initials(1), initialOffset(1))
            FileGet(1, initials(2), initialOffset(2))
            FileGet(1, initials(3), initialOffset(3))

            Dim q As Integer
            q = 0
            ' The zero-byte cutoff applies to the count rows' names as well.
            For j = 0 To 9
                If rank(j) = &H0 Then q = 1

                If q = 1 Then
                    rank(j) = 0
                End If
            Next j


            initialString = Chr(rank(0)) & Chr(rank(1)) & Chr(rank(2)) & Chr(rank(3)) _
                & Chr(rank(4)) & Chr(rank(5)) & Chr(rank(6)) & Chr(rank(7)) & Chr(rank(8)) & Chr(rank(9))

            initialString = Replace(initialString, vbNullChar, "", 1, -1, vbBinaryCompare)

            ' The count prints as a plain decimal number from 0 to 255, with no grouping or
            ' padding. For example, a byte of 12 prints the name, three spaces and "12 COMBOS".
            If i = 5 Then
                Console.WriteLine(initialString & "   " & initials(0) & " COMBOS")
            End If

            ' This mirrors the previous branch, using the byte read from 0x2C49.
            If i = 6 Then
                Console.WriteLine(initialString & "   " & initials(0) & " SUPER COMBOS")
            End If

            ' Score formatting is limited to passes 0 to 4 so that count rows are not printed a
            ' second time as four-byte scores. Over this loop's range, the Or chain is the same as
            ' i <= 4.
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Then

                ' This uses the same weighting as the other routines, so the score rows here range
                ' from 0 to 4,294,967,295.
                scoreString = FormatNumber(initials(0) * &H3E8000000L / 1000 + initials(1) * &H10000 + initials(2) * &H100 + initials(3), 0)

                Do While Len(scoreString) <= 14
                    scoreString = " " & scoreString
                Loop

                ' Only the score rows carry a rank label. Count rows were already printed above
                ' without one.
                Console.WriteLine(position & initialString & "   " & scoreString)

            End If

        Next i

    End Sub

End Module
