' Reads several fixed-layout high-score tables from file number 1 and prints them to the console,
' one Public Sub per layout. The file must already be open as number 1 before any sub runs,
' because every read goes through FileGet on that number. Each sub uses only local variables: it
' sets byte positions, reads one byte per position, decodes digits and characters, and prints the
' lines. Two digit encodings appear. Some subs take the high nibble of a byte as one decimal
' digit, with &HFF counting as zero. Others take each byte as two packed decimal digits by passing
' it through Hex and converting the text back to a number.
Imports System.IO

Partial Module Module1

    ''' <summary>
    ''' Prints an eight-row table from 13 bytes per row. Six bytes have their high nibbles paired
    ''' into three characters. Seven bytes have their high nibbles read as the score digits, least
    ''' significant digit first.
    ''' </summary>
    Public Sub granny()

        '///////////////////////////////////////// HIGH SCORES
        Dim score(5) As Byte
        Dim finalscore, added, initialstext As String
        Dim i As Integer
        ' Positions of the six name bytes for the current row; the two byte arrays are overwritten
        ' on every pass.
        Dim scoreoffsets(5) As Integer
        ' Positions of the seven digit bytes for the current row.
        Dim pageaddoffset(6) As Integer
        Dim pageadd1(6) As Byte
        finalscore = ""
        ' Each step of i moves both position runs by 7, so row 1 starts at &HC9/&H57 and row 2 at
        ' &HD0/&H5E. The first pass also prints the heading once.
        For i = 0 To 7
            If i = 0 Then
                Console.WriteLine("TOP EIGHT PLAYERS")
                finalscore = "1) "
                scoreoffsets(0) = &HC9 : scoreoffsets(1) = &HCA : scoreoffsets(2) = &HCB : scoreoffsets(3) = &HCC : scoreoffsets(4) = &HCD : scoreoffsets(5) = &HCE
                pageaddoffset(0) = &H57 : pageaddoffset(1) = &H58 : pageaddoffset(2) = &H59 : pageaddoffset(3) = &H5A : pageaddoffset(4) = &H5B : pageaddoffset(5) = &H5C : pageaddoffset(6) = &H5D
            End If

            If i = 1 Then
                finalscore = "2) "
                scoreoffsets(0) = &HD0 : scoreoffsets(1) = &HD1 : scoreoffsets(2) = &HD2 : scoreoffsets(3) = &HD3 : scoreoffsets(4) = &HD4 : scoreoffsets(5) = &HD5
                pageaddoffset(0) = &H5E : pageaddoffset(1) = &H5F : pageaddoffset(2) = &H60 : pageaddoffset(3) = &H61 : pageaddoffset(4) = &H62 : pageaddoffset(5) = &H63 : pageaddoffset(6) = &H64
            End If
            If i = 2 Then
                finalscore = "3) "
                scoreoffsets(0) = &HD7 : scoreoffsets(1) = &HD8 : scoreoffsets(2) = &HD9 : scoreoffsets(3) = &HDA : scoreoffsets(4) = &HDB : scoreoffsets(5) = &HDC
                pageaddoffset(0) = &H65 : pageaddoffset(1) = &H66 : pageaddoffset(2) = &H67 : pageaddoffset(3) = &H68 : pageaddoffset(4) = &H69 : pageaddoffset(5) = &H6A : pageaddoffset(6) = &H6B

            End If
            If i = 3 Then
                finalscore = "4) "
                scoreoffsets(0) = &HDE : scoreoffsets(1) = &HDF : scoreoffsets(2) = &HE0 : scoreoffsets(3) = &HE1 : scoreoffsets(4) = &HE2 : scoreoffsets(5) = &HE3
                pageaddoffset(0) = &H6C : pageaddoffset(1) = &H6D : pageaddoffset(2) = &H6E : pageaddoffset(3) = &H6F : pageaddoffset(4) = &H70 : pageaddoffset(5) = &H71 : pageaddoffset(6) = &H72
            End If
            If i = 4 Then
                finalscore = "5) "
                scoreoffsets(0) = &HE5 : scoreoffsets(1) = &HE6 : scoreoffsets(2) = &HE7 : scoreoffsets(3) = &HE8 : scoreoffsets(4) = &HE9 : scoreoffsets(5) = &HEA
                pageaddoffset(0) = &H73 : pageaddoffset(1) = &H74 : pageaddoffset(2) = &H75 : pageaddoffset(3) = &H76 : pageaddoffset(4) = &H77 : pageaddoffset(5) = &H78 : pageaddoffset(6) = &H79
            End If
            If i = 5 Then
                finalscore = "6) "
                scoreoffsets(0) = &HEC : scoreoffsets(1) = &HED : scoreoffsets(2) = &HEE : scoreoffsets(3) = &HEF : scoreoffsets(4) = &HF0 : scoreoffsets(5) = &HF1
                pageaddoffset(0) = &H7A : pageaddoffset(1) = &H7B : pageaddoffset(2) = &H7C : pageaddoffset(3) = &H7D : pageaddoffset(4) = &H7E : pageaddoffset(5) = &H7F : pageaddoffset(6) = &H80
            End If
            If i = 6 Then
                finalscore = "7) "
                scoreoffsets(0) = &HF3 : scoreoffsets(1) = &HF4 : scoreoffsets(2) = &HF5 : scoreoffsets(3) = &HF6 : scoreoffsets(4) = &HF7 : scoreoffsets(5) = &HF8
                pageaddoffset(0) = &H81 : pageaddoffset(1) = &H82 : pageaddoffset(2) = &H83 : pageaddoffset(3) = &H84 : pageaddoffset(4) = &H85 : pageaddoffset(5) = &H86 : pageaddoffset(6) = &H87
            End If
            If i = 7 Then
                finalscore = "8) "
                scoreoffsets(0) = &HFA : scoreoffsets(1) = &HFB : scoreoffsets(2) = &HFC : scoreoffsets(3) = &HFD : scoreoffsets(4) = &HFE : scoreoffsets(5) = &HFF
                pageaddoffset(0) = &H88 : pageaddoffset(1) = &H89 : pageaddoffset(2) = &H8A : pageaddoffset(3) = &H8B : pageaddoffset(4) = &H8C : pageaddoffset(5) = &H8D : pageaddoffset(6) = &H8E
            End If
            ' Each FileGet reads one byte at the given position of file 1. All thirteen positions
            ' must be set for every i, or a stale position from the previous row would be read
            ' again.
            FileGet(1, score(0), scoreoffsets(0))
            FileGet(1, score(1), scoreoffsets(1))
            FileGet(1, score(2), scoreoffsets(2))
            FileGet(1, score(3), scoreoffsets(3))
            FileGet(1, score(4), scoreoffsets(4))
            FileGet(1, score(5), scoreoffsets(5))
            FileGet(1, pageadd1(0), pageaddoffset(0))
            FileGet(1, pageadd1(1), pageaddoffset(1))
            FileGet(1, pageadd1(2), pageaddoffset(2))
            FileGet(1, pageadd1(3), pageaddoffset(3))
            FileGet(1, pageadd1(4), pageaddoffset(4))
            FileGet(1, pageadd1(5), pageaddoffset(5))
            FileGet(1, pageadd1(6), pageaddoffset(6))
            ' Clearing the low nibble of the even byte and moving the odd byte's high nibble down
            ' lets their sum form one character code. For example, &H4A and &H1C become &H40 +
            ' &H01 = &H41, which is "A".
            score(0) = score(0) >> 4
            score(0) = score(0) << 4
            score(1) = score(1) >> 4
            score(2) = score(2) >> 4
            score(2) = score(2) << 4
            score(3) = score(3) >> 4
            score(4) = score(4) >> 4
            score(4) = score(4) << 4
            score(5) = score(5) >> 4
            Dim h2 As Integer
            For h2 = 0 To 6
                ' Turning &HFF into &HF makes the later ">> 4" give 0, so such a digit byte adds
                ' nothing to the score.
                If pageadd1(h2) = &HFF Then
                    pageadd1(h2) = &HF
                End If
            Next
            ' When both high nibbles are F the sum is &HFF; that pair is printed as a space (&H20)
            ' instead.
            If score(0) + score(1) = &HFF Then score(0) = &H20 : score(1) = &H0
            If score(2) + score(3) = &HFF Then score(2) = &H20 : score(3) = &H0
            If score(4) + score(5) = &HFF Then score(4) = &H20 : score(5) = &H0

            ' Example: with digit bytes 0 to 3 having high nibbles 0, 5, 2, 1 and the rest &HFF,
            ' the value is 1*1000 + 2*100 + 5*10 + 0 = 1250. FormatNumber with no decimals then
            ' adds grouping, for example "1,250".
            added = FormatNumber(((pageadd1(6) >> 4) * 1000000 + (pageadd1(5) >> 4) * 100000 + (pageadd1(4) >> 4) * 10000 + (pageadd1(3) >> 4) * 1000 + (pageadd1(2) >> 4) * 100 + (pageadd1(1) >> 4) * 10 + (pageadd1(0) >> 4)), 0)
            initialstext = Chr(score(0) + score(1)) + Chr(score(2) + score(3)) + Chr(score(4) + score(5))
            ' Left-pads the formatted score to ten characters so the scores line up in a
            ' right-aligned column.
            Do Until (Len(added) > 9) 'score
                added = " " & added
            Loop
            Console.WriteLine(finalscore & initialstext & "   " & added)
        Next

        '///////////////////////////////////////////// end of granny stream bubble
    End Sub
    ''' <summary>
    ''' Prints one score from six bytes at positions 244 to 249, using the same high-nibble digit
    ''' scheme as the eight-row table. Byte 249 is the most significant digit.
    ''' </summary>
    Public Sub freedom()
        Dim highscore4(5) As Byte
        Dim scoreoffs4(5) As Integer
        Dim score4 As String
        scoreoffs4(0) = 244 : scoreoffs4(1) = 245 : scoreoffs4(2) = 246 : scoreoffs4(3) = 247 : scoreoffs4(4) = 248 : scoreoffs4(5) = 249
        Console.WriteLine("HIGHEST SCORE")
        FileGet(1, highscore4(0), scoreoffs4(0))
        FileGet(1, highscore4(1), scoreoffs4(1))
        FileGet(1, highscore4(2), scoreoffs4(2))
        FileGet(1, highscore4(3), scoreoffs4(3))
        FileGet(1, highscore4(4), scoreoffs4(4))
        FileGet(1, highscore4(5), scoreoffs4(5))
        Dim f4 As Integer
        For f4 = 0 To 5
            ' &HFF becomes &HF so that shifting it right by 4 yields a zero digit.
            If highscore4(f4) = &HFF Then
                highscore4(f4) = &HF
            End If
        Next
        ' Example: high nibbles 0, 0, 3, 0 for bytes 0 to 3, with bytes 4 and 5 at &HFF, give
        ' 3*100 = 300.
        score4 = FormatNumber(((highscore4(5) >> 4) * 100000 + (highscore4(4) >> 4) * 10000 + (highscore4(3) >> 4) * 1000 + (highscore4(2) >> 4) * 100 + (highscore4(1) >> 4) * 10 + (highscore4(0) >> 4)), 0)
        Console.WriteLine(score4)
    End Sub
    ''' <summary>
    ''' Prints one score stored as four packed-decimal bytes at positions 203 to 206, most
    ''' significant byte first.
    ''' </summary>
    Public Sub viper()
        Dim highscore4(3) As Byte
        Dim scoreoffs4(3) As Integer
        Dim score4 As String
        scoreoffs4(0) = 203 : scoreoffs4(1) = 204 : scoreoffs4(2) = 205 : scoreoffs4(3) = 206
        Console.WriteLine("HIGHEST SCORE")
        FileGet(1, highscore4(0), scoreoffs4(0))
        FileGet(1, highscore4(1), scoreoffs4(1))
        FileGet(1, highscore4(2), scoreoffs4(2))
        FileGet(1, highscore4(3), scoreoffs4(3))
        ' Hex turns a byte such as &H12 into the text "12", and multiplying that text converts it
        ' to the number 12. So bytes 00, 12, 34, 50 give 12*10000 + 34*100 + 50 = 123450. This
        ' relies on both nibbles of each byte being 0 to 9.
        score4 = FormatNumber((Hex(highscore4(0)) * 1000000 + Hex(highscore4(1)) * 10000 + Hex(highscore4(2)) * 100 + Hex(highscore4(3))), 0)
        Console.WriteLine(score4)
    End Sub
    ''' <summary>
    ''' Prints one score from three packed-decimal bytes at positions 202 to 204, giving six digits.
    ''' </summary>
    Public Sub meteor()
        Dim highscore4(2) As Byte
        Dim scoreoffs4(2) As Integer
        Dim score4 As String
        scoreoffs4(0) = 202 : scoreoffs4(1) = 203 : scoreoffs4(2) = 204
        Console.WriteLine("HIGHEST SCORE")
        FileGet(1, highscore4(0), scoreoffs4(0))
        FileGet(1, highscore4(1), scoreoffs4(1))
        FileGet(1, highscore4(2), scoreoffs4(2))
        ' Example: bytes 01, 23, 45 give 1*10000 + 23*100 + 45 = 12345.
        score4 = FormatNumber((Hex(highscore4(0)) * 10000 + Hex(highscore4(1)) * 100 + Hex(highscore4(2))), 0)

        Console.WriteLine(score4)
    End Sub
    ''' <summary>
    ''' Reads the same three bytes as the sub above, but places them one decimal position higher.
    ''' </summary>
    Public Sub meteorb()
        Dim highscore4(2) As Byte
        Dim scoreoffs4(2) As Integer
        Dim score4 As String
        scoreoffs4(0) = 202 : scoreoffs4(1) = 203 : scoreoffs4(2) = 204
        Console.WriteLine("HIGHEST SCORE")
        FileGet(1, highscore4(0), scoreoffs4(0))
        FileGet(1, highscore4(1), scoreoffs4(1))
        FileGet(1, highscore4(2), scoreoffs4(2))
        ' The weights are ten times those of the sub above, so bytes 01, 23, 45 give 123450 and
        ' the last printed digit is always 0.
        score4 = FormatNumber((Hex(highscore4(0)) * 100000 + Hex(highscore4(1)) * 1000 + Hex(highscore4(2)) * 10), 0)

        Console.WriteLine(score4)
    End Sub
    ''' <summary>
    ''' Prints a champion entry followed by four ranked entries. Each entry is three character bytes
    ''' followed by five packed-decimal score bytes.
    ''' </summary>
    Public Sub sc_091()
        '///////////////////////////////////////// HIGH SCORES
        Dim score(2) As Byte
        Dim finalscore, added, initialstext As String
        Dim i As Integer
        Dim scoreoffsets(2) As Integer
        Dim initials(4) As Integer
        Dim initials2(4) As Byte
        finalscore = ""
        ' Ranked entries are 8 bytes apart from 7446; the champion entry sits separately at 7480.
        ' The champion gets no rank prefix, and a blank line plus a heading is printed before rank
        ' 1.
        For i = 0 To 4
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                finalscore = ""
                scoreoffsets(0) = 7480 : scoreoffsets(1) = 7481 : scoreoffsets(2) = 7482
                initials(0) = 7483 : initials(1) = 7484 : initials(2) = 7485 : initials(3) = 7486 : initials(4) = 7487
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                finalscore = "1) "
                scoreoffsets(0) = 7446 : scoreoffsets(1) = 7447 : scoreoffsets(2) = 7448
                initials(0) = 7449 : initials(1) = 7450 : initials(2) = 7451 : initials(3) = 7452 : initials(4) = 7453
            End If
            If i = 2 Then
                finalscore = "2) "
                scoreoffsets(0) = 7454 : scoreoffsets(1) = 7455 : scoreoffsets(2) = 7456
                initials(0) = 7457 : initials(1) = 7458 : initials(2) = 7459 : initials(3) = 7460 : initials(4) = 7461
            End If
            If i = 3 Then
                finalscore = "3) "
                scoreoffsets(0) = 7462 : scoreoffsets(1) = 7463 : scoreoffsets(2) = 7464
                initials(0) = 7465 : initials(1) = 7466 : initials(2) = 7467 : initials(3) = 7468 : initials(4) = 7469
            End If
            If i = 4 Then
                finalscore = "4) "
                scoreoffsets(0) = 7470 : scoreoffsets(1) = 7471 : scoreoffsets(2) = 7472
                initials(0) = 7473 : initials(1) = 7474 : initials(2) = 7475 : initials(3) = 7476 : initials(4) = 7477
            End If

            FileGet(1, score(0), scoreoffsets(0))
            FileGet(1, score(1), scoreoffsets(1))
            FileGet(1, score(2), scoreoffsets(2))
            FileGet(1, initials2(0), initials(0))
            FileGet(1, initials2(1), initials(1))
            FileGet(1, initials2(2), initials(2))
            FileGet(1, initials2(3), initials(3))
            FileGet(1, initials2(4), initials(4))
            ' Here "score" holds the three name characters, taken one byte per character with no
            ' nibble handling. The five bytes in initials2 hold the score.
            initialstext = Chr(score(0)) + Chr(score(1)) + Chr(score(2))
            ' The five bytes give ten digits, most significant first. For example, bytes 00, 01,
            ' 23, 45, 67 give 1*1000000 + 23*10000 + 45*100 + 67 = 1234567.
            added = FormatNumber(((Hex(initials2(0)) * 100000000) + (Hex(initials2(1)) * 1000000) + (Hex(initials2(2)) * 10000) + (Hex(initials2(3)) * 100) + (Hex(initials2(4)) * 1)), 0) 'score
            added = "$ " & added
            ' The "$ " prefix is added before padding, so the padded text including the prefix is
            ' fifteen characters wide.
            Do Until (Len(added) > 14)
                added = " " & added
            Loop
            Console.WriteLine(finalscore & initialstext & "    " & added)
        Next

        '///////////////////////////////////////////// end of granny stream bubble

    End Sub
    ''' <summary>
    ''' Uses the same layout as the five-entry sub above with a different heading for the ranked
    ''' list. Ranked entries are 8 bytes apart from 7266, and the champion is at 7300.
    ''' </summary>
    Public Sub sttng_p4()
        '///////////////////////////////////////// HIGH SCORES
        Dim score(2) As Byte
        Dim finalscore, added, initialstext As String
        Dim i As Integer
        Dim scoreoffsets(2) As Integer
        Dim initials(4) As Integer
        Dim initials2(4) As Byte
        finalscore = ""
        ' The decoding is identical to the earlier five-entry sub. Only the positions, the
        ' headings and the padded width differ.
        For i = 0 To 4
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                finalscore = ""
                scoreoffsets(0) = 7300 : scoreoffsets(1) = 7301 : scoreoffsets(2) = 7302
                initials(0) = 7303 : initials(1) = 7304 : initials(2) = 7305 : initials(3) = 7306 : initials(4) = 7307
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("OFFICER'S CLUB")
                finalscore = "1) "
                scoreoffsets(0) = 7266 : scoreoffsets(1) = 7267 : scoreoffsets(2) = 7268
                initials(0) = 7269 : initials(1) = 7270 : initials(2) = 7271 : initials(3) = 7272 : initials(4) = 7273
            End If
            If i = 2 Then
                finalscore = "2) "
                scoreoffsets(0) = 7274 : scoreoffsets(1) = 7275 : scoreoffsets(2) = 7276
                initials(0) = 7277 : initials(1) = 7278 : initials(2) = 7279 : initials(3) = 7280 : initials(4) = 7281
            End If
            If i = 3 Then
                finalscore = "3) "
                scoreoffsets(0) = 7282 : scoreoffsets(1) = 7283 : scoreoffsets(2) = 7284
                initials(0) = 7285 : initials(1) = 7286 : initials(2) = 7287 : initials(3) = 7288 : initials(4) = 7289
            End If
            If i = 4 Then
                finalscore = "4) "
                scoreoffsets(0) = 7290 : scoreoffsets(1) = 7291 : scoreoffsets(2) = 7292
                initials(0) = 7293 : initials(1) = 7294 : initials(2) = 7295 : initials(3) = 7296 : initials(4) = 7297
            End If

            FileGet(1, score(0), scoreoffsets(0))
            FileGet(1, score(1), scoreoffsets(1))
            FileGet(1, score(2), scoreoffsets(2))
            FileGet(1, initials2(0), initials(0))
            FileGet(1, initials2(1), initials(1))
            FileGet(1, initials2(2), initials(2))
            FileGet(1, initials2(3), initials(3))
            FileGet(1, initials2(4), initials(4))
            added = FormatNumber(((Hex(initials2(0)) * 100000000) + (Hex(initials2(1)) * 1000000) + (Hex(initials2(2)) * 10000) + (Hex(initials2(3)) * 100) + (Hex(initials2(4)) * 1)), 0) 'score
            initialstext = Chr(score(0)) + Chr(score(1)) + Chr(score(2))

            ' Pads the score to thirteen characters, with no currency prefix.
            Do Until (Len(added) > 12) 'score
                added = " " & added
            Loop
            Console.WriteLine(finalscore & initialstext & "   " & added)
        Next

        '///////////////////////////////////////////// end of granny stream bubble
    End Sub
    ''' <summary>
    ''' Prints one score from six bytes at &amp;H49 to &amp;H4E. Each whole byte value is one
    ''' decimal digit, with byte 0 as the least significant.
    ''' </summary>
    Public Sub hh7()
        '///////////////////////////////////////// HIGH SCORES
        Dim highscore4(5) As Byte
        Dim scoreoffs4(5) As Integer
        Dim score4 As String
        scoreoffs4(0) = &H49 : scoreoffs4(1) = &H4A : scoreoffs4(2) = &H4B : scoreoffs4(3) = &H4C : scoreoffs4(4) = &H4D : scoreoffs4(5) = &H4E
        Console.WriteLine("HIGHEST SCORE")
        FileGet(1, highscore4(0), scoreoffs4(0))
        FileGet(1, highscore4(1), scoreoffs4(1))
        FileGet(1, highscore4(2), scoreoffs4(2))
        FileGet(1, highscore4(3), scoreoffs4(3))
        FileGet(1, highscore4(4), scoreoffs4(4))
        FileGet(1, highscore4(5), scoreoffs4(5))
        Dim f4 As Integer
        For f4 = 0 To 5
            ' A byte of &HF counts as digit 0.
            If highscore4(f4) = &HF Then
                highscore4(f4) = &H0
            End If
        Next
        ' Example: bytes 0 to 5 of 5, 2, 0, 0, &HF, &HF give 25, and the trailing "* 10" makes
        ' 250. The printed score therefore always ends in 0.
        score4 = FormatNumber((((highscore4(5) * 100000) + (highscore4(4) * 10000) + (highscore4(3) * 1000) + (highscore4(2) * 100) + (highscore4(1) * 10) + (highscore4(0))) * 10), 0)
        Console.WriteLine(score4)
    End Sub
    ''' <summary>
    ''' Prints seven rows in three blocks. The first block is a champion plus four ranked entries,
    ''' each three character bytes followed by six packed-decimal score bytes. The last two rows
    ''' show only three characters each, under their own headings.
    ''' </summary>
    Public Sub wd_03r()

        '///////////////////////////////////////// HIGH SCORES
        Dim score(2) As Byte
        Dim finalscore, added, initialstext As String
        Dim i As Integer
        Dim scoreoffsets(2) As Integer
        Dim initials(5) As Integer
        Dim initials2(5) As Byte
        finalscore = ""
        ' Ranked entries are 9 bytes apart from 7386, and the champion entry is at 7424.
        For i = 0 To 6
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                finalscore = ""
                scoreoffsets(0) = 7424 : scoreoffsets(1) = 7425 : scoreoffsets(2) = 7426
                initials(0) = 7427 : initials(1) = 7428 : initials(2) = 7429 : initials(3) = 7430 : initials(4) = 7431 : initials(5) = 7432
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                finalscore = "1) "
                scoreoffsets(0) = 7386 : scoreoffsets(1) = 7387 : scoreoffsets(2) = 7388
                initials(0) = 7389 : initials(1) = 7390 : initials(2) = 7391 : initials(3) = 7392 : initials(4) = 7393 : initials(5) = 7394
            End If
            If i = 2 Then
                finalscore = "2) "
                scoreoffsets(0) = 7395 : scoreoffsets(1) = 7396 : scoreoffsets(2) = 7397
                initials(0) = 7398 : initials(1) = 7399 : initials(2) = 7400 : initials(3) = 7401 : initials(4) = 7402 : initials(5) = 7403
            End If
            If i = 3 Then
                finalscore = "3) "
                scoreoffsets(0) = 7404 : scoreoffsets(1) = 7405 : scoreoffsets(2) = 7406
                initials(0) = 7407 : initials(1) = 7408 : initials(2) = 7409 : initials(3) = 7410 : initials(4) = 7411 : initials(5) = 7412
            End If
            If i = 4 Then
                finalscore = "4) "
                scoreoffsets(0) = 7413 : scoreoffsets(1) = 7414 : scoreoffsets(2) = 7415
                initials(0) = 7416 : initials(1) = 7417 : initials(2) = 7418 : initials(3) = 7419 : initials(4) = 7420 : initials(5) = 7421
            End If
            ' For i = 5 and 6 only the character positions change. The six score reads still use
            ' the positions left over from i = 4, but their values are not printed.
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("THE ROOF CHAMPION")
                finalscore = ""
                scoreoffsets(0) = 5960 : scoreoffsets(1) = 5961 : scoreoffsets(2) = 5962
            End If
            If i = 6 Then
                Console.WriteLine()
                Console.WriteLine("MIDNIGHT CHAMP")
                finalscore = ""
                scoreoffsets(0) = 5933 : scoreoffsets(1) = 5934 : scoreoffsets(2) = 5935
            End If

            FileGet(1, score(0), scoreoffsets(0))
            FileGet(1, score(1), scoreoffsets(1))
            FileGet(1, score(2), scoreoffsets(2))
            FileGet(1, initials2(0), initials(0))
            FileGet(1, initials2(1), initials(1))
            FileGet(1, initials2(2), initials(2))
            FileGet(1, initials2(3), initials(3))
            FileGet(1, initials2(4), initials(4))
            FileGet(1, initials2(5), initials(5))
            initialstext = Chr(score(0)) + Chr(score(1)) + Chr(score(2))
            ' These two rows print just the three characters, with no score and no padding.
            If i = 5 Or i = 6 Then
                Console.WriteLine(initialstext)
            Else
                ' Six bytes give twelve digits. For example, bytes 00, 00, 01, 23, 45, 60 give
                ' 1*1000000 + 23*10000 + 45*100 + 60 = 1234560, which is then left-padded to
                ' fifteen characters.
                added = FormatNumber(((Hex(initials2(0)) * 10000000000) + (Hex(initials2(1)) * 100000000) + (Hex(initials2(2)) * 1000000) + (Hex(initials2(3)) * 10000) + (Hex(initials2(4)) * 100) + (Hex(initials2(5)) * 1)), 0) 'score
                Do Until (Len(added) > 14)
                    added = " " & added
                Loop
                Console.WriteLine(finalscore & initialstext & "   " & added)
            End If
        Next

        '///////////////////////////////////////////// end of granny stream bubble

    End Sub
End Module
