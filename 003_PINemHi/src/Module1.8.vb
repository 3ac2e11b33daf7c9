Partial Module Module1

    ''' <summary>
    ''' Prints the four-entry HIGHEST SCORES table from the memory file already open as file number
    ''' 1. Each entry is three name bytes and four packed-decimal score bytes, so a score has up to
    ''' 8 digits.
    ''' </summary>
    Public Sub radcl_p3()
        Dim i As Integer, place As String, sname(2) As Byte, sname_s As String
        Dim spos() As Integer, score(3) As Byte, score_f As String, spos_s() As Integer

        'Title: HIGHEST SCORES
        'Name: RADCL
        ReDim spos(2)
        ReDim spos_s(3)
        place = ""
        ' Each pass sets the byte positions of one table entry. The title is printed inside pass 0
        ' so it appears once, above rank 1.
        For i = 0 To 3
            If i = 0 Then
                Console.WriteLine("HIGHEST SCORES") ' Title line
                place = "1) " 'This is the highscore place!
                spos(0) = 1823 'the position of the first letter of the name
                spos(1) = 1824 'the position of the second letter of the name
                spos(2) = 1825 'the position of the third letter of the name

                ' In this layout the four score blocks (1807-1822) come before the four name
                ' blocks (1823-1834), so one entry's name and score are not next to each other.
                spos_s(0) = 1807 'the position of the first number of the score(123456)
                spos_s(1) = 1808 'the position of the second number of the score(123456)
                spos_s(2) = 1809 'the position of the third number of the score(123456)
                spos_s(3) = 1810 'the position of the forth number of the score(123456)

            End If
            If i = 1 Then
                place = "2) "
                spos(0) = 1826
                spos(1) = 1827
                spos(2) = 1828

                spos_s(0) = 1811 'the position of the first number of the score(123456)
                spos_s(1) = 1812
                spos_s(2) = 1813
                spos_s(3) = 1814
            End If
            If i = 2 Then
                place = "3) "
                spos(0) = 1829
                spos(1) = 1830
                spos(2) = 1831

                spos_s(0) = 1815 'the position of the first number of the score(123456)
                spos_s(1) = 1816
                spos_s(2) = 1817
                spos_s(3) = 1818
            End If
            If i = 3 Then
                place = "4) "
                spos(0) = 1832
                spos(1) = 1833
                spos(2) = 1834
                spos_s(0) = 1819 'the position of the first number of the score(123456)
                spos_s(1) = 1820
                spos_s(2) = 1821
                spos_s(3) = 1822
            End If

            ' The caller must already have opened file number 1. Every byte is read by its
            ' absolute position, so the order of these reads does not matter.
            FileGet(1, sname(0), spos(0))
            FileGet(1, sname(1), spos(1))
            FileGet(1, sname(2), spos(2))
            FileGet(1, score(0), spos_s(0))
            FileGet(1, score(1), spos_s(1))
            FileGet(1, score(2), spos_s(2))
            FileGet(1, score(3), spos_s(3))

            Dim x As Integer
            'Converts hex numbers to DEC and displays the letter NOTE:Is 32 OR 232
            'The point cant be processed
            For x = 0 To 2
                ' A zero byte is shown as a blank. Any other byte is shifted by 54 into a
                ' character code, e.g. 11 + 54 = 65, "A". A byte above 201 overflows the Byte on
                ' this addition and raises an error.
                If sname(x) = 0 Then
                    sname(x) = 32
                Else
                    sname(x) = sname(x) + 54
                End If
            Next
            ' Each byte holds two decimal digits, one per nibble. Hex gives those digits as text,
            ' and each byte is worth 100 times the next one. Example: bytes 01 23 45 67 give
            ' 1*1000000 + 23*10000 + 45*100 + 67 = 1,234,567. A nibble above 9 puts a letter into
            ' the Hex text, and CDbl then throws. FormatNumber with 0 decimals adds the current
            ' culture's thousands separators.
            score_f = FormatNumber(CDbl(Hex(score(0))) * 1000000 + CDbl(Hex(score(1))) * 10000 + CDbl(Hex(score(2))) * 100 + CDbl(Hex(score(3))), 0)
            sname_s = Chr(sname(0)) & Chr(sname(1)) & Chr(sname(2))
            ' Left-pads to at least 10 characters so the scores line up on the right. The largest
            ' 8-digit score, 99,999,999, is exactly 10 characters. Longer text is not cut.
            Do Until Len(score_f) > 9
                score_f = " " & score_f
            Loop
            Console.WriteLine(place & sname_s & "   " & score_f)
        Next
    End Sub

    ''' <summary>
    ''' Prints the grand champion and the four SULTAN'S COURT entries. Each entry is three name
    ''' bytes followed directly by six packed-decimal score bytes, for up to 12 digits. Name bytes
    ''' are printed as raw character codes, without the shift used in radcl_p3.
    ''' </summary>
    Public Sub totan_14()
        Dim i As Integer, place As String, sname(2) As Byte, sname_s As String
        Dim spos() As Integer, score(5) As Byte, score_f As String, spos_s() As Integer

        ReDim spos(2)
        ReDim spos_s(5)
        place = ""
        For i = 0 To 4
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION") ' Title line
                ' An empty place leaves the champion line without a rank prefix.
                place = "" 'This is the highscore place!
                spos(0) = 7558 'the position of the first letter of the name
                spos(1) = 7559 'the position of the second letter of the name
                spos(2) = 7560 'the position of the third letter of the name

                spos_s(0) = 7561 'the position of the first number of the score(1234567890)
                spos_s(1) = 7562 'the position of the second number of the score(1234567890)
                spos_s(2) = 7563 'the position of the third number of the score(1234567890)
                spos_s(3) = 7564 'the position of the forth number of the score(1234567890)
                spos_s(4) = 7565 'the position of the fifth number of the score(1234567890)
                spos_s(5) = 7566 'the position of the sixth number of the score(1234567890)
            End If
            If i = 1 Then
                ' A blank line separates the champion from the ranked table. It is printed only on
                ' the pass that starts the table.
                Console.WriteLine()
                Console.WriteLine("SULTAN'S COURT")
                place = "1) " 'This is the highscore place!
                spos(0) = 7520 'the position of the first letter of the name
                spos(1) = 7521 'the position of the second letter of the name
                spos(2) = 7522 'the position of the third letter of the name

                spos_s(0) = 7523 'the position of the first number of the score(1234567890)
                spos_s(1) = 7524 'the position of the second number of the score(1234567890)
                spos_s(2) = 7525 'the position of the third number of the score(1234567890)
                spos_s(3) = 7526 'the position of the forth number of the score(1234567890)
                spos_s(4) = 7527 'the position of the fifth number of the score(1234567890)
                spos_s(5) = 7528 'the position of the sixth number of the score(1234567890)
            End If
            If i = 2 Then
                place = "2) " 'This is the highscore place!
                spos(0) = 7529 'the position of the first letter of the name
                spos(1) = 7530 'the position of the second letter of the name
                spos(2) = 7531 'the position of the third letter of the name

                spos_s(0) = 7532 'the position of the first number of the score(1234567890)
                spos_s(1) = 7533 'the position of the second number of the score(1234567890)
                spos_s(2) = 7534 'the position of the third number of the score(1234567890)
                spos_s(3) = 7535 'the position of the forth number of the score(1234567890)
                spos_s(4) = 7536 'the position of the fifth number of the score(1234567890)
                spos_s(5) = 7537 'the position of the sixth number of the score(1234567890)
            End If
            If i = 3 Then
                place = "3) "
                spos(0) = 7538
                spos(1) = 7539
                spos(2) = 7540
                spos_s(0) = 7541 'the position of the first number of the score(1234567890)
                spos_s(1) = 7542
                spos_s(2) = 7543
                spos_s(3) = 7544
                spos_s(4) = 7545
                spos_s(5) = 7546
            End If
            If i = 4 Then
                place = "4) "
                spos(0) = 7547
                spos(1) = 7548
                spos(2) = 7549
                spos_s(0) = 7550 'the position of the first number of the score(1234567890)
                spos_s(1) = 7551
                spos_s(2) = 7552
                spos_s(3) = 7553
                spos_s(4) = 7554
                spos_s(5) = 7555
            End If

            FileGet(1, sname(0), spos(0))
            FileGet(1, sname(1), spos(1))
            FileGet(1, sname(2), spos(2))
            FileGet(1, score(0), spos_s(0))
            FileGet(1, score(1), spos_s(1))
            FileGet(1, score(2), spos_s(2))
            FileGet(1, score(3), spos_s(3))
            FileGet(1, score(4), spos_s(4))
            FileGet(1, score(5), spos_s(5))

            ' Six two-digit bytes, the first weighted 10^10 and so on down to 1 for the last.
            ' Example: 00 00 12 34 56 78 gives 12*1000000 + 34*10000 + 56*100 + 78 = 12,345,678.
            ' The # suffix makes the largest weight a Double literal.
            score_f = FormatNumber(CDbl(Hex(score(0))) * 10000000000.0# + CDbl(Hex(score(1))) * 100000000 + CDbl(Hex(score(2))) * 1000000 + CDbl(Hex(score(3))) * 10000 + CDbl(Hex(score(4))) * 100 + CDbl(Hex(score(5))), 0)
            sname_s = Chr(sname(0)) & Chr(sname(1)) & Chr(sname(2))

            ' Pads to at least 15 characters. 999,999,999,999 is exactly 15 characters with comma
            ' separators.
            Do Until Len(score_f) > 14
                score_f = " " & score_f
            Loop
            Console.WriteLine(place & sname_s & "   " & score_f)
        Next
    End Sub
    ''' <summary>
    ''' Prints the grand champion, four ranked HIGHEST SCORES entries and the single BIG BANG score.
    ''' Five score bytes per entry give up to 10 digits. Each ranked entry is 8 bytes: 3 name bytes,
    ''' then 5 score bytes.
    ''' </summary>
    Public Sub pz_l3()
        Dim i As Integer, place As String, sname(2) As Byte, sname_s As String
        Dim spos() As Integer, score(4) As Byte, score_f As String, spos_s() As Integer

        ReDim spos(2)
        ReDim spos_s(4)
        place = ""
        For i = 0 To 5
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION") ' Title line
                place = "" 'This is the highscore place!
                spos(0) = 7279 'the position of the first letter of the name
                spos(1) = 7280 'the position of the second letter of the name
                spos(2) = 7281 'the position of the third letter of the name

                spos_s(0) = 7282 'the position of the first number of the score(123456)
                spos_s(1) = 7283 'the position of the second number of the score(123456)
                spos_s(2) = 7284 'the position of the third number of the score(123456)
                spos_s(3) = 7285 'the position of the forth number of the score(123456)
                spos_s(4) = 7286 'the position of the fifth number of the score(123456)

            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                place = "1) " 'This is the highscore place!
                spos(0) = 7245 'the position of the first letter of the name
                spos(1) = 7246 'the position of the second letter of the name
                spos(2) = 7247 'the position of the third letter of the name

                spos_s(0) = 7248 'the position of the first number of the score(123456)
                spos_s(1) = 7249 'the position of the second number of the score(123456)
                spos_s(2) = 7250 'the position of the third number of the score(123456)
                spos_s(3) = 7251 'the position of the forth number of the score(123456)
                spos_s(4) = 7252 'the position of the fifth number of the score(123456)

            End If
            If i = 2 Then
                place = "2) " 'This is the highscore place!
                spos(0) = 7253 'the position of the first letter of the name
                spos(1) = 7254 'the position of the second letter of the name
                spos(2) = 7255 'the position of the third letter of the name

                spos_s(0) = 7256 'the position of the first number of the score(123456)
                spos_s(1) = 7257 'the position of the second number of the score(123456)
                spos_s(2) = 7258 'the position of the third number of the score(123456)
                spos_s(3) = 7259 'the position of the forth number of the score(123456)
                spos_s(4) = 7260 'the position of the fifth number of the score(123456)
            End If
            If i = 3 Then
                place = "3) "
                spos(0) = 7261
                spos(1) = 7262
                spos(2) = 7263
                spos_s(0) = 7264 'the position of the first number of the score(123456)
                spos_s(1) = 7265
                spos_s(2) = 7266
                spos_s(3) = 7267
                spos_s(4) = 7268
            End If
            If i = 4 Then
                place = "4) "
                spos(0) = 7269
                spos(1) = 7270
                spos(2) = 7271
                spos_s(0) = 7272 'the position of the first number of the score(123456)
                spos_s(1) = 7273
                spos_s(2) = 7274
                spos_s(3) = 7275
                spos_s(4) = 7276

            End If
            ' BIG BANG has only a score. spos still holds entry 4's name positions, so the name is
            ' read below but never shown.
            If i = 5 Then
                Console.WriteLine()
                place = "BIG BANG"
                spos_s(0) = 7859 'the position of the first number of the score(123456)
                spos_s(1) = 7860
                spos_s(2) = 7861
                spos_s(3) = 7862
                spos_s(4) = 7863
            End If
            FileGet(1, sname(0), spos(0))
            FileGet(1, sname(1), spos(1))
            FileGet(1, sname(2), spos(2))
            FileGet(1, score(0), spos_s(0))
            FileGet(1, score(1), spos_s(1))
            FileGet(1, score(2), spos_s(2))
            FileGet(1, score(3), spos_s(3))
            FileGet(1, score(4), spos_s(4))
            'Converts hex numbers to DEC and displays the letter NOTE:Is 32 OR 232
            'The point cant be processed
            score_f = FormatNumber(CDbl(Hex(score(0))) * 100000000 + CDbl(Hex(score(1))) * 1000000 + CDbl(Hex(score(2))) * 10000 + CDbl(Hex(score(3))) * 100 + CDbl(Hex(score(4))), 0)
            ' The score above weighs five two-digit bytes from 10^8 down to 1, e.g. 00 12 34 56 78
            ' gives 12,345,678. Padding to at least 13 characters fits 9,999,999,999 exactly.
            Do Until Len(score_f) > 12
                score_f = " " & score_f
            Loop
            ' Pass 5 prints no initials, so the name bytes are used only for the champion and the
            ' ranked entries.
            If i <> 5 Then
                sname_s = Chr(sname(0)) & Chr(sname(1)) & Chr(sname(2))
                Console.WriteLine(place & sname_s & "   " & score_f)
            Else
                Console.WriteLine(place & "   " & score_f)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same layout and output as pz_l3, with every position one byte higher (7280 instead of 7279,
    ''' 7860 instead of 7859).
    ''' </summary>
    Public Sub pz_f4()
        Dim i As Integer, place As String, sname(2) As Byte, sname_s As String
        Dim spos() As Integer, score(4) As Byte, score_f As String, spos_s() As Integer

        ReDim spos(2)
        ReDim spos_s(4)
        place = ""
        For i = 0 To 5
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION") ' Title line
                place = "" 'This is the highscore place!
                spos(0) = 7280 'the position of the first letter of the name
                spos(1) = 7281 'the position of the second letter of the name
                spos(2) = 7282 'the position of the third letter of the name

                spos_s(0) = 7283 'the position of the first number of the score(123456)
                spos_s(1) = 7284 'the position of the second number of the score(123456)
                spos_s(2) = 7285 'the position of the third number of the score(123456)
                spos_s(3) = 7286 'the position of the forth number of the score(123456)
                spos_s(4) = 7287 'the position of the fifth number of the score(123456)

            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                place = "1) " 'This is the highscore place!
                spos(0) = 7246 'the position of the first letter of the name
                spos(1) = 7247 'the position of the second letter of the name
                spos(2) = 7248 'the position of the third letter of the name

                spos_s(0) = 7249 'the position of the first number of the score(123456)
                spos_s(1) = 7250 'the position of the second number of the score(123456)
                spos_s(2) = 7251 'the position of the third number of the score(123456)
                spos_s(3) = 7252 'the position of the forth number of the score(123456)
                spos_s(4) = 7253 'the position of the fifth number of the score(123456)

            End If
            If i = 2 Then
                place = "2) " 'This is the highscore place!
                spos(0) = 7254 'the position of the first letter of the name
                spos(1) = 7255 'the position of the second letter of the name
                spos(2) = 7256 'the position of the third letter of the name

                spos_s(0) = 7257 'the position of the first number of the score(123456)
                spos_s(1) = 7258 'the position of the second number of the score(123456)
                spos_s(2) = 7259 'the position of the third number of the score(123456)
                spos_s(3) = 7260 'the position of the forth number of the score(123456)
                spos_s(4) = 7261 'the position of the fifth number of the score(123456)
            End If
            If i = 3 Then
                place = "3) "
                spos(0) = 7262
                spos(1) = 7263
                spos(2) = 7264
                spos_s(0) = 7265 'the position of the first number of the score(123456)
                spos_s(1) = 7266
                spos_s(2) = 7267
                spos_s(3) = 7268
                spos_s(4) = 7269
            End If
            If i = 4 Then
                place = "4) "
                spos(0) = 7270
                spos(1) = 7271
                spos(2) = 7272
                spos_s(0) = 7273 'the position of the first number of the score(123456)
                spos_s(1) = 7274
                spos_s(2) = 7275
                spos_s(3) = 7276
                spos_s(4) = 7277

            End If
            ' spos is not reassigned here, so the name bytes read below are entry 4's and are not
            ' printed.
            If i = 5 Then
                Console.WriteLine()
                place = "BIG BANG"
                spos_s(0) = 7860 'the position of the first number of the score(123456)
                spos_s(1) = 7861
                spos_s(2) = 7862
                spos_s(3) = 7863
                spos_s(4) = 7864
            End If
            FileGet(1, sname(0), spos(0))
            FileGet(1, sname(1), spos(1))
            FileGet(1, sname(2), spos(2))
            FileGet(1, score(0), spos_s(0))
            FileGet(1, score(1), spos_s(1))
            FileGet(1, score(2), spos_s(2))
            FileGet(1, score(3), spos_s(3))
            FileGet(1, score(4), spos_s(4))
            'Converts hex numbers to DEC and displays the letter NOTE:Is 32 OR 232
            'The point cant be processed
            score_f = FormatNumber(CDbl(Hex(score(0))) * 100000000 + CDbl(Hex(score(1))) * 1000000 + CDbl(Hex(score(2))) * 10000 + CDbl(Hex(score(3))) * 100 + CDbl(Hex(score(4))), 0)
            Do Until Len(score_f) > 12
                score_f = " " & score_f
            Loop
            ' The BIG BANG line has no initials, only the score.
            If i <> 5 Then
                sname_s = Chr(sname(0)) & Chr(sname(1)) & Chr(sname(2))
                Console.WriteLine(place & sname_s & "   " & score_f)
            Else
                Console.WriteLine(place & "   " & score_f)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same positions as pz_l3 for the champion and the ranked entries. Only the BIG BANG score
    ''' sits elsewhere, 3 bytes lower (7856 instead of 7859).
    ''' </summary>
    Public Sub pz_l1()
        Dim i As Integer, place As String, sname(2) As Byte, sname_s As String
        Dim spos() As Integer, score(4) As Byte, score_f As String, spos_s() As Integer

        ReDim spos(2)
        ReDim spos_s(4)
        place = ""
        For i = 0 To 5
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION") ' Title line
                place = "" 'This is the highscore place!
                spos(0) = 7279 'the position of the first letter of the name
                spos(1) = 7280 'the position of the second letter of the name
                spos(2) = 7281 'the position of the third letter of the name

                spos_s(0) = 7282 'the position of the first number of the score(123456)
                spos_s(1) = 7283 'the position of the second number of the score(123456)
                spos_s(2) = 7284 'the position of the third number of the score(123456)
                spos_s(3) = 7285 'the position of the forth number of the score(123456)
                spos_s(4) = 7286 'the position of the fifth number of the score(123456)

            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                place = "1) " 'This is the highscore place!
                spos(0) = 7245 'the position of the first letter of the name
                spos(1) = 7246 'the position of the second letter of the name
                spos(2) = 7247 'the position of the third letter of the name

                spos_s(0) = 7248 'the position of the first number of the score(123456)
                spos_s(1) = 7249 'the position of the second number of the score(123456)
                spos_s(2) = 7250 'the position of the third number of the score(123456)
                spos_s(3) = 7251 'the position of the forth number of the score(123456)
                spos_s(4) = 7252 'the position of the fifth number of the score(123456)

            End If
            If i = 2 Then
                place = "2) " 'This is the highscore place!
                spos(0) = 7253 'the position of the first letter of the name
                spos(1) = 7254 'the position of the second letter of the name
                spos(2) = 7255 'the position of the third letter of the name

                spos_s(0) = 7256 'the position of the first number of the score(123456)
                spos_s(1) = 7257 'the position of the second number of the score(123456)
                spos_s(2) = 7258 'the position of the third number of the score(123456)
                spos_s(3) = 7259 'the position of the forth number of the score(123456)
                spos_s(4) = 7260 'the position of the fifth number of the score(123456)
            End If
            If i = 3 Then
                place = "3) "
                spos(0) = 7261
                spos(1) = 7262
                spos(2) = 7263
                spos_s(0) = 7264 'the position of the first number of the score(123456)
                spos_s(1) = 7265
                spos_s(2) = 7266
                spos_s(3) = 7267
                spos_s(4) = 7268
            End If
            If i = 4 Then
                place = "4) "
                spos(0) = 7269
                spos(1) = 7270
                spos(2) = 7271
                spos_s(0) = 7272 'the position of the first number of the score(123456)
                spos_s(1) = 7273
                spos_s(2) = 7274
                spos_s(3) = 7275
                spos_s(4) = 7276

            End If
            ' spos keeps entry 4's positions. The name read below is discarded on this pass.
            If i = 5 Then
                Console.WriteLine()
                place = "BIG BANG"
                spos_s(0) = 7856 'the position of the first number of the score(123456)
                spos_s(1) = 7857
                spos_s(2) = 7858
                spos_s(3) = 7859
                spos_s(4) = 7860
            End If
            FileGet(1, sname(0), spos(0))
            FileGet(1, sname(1), spos(1))
            FileGet(1, sname(2), spos(2))
            FileGet(1, score(0), spos_s(0))
            FileGet(1, score(1), spos_s(1))
            FileGet(1, score(2), spos_s(2))
            FileGet(1, score(3), spos_s(3))
            FileGet(1, score(4), spos_s(4))
            'Converts hex numbers to DEC and displays the letter NOTE:Is 32 OR 232
            'The point cant be processed
            score_f = FormatNumber(CDbl(Hex(score(0))) * 100000000 + CDbl(Hex(score(1))) * 1000000 + CDbl(Hex(score(2))) * 10000 + CDbl(Hex(score(3))) * 100 + CDbl(Hex(score(4))), 0)
            Do Until Len(score_f) > 12
                score_f = " " & score_f
            Loop
            If i <> 5 Then
                sname_s = Chr(sname(0)) & Chr(sname(1)) & Chr(sname(2))
                Console.WriteLine(place & sname_s & "   " & score_f)
            Else
                Console.WriteLine(place & "   " & score_f)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Prints MASTER MAGICIAN, four MAGICIANS entries and, optionally, four BUY-IN SCORES entries.
    ''' Each entry is 8 bytes: three name bytes, then five packed-decimal score bytes. So each entry
    ''' starts 8 bytes after the one before it (7266, 7274, 7282 ...; 7874, 7882 ...).
    ''' </summary>
    Public Sub tom_13()
        Dim bnum As Integer
        ' The buy-in table is shown only when the "buyins" option in pinemhi.ini, read from the
        ' current directory, equals 1. Any other value hides it.
        bnum = ReadIniValue(".\pinemhi.ini", "options", "buyins")
        Dim i As Integer, place As String, sname(2) As Byte, sname_s As String
        Dim spos() As Integer, score(4) As Byte, score_f As String, spos_s() As Integer
        ReDim spos(2)
        ReDim spos_s(4)
        place = ""
        For i = 0 To 8
            If i = 0 Then
                Console.WriteLine("MASTER MAGICIAN") ' Title line
                place = "" 'This is the highscore place!
                spos(0) = 7300 'the position of the first letter of the name
                spos(1) = 7301 'the position of the second letter of the name
                spos(2) = 7302 'the position of the third letter of the name

                spos_s(0) = 7303 'the position of the first number of the score(123456)
                spos_s(1) = 7304 'the position of the second number of the score(123456)
                spos_s(2) = 7305 'the position of the third number of the score(123456)
                spos_s(3) = 7306 'the position of the forth number of the score(123456)
                spos_s(4) = 7307 'the position of the fifth number of the score(123456)

            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("MAGICIANS")
                place = "1) " 'This is the highscore place!
                spos(0) = 7266 'the position of the first letter of the name
                spos(1) = 7267 'the position of the second letter of the name
                spos(2) = 7268 'the position of the third letter of the name

                spos_s(0) = 7269 'the position of the first number of the score(123456)
                spos_s(1) = 7270 'the position of the second number of the score(123456)
                spos_s(2) = 7271 'the position of the third number of the score(123456)
                spos_s(3) = 7272 'the position of the forth number of the score(123456)
                spos_s(4) = 7273 'the position of the fifth number of the score(123456)

            End If
            If i = 2 Then
                place = "2) " 'This is the highscore place!
                spos(0) = 7274 'the position of the first letter of the name
                spos(1) = 7275 'the position of the second letter of the name
                spos(2) = 7276 'the position of the third letter of the name

                spos_s(0) = 7277 'the position of the first number of the score(123456)
                spos_s(1) = 7278 'the position of the second number of the score(123456)
                spos_s(2) = 7279 'the position of the third number of the score(123456)
                spos_s(3) = 7280 'the position of the forth number of the score(123456)
                spos_s(4) = 7281 'the position of the fifth number of the score(123456)
            End If
            If i = 3 Then
                place = "3) "
                spos(0) = 7282
                spos(1) = 7283
                spos(2) = 7284
                spos_s(0) = 7285 'the position of the first number of the score(123456)
                spos_s(1) = 7286
                spos_s(2) = 7287
                spos_s(3) = 7288
                spos_s(4) = 7289
            End If
            If i = 4 Then
                place = "4) "
                spos(0) = 7290
                spos(1) = 7291
                spos(2) = 7292
                spos_s(0) = 7293 'the position of the first number of the score(123456)
                spos_s(1) = 7294
                spos_s(2) = 7295
                spos_s(3) = 7296
                spos_s(4) = 7297
            End If
            If i = 5 Then
                ' Only the heading depends on the option here. The buy-in entries are filtered out
                ' after they are read.
                If bnum = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUY-IN SCORES")
                End If
                ' Ranks restart at 1 for the buy-in table, which occupies passes 5 to 8.
                place = "1) "
                spos(0) = 7874
                spos(1) = 7875
                spos(2) = 7876
                spos_s(0) = 7877 'the position of the first number of the score(123456)
                spos_s(1) = 7878
                spos_s(2) = 7879
                spos_s(3) = 7880
                spos_s(4) = 7881
            End If
            If i = 6 Then
                place = "2) "
                spos(0) = 7882
                spos(1) = 7883
                spos(2) = 7884
                spos_s(0) = 7885 'the position of the first number of the score(123456)
                spos_s(1) = 7886
                spos_s(2) = 7887
                spos_s(3) = 7888
                spos_s(4) = 7889
            End If
            If i = 7 Then
                place = "3) "
                spos(0) = 7890
                spos(1) = 7891
                spos(2) = 7892
                spos_s(0) = 7893 'the position of the first number of the score(123456)
                spos_s(1) = 7894
                spos_s(2) = 7895
                spos_s(3) = 7896
                spos_s(4) = 7897
            End If
            If i = 8 Then
                place = "4) "
                spos(0) = 7898
                spos(1) = 7899
                spos(2) = 7900
                spos_s(0) = 7901 'the position of the first number of the score(123456)
                spos_s(1) = 7902
                spos_s(2) = 7903
                spos_s(3) = 7904
                spos_s(4) = 7905
            End If
            FileGet(1, sname(0), spos(0))
            FileGet(1, sname(1), spos(1))
            FileGet(1, sname(2), spos(2))
            FileGet(1, score(0), spos_s(0))
            FileGet(1, score(1), spos_s(1))
            FileGet(1, score(2), spos_s(2))
            FileGet(1, score(3), spos_s(3))
            FileGet(1, score(4), spos_s(4))
            ' Buy-in entries are still read from the file even when hidden. skip jumps past
            ' formatting and printing straight to Next. And evaluates both sides, which has no
            ' side effect here.
            If bnum <> 1 And (i = 5 Or i = 6 Or i = 7 Or i = 8) Then GoTo skip
            'Buyin scores

            'Converts hex numbers to DEC and displays the letter NOTE:Is 32 OR 232
            'The point cant be processed
            score_f = FormatNumber(CDbl(Hex(score(0))) * 100000000 + CDbl(Hex(score(1))) * 1000000 + CDbl(Hex(score(2))) * 10000 + CDbl(Hex(score(3))) * 100 + CDbl(Hex(score(4))), 0)
            ' Name bytes are printed as raw character codes, with no zero-to-blank or offset
            ' conversion.
            sname_s = Chr(sname(0)) & Chr(sname(1)) & Chr(sname(2))

            ' Pads to at least 13 characters, the same width as the pz tables, so 9,999,999,999
            ' fits exactly.
            Do Until Len(score_f) > 12
                score_f = " " & score_f
            Loop
            Console.WriteLine(place & sname_s & "   " & score_f)
skip:
        Next

    End Sub

End Module
