' Reads high-score tables from fixed positions in the file already open as file number 1, decodes
' them, and prints them to the console. Each routine stands alone; the open file handle is the
' only state they share, so the caller must open the file before calling any of them. Scores come
' in three encodings: a four-byte binary value stored low byte first, one byte per decimal digit
' offset by 240, or packed two-digit bytes decoded by passing Hex output back through numeric
' conversion. Names are three bytes turned into characters with Chr. Score columns are left-padded
' so rows line up.
Imports VB = Microsoft.VisualBasic

Partial Module Module1

    ''' <summary>
    ''' Prints up to ten ranked entries. Each entry has a three-character name and a four-byte
    ''' binary score, and the entries sit 27 positions apart in the file.
    ''' </summary>
    Public Sub futurepinball()
        Dim lsScore As String
        ' Receives the three name bytes of the current entry. Each byte becomes one character.
        Dim lyScore(2) As Byte
        ' Receives the four score bytes. Element 0 holds the most significant byte.
        Dim lyScorePct(3) As Byte
        ' Score read positions for the current entry. They are listed from high to low, so element
        ' 0 points at the highest position, which holds the top byte.
        Dim liScorePct(3) As Integer
        Dim lsName As String
        Dim liNamePos(2) As Integer
        Dim i As Integer
        Dim lsWhole As String
        lsName = ""
        ' Each pass sets the positions for one rank, then runs the shared read, decode and print
        ' steps below. Each rank's positions are the previous rank's plus 27.
        For i = 0 To 9
            ' Put out the individual scores
            If i = 0 Then
                ' The heading is printed only on the first pass, so it appears once above the
                ' list.
                Console.WriteLine("HIGHEST SCORES")
                lsName = "1)  "
                ' For rank 1, the name is at 2145–2147 and the score at 2129–2132. The name starts
                ' 16 positions after the lowest score byte, and this spacing is the same for every
                ' rank.
                liNamePos(0) = 2145
                liNamePos(1) = 2146
                liNamePos(2) = 2147
                liScorePct(0) = 2132
                liScorePct(1) = 2131
                liScorePct(2) = 2130
                liScorePct(3) = 2129
            End If
            If i = 1 Then
                lsName = "2)  "
                liNamePos(0) = 2172
                liNamePos(1) = 2173
                liNamePos(2) = 2174
                liScorePct(0) = 2159
                liScorePct(1) = 2158
                liScorePct(2) = 2157
                liScorePct(3) = 2156
            End If
            If i = 2 Then
                lsName = "3)  "
                liNamePos(0) = 2199
                liNamePos(1) = 2200
                liNamePos(2) = 2201
                liScorePct(0) = 2186
                liScorePct(1) = 2185
                liScorePct(2) = 2184
                liScorePct(3) = 2183
            End If
            If i = 3 Then
                lsName = "4)  "
                liNamePos(0) = 2226
                liNamePos(1) = 2227
                liNamePos(2) = 2228
                liScorePct(0) = 2213
                liScorePct(1) = 2212
                liScorePct(2) = 2211
                liScorePct(3) = 2210
            End If
            If i = 4 Then
                lsName = "5)  "
                liNamePos(0) = 2253
                liNamePos(1) = 2254
                liNamePos(2) = 2255
                liScorePct(0) = 2240
                liScorePct(1) = 2239
                liScorePct(2) = 2238
                liScorePct(3) = 2237
            End If
            If i = 5 Then
                lsName = "6)  "
                liNamePos(0) = 2280
                liNamePos(1) = 2281
                liNamePos(2) = 2282
                liScorePct(0) = 2267
                liScorePct(1) = 2266
                liScorePct(2) = 2265
                liScorePct(3) = 2264
            End If
            If i = 6 Then
                lsName = "7)  "
                liNamePos(0) = 2307
                liNamePos(1) = 2308
                liNamePos(2) = 2309
                liScorePct(0) = 2294
                liScorePct(1) = 2293
                liScorePct(2) = 2292
                liScorePct(3) = 2291
            End If
            If i = 7 Then
                lsName = "8)  "
                liNamePos(0) = 2334
                liNamePos(1) = 2335
                liNamePos(2) = 2336
                liScorePct(0) = 2321
                liScorePct(1) = 2320
                liScorePct(2) = 2319
                liScorePct(3) = 2318
            End If
            If i = 8 Then
                lsName = "9)  "
                liNamePos(0) = 2361
                liNamePos(1) = 2362
                liNamePos(2) = 2363
                liScorePct(0) = 2348
                liScorePct(1) = 2347
                liScorePct(2) = 2346
                liScorePct(3) = 2345
            End If
            If i = 9 Then
                lsName = "10) "
                liNamePos(0) = 2388
                liNamePos(1) = 2389
                liNamePos(2) = 2390
                liScorePct(0) = 2375
                liScorePct(1) = 2374
                liScorePct(2) = 2373
                liScorePct(3) = 2372
            End If
            ' Every pass reads all seven bytes, so each If block above must set all three name
            ' positions and all four score positions.
            FileGet(1, lyScore(0), liNamePos(0))
            FileGet(1, lyScore(1), liNamePos(1))
            FileGet(1, lyScore(2), liNamePos(2))

            FileGet(1, lyScorePct(0), liScorePct(0))
            FileGet(1, lyScorePct(1), liScorePct(1))
            FileGet(1, lyScorePct(2), liScorePct(2))
            FileGet(1, lyScorePct(3), liScorePct(3))
            ' The top byte is weighted 16777216 (2^24). It goes through CLng and a division, so
            ' the result is a Double; 255 × 2^24 would exceed the Integer range. Example: bytes
            ' 0x00, 0x0F, 0x42, 0x40 give 15·65536 + 66·256 + 64 = 1,000,000, grouped by the
            ' current culture's separator.
            lsWhole = FormatNumber(CLng(lyScorePct(0)) * 16777216000 / 1000 + lyScorePct(1) * 65536 + lyScorePct(2) * 256 + lyScorePct(3), 0)

            lsScore = CStr(Chr(lyScore(0))) & CStr(Chr(lyScore(1))) & CStr(Chr(lyScore(2)))
            ' Entries after the first are hidden when the name is "..." and the score is zero. The
            ' first entry is printed even when it is empty.
            If lsScore = "..." And lsWhole = "0" And i > 0 Then
            Else
                ' Spaces are prepended until the text is 13 characters long, so "1,000,000" (9
                ' characters) gets four spaces. Longer text is left as is.
                Do While Len(lsWhole) <= 12
                    lsWhole = " " & lsWhole
                Loop
                Console.WriteLine(lsName & lsScore & "   " & lsWhole)
            End If

        Next i


    End Sub

    ''' <summary>
    ''' Prints one score stored as seven digit bytes at positions 73–79, most significant first.
    ''' </summary>
    Public Sub alpok_l2()
        Dim lsScore As String
        Dim lyScorePct(6) As Byte
        Dim liScorePct(6) As Integer
        Console.WriteLine("HIGHEST SCORE")
        liScorePct(0) = 73
        liScorePct(1) = 74
        liScorePct(2) = 75
        liScorePct(3) = 76
        liScorePct(4) = 77
        liScorePct(5) = 78
        liScorePct(6) = 79
        FileGet(1, lyScorePct(0), liScorePct(0))
        FileGet(1, lyScorePct(1), liScorePct(1))
        FileGet(1, lyScorePct(2), liScorePct(2))
        FileGet(1, lyScorePct(3), liScorePct(3))
        FileGet(1, lyScorePct(4), liScorePct(4))
        FileGet(1, lyScorePct(5), liScorePct(5))
        FileGet(1, lyScorePct(6), liScorePct(6))
        ' Subtracting 240 from each byte gives its digit, which is then weighted by its decimal
        ' place. Example: bytes 240, 241, 242, 243, 244, 245, 246 give 0123456, printed as
        ' "123,456".
        lsScore = FormatNumber((lyScorePct(0) - 240) * 1000000 + (lyScorePct(1) - 240) * 100000 + (lyScorePct(2) - 240) * 10000 + (lyScorePct(3) - 240) * 1000 + (lyScorePct(4) - 240) * 100 + (lyScorePct(5) - 240) * 10 + (lyScorePct(6) - 240), 0)
        Console.WriteLine(lsScore)
    End Sub

    ''' <summary>
    ''' Same digit-byte decoding as the seven-digit routine above, but only six bytes are read, at
    ''' positions 73–78.
    ''' </summary>
    Public Sub scrpn_l1()
        Dim lsScore As String
        Dim lyScorePct(5) As Byte
        Dim liScorePct(5) As Integer
        Console.WriteLine("HIGHEST SCORE")
        liScorePct(0) = 73
        liScorePct(1) = 74
        liScorePct(2) = 75
        liScorePct(3) = 76
        liScorePct(4) = 77
        liScorePct(5) = 78
        FileGet(1, lyScorePct(0), liScorePct(0))
        FileGet(1, lyScorePct(1), liScorePct(1))
        FileGet(1, lyScorePct(2), liScorePct(2))
        FileGet(1, lyScorePct(3), liScorePct(3))
        FileGet(1, lyScorePct(4), liScorePct(4))
        FileGet(1, lyScorePct(5), liScorePct(5))
        ' Example: bytes 241, 240, 240, 240, 240, 240 give 100000, printed as "100,000".
        lsScore = FormatNumber((lyScorePct(0) - 240) * 100000 + (lyScorePct(1) - 240) * 10000 + (lyScorePct(2) - 240) * 1000 + (lyScorePct(3) - 240) * 100 + (lyScorePct(4) - 240) * 10 + (lyScorePct(5) - 240), 0)
        Console.WriteLine(lsScore)

    End Sub

    ''' <summary>
    ''' Same six digit bytes at 73–78 as the routine above, but the decoded value is multiplied by
    ''' ten before it is printed.
    ''' </summary>
    Public Sub frpwr_b6()
        Dim lsScore As String
        Dim lyScorePct(5) As Byte
        Dim liScorePct(5) As Integer
        Console.WriteLine("HIGHEST SCORE")
        liScorePct(0) = 73
        liScorePct(1) = 74
        liScorePct(2) = 75
        liScorePct(3) = 76
        liScorePct(4) = 77
        liScorePct(5) = 78
        FileGet(1, lyScorePct(0), liScorePct(0))
        FileGet(1, lyScorePct(1), liScorePct(1))
        FileGet(1, lyScorePct(2), liScorePct(2))
        FileGet(1, lyScorePct(3), liScorePct(3))
        FileGet(1, lyScorePct(4), liScorePct(4))
        FileGet(1, lyScorePct(5), liScorePct(5))
        ' Because of the multiplication by ten, the printed score always ends in 0. Example:
        ' digits 1, 2, 0, 0, 0, 0 give 120000 × 10 = "1,200,000".
        lsScore = FormatNumber(((lyScorePct(0) - 240) * 100000 + (lyScorePct(1) - 240) * 10000 + (lyScorePct(2) - 240) * 1000 + (lyScorePct(3) - 240) * 100 + (lyScorePct(4) - 240) * 10 + (lyScorePct(5) - 240)) * 10, 0)
        Console.WriteLine(lsScore)

    End Sub

    ''' <summary>
    ''' Same six-digit, minus-240 decoding, but the digit bytes are at positions 43–48.
    ''' </summary>
    Public Sub phnix_l1()
        Dim lsScore As String
        Dim lyScorePct(5) As Byte
        Dim liScorePct(5) As Integer
        Console.WriteLine("HIGHEST SCORE")
        liScorePct(0) = 43
        liScorePct(1) = 44
        liScorePct(2) = 45
        liScorePct(3) = 46
        liScorePct(4) = 47
        liScorePct(5) = 48
        FileGet(1, lyScorePct(0), liScorePct(0))
        FileGet(1, lyScorePct(1), liScorePct(1))
        FileGet(1, lyScorePct(2), liScorePct(2))
        FileGet(1, lyScorePct(3), liScorePct(3))
        FileGet(1, lyScorePct(4), liScorePct(4))
        FileGet(1, lyScorePct(5), liScorePct(5))
        lsScore = FormatNumber((lyScorePct(0) - 240) * 100000 + (lyScorePct(1) - 240) * 10000 + (lyScorePct(2) - 240) * 1000 + (lyScorePct(3) - 240) * 100 + (lyScorePct(4) - 240) * 10 + (lyScorePct(5) - 240), 0)
        Console.WriteLine(lsScore)

    End Sub

    ''' <summary>
    ''' Prints five ranked entries and then one extra entry under its own heading. Each entry has a
    ''' three-character name and a five-byte packed score.
    ''' </summary>
    Public Sub barbwire()
        Dim lsScore As String
        Dim lyScore(2) As Byte
        Dim lyScorePct(4) As Byte
        Dim liScorePct(4) As Integer
        Dim lsName As String
        Dim liNamePos(2) As Integer
        Dim i As Integer
        Dim lsWhole As String
        lsName = ""
        ' Passes 0–4 are the ranked table and pass 5 is the extra entry. All passes share the read
        ' and print steps after the If blocks.
        For i = 0 To 5
            ' Put out the individual scores
            If i = 0 Then
                Console.WriteLine("HIGH SCORES")
                lsName = "1) "
                ' Ranked names start at 3341 and scores at 3366. Each later rank moves both by 5
                ' positions, even though a name uses only three of those bytes.
                liNamePos(0) = 3341
                liNamePos(1) = 3342
                liNamePos(2) = 3343
                liScorePct(0) = 3366
                liScorePct(1) = 3367
                liScorePct(2) = 3368
                liScorePct(3) = 3369
                liScorePct(4) = 3370
            End If
            If i = 1 Then
                lsName = "2) "
                liNamePos(0) = 3346
                liNamePos(1) = 3347
                liNamePos(2) = 3348
                liScorePct(0) = 3371
                liScorePct(1) = 3372
                liScorePct(2) = 3373
                liScorePct(3) = 3374
                liScorePct(4) = 3375
            End If
            If i = 2 Then
                lsName = "3) "
                liNamePos(0) = 3351
                liNamePos(1) = 3352
                liNamePos(2) = 3353
                liScorePct(0) = 3376
                liScorePct(1) = 3377
                liScorePct(2) = 3378
                liScorePct(3) = 3379
                liScorePct(4) = 3380
            End If
            If i = 3 Then
                lsName = "4) "
                liNamePos(0) = 3356
                liNamePos(1) = 3357
                liNamePos(2) = 3358
                liScorePct(0) = 3381
                liScorePct(1) = 3382
                liScorePct(2) = 3383
                liScorePct(3) = 3384
                liScorePct(4) = 3385
            End If
            If i = 4 Then
                lsName = "5) "
                liNamePos(0) = 3361
                liNamePos(1) = 3362
                liNamePos(2) = 3363
                liScorePct(0) = 3386
                liScorePct(1) = 3387
                liScorePct(2) = 3388
                liScorePct(3) = 3389
                liScorePct(4) = 3390
            End If
            ' A blank line and a second heading come before this entry. The empty name prefix
            ' means the row has no rank number.
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST BALL SCORE")
                lsName = ""
                liNamePos(0) = 1622
                liNamePos(1) = 1623
                liNamePos(2) = 1624
                liScorePct(0) = 3467
                liScorePct(1) = 3468
                liScorePct(2) = 3469
                liScorePct(3) = 3470
                liScorePct(4) = 3471
            End If
            FileGet(1, lyScore(0), liNamePos(0))
            FileGet(1, lyScore(1), liNamePos(1))
            FileGet(1, lyScore(2), liNamePos(2))

            FileGet(1, lyScorePct(0), liScorePct(0))
            FileGet(1, lyScorePct(1), liScorePct(1))
            FileGet(1, lyScorePct(2), liScorePct(2))
            FileGet(1, lyScorePct(3), liScorePct(3))
            FileGet(1, lyScorePct(4), liScorePct(4))

            lsScore = CStr(Chr(lyScore(0))) & CStr(Chr(lyScore(1))) & CStr(Chr(lyScore(2)))
            ' Hex turns each byte into its two hex digits, and multiplying that string converts it
            ' back as a decimal number. So 0x34 becomes 34, and each byte contributes two decimal
            ' digits. Example: bytes 00, 12, 34, 56, 78 give 12,345,678. The conversion only
            ' succeeds when every nibble is 0–9.
            lsWhole = FormatNumber(Hex(lyScorePct(0)) * 100000000 + Hex(lyScorePct(1)) * 1000000 + Hex(lyScorePct(2)) * 10000 + Hex(lyScorePct(3)) * 100 + Hex(lyScorePct(4)), 0)
            ' Pads to 13 characters, the same way the ten-entry table does, so the rows line up.
            Do While Len(lsWhole) <= 12
                lsWhole = " " & lsWhole
            Loop
            Console.WriteLine(lsName & lsScore & "   " & lsWhole)


        Next i

    End Sub

    ''' <summary>
    ''' Same five-rank layout and packed decoding as the routine above. The sixth pass prints a name
    ''' and a one-byte count instead of a score.
    ''' </summary>
    Public Sub waterwld()
        Dim lsScore As String
        Dim lyScore(2) As Byte
        Dim lyScorePct(4) As Byte
        Dim liScorePct(4) As Integer
        Dim lsName As String
        Dim liNamePos(2) As Integer
        Dim i As Integer
        Dim lsWhole As String
        lsName = ""
        For i = 0 To 5
            ' Put out the individual scores
            If i = 0 Then
                ' This heading is printed once, before rank 1.
                Console.WriteLine("MARINES")
                lsName = "1) "
                liNamePos(0) = 3341
                liNamePos(1) = 3342
                liNamePos(2) = 3343
                liScorePct(0) = 3366
                liScorePct(1) = 3367
                liScorePct(2) = 3368
                liScorePct(3) = 3369
                liScorePct(4) = 3370
            End If
            If i = 1 Then
                lsName = "2) "
                liNamePos(0) = 3346
                liNamePos(1) = 3347
                liNamePos(2) = 3348
                liScorePct(0) = 3371
                liScorePct(1) = 3372
                liScorePct(2) = 3373
                liScorePct(3) = 3374
                liScorePct(4) = 3375
            End If
            If i = 2 Then
                lsName = "3) "
                liNamePos(0) = 3351
                liNamePos(1) = 3352
                liNamePos(2) = 3353
                liScorePct(0) = 3376
                liScorePct(1) = 3377
                liScorePct(2) = 3378
                liScorePct(3) = 3379
                liScorePct(4) = 3380
            End If
            If i = 3 Then
                lsName = "4) "
                liNamePos(0) = 3356
                liNamePos(1) = 3357
                liNamePos(2) = 3358
                liScorePct(0) = 3381
                liScorePct(1) = 3382
                liScorePct(2) = 3383
                liScorePct(3) = 3384
                liScorePct(4) = 3385
            End If
            If i = 4 Then
                lsName = "5) "
                liNamePos(0) = 3361
                liNamePos(1) = 3362
                liNamePos(2) = 3363
                liScorePct(0) = 3386
                liScorePct(1) = 3387
                liScorePct(2) = 3388
                liScorePct(3) = 3389
                liScorePct(4) = 3390
            End If
            ' Only the first score position is changed here. Positions 1–4 keep the rank-5 values
            ' (3387–3390), so those bytes are read again, but this pass does not use them.
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("ICTHY FREAK")
                lsName = ""
                liNamePos(0) = 1617
                liNamePos(1) = 1618
                liNamePos(2) = 1619
                liScorePct(0) = 3461


            End If
            FileGet(1, lyScore(0), liNamePos(0))
            FileGet(1, lyScore(1), liNamePos(1))
            FileGet(1, lyScore(2), liNamePos(2))

            ' All five reads run on every pass, because the read block does not depend on the pass
            ' number.
            FileGet(1, lyScorePct(0), liScorePct(0))
            FileGet(1, lyScorePct(1), liScorePct(1))
            FileGet(1, lyScorePct(2), liScorePct(2))
            FileGet(1, lyScorePct(3), liScorePct(3))
            FileGet(1, lyScorePct(4), liScorePct(4))

            lsScore = CStr(Chr(lyScore(0))) & CStr(Chr(lyScore(1))) & CStr(Chr(lyScore(2)))
            If i = 5 Then
                ' The byte is joined to the text as a plain decimal number, not through Hex, so
                ' 0x12 prints as "18".
                Console.WriteLine("HIGH JACKPOTS TO DATE = " & lyScorePct(0))
                Console.WriteLine(lsScore)
            Else
                ' Packed decoding for the ranked rows, as in the routine above: each byte shows as
                ' two decimal digits through its Hex text.
                lsWhole = FormatNumber(Hex(lyScorePct(0)) * 100000000 + Hex(lyScorePct(1)) * 1000000 + Hex(lyScorePct(2)) * 10000 + Hex(lyScorePct(3)) * 100 + Hex(lyScorePct(4)), 0)
                Do While Len(lsWhole) <= 12
                    lsWhole = " " & lsWhole
                Loop
                Console.WriteLine(lsName & lsScore & "   " & lsWhole)
            End If
        Next i


    End Sub

    ''' <summary>
    ''' Prints one entry under a first heading, four more under a second heading, and then a name
    ''' with a four-digit packed value.
    ''' </summary>
    Public Sub shaqattq()
        Dim lsScore As String
        Dim lyScore(2) As Byte
        Dim lyScorePct(4) As Byte
        Dim liScorePct(4) As Integer
        Dim lsName As String
        Dim liNamePos(2) As Integer
        Dim i As Integer
        Dim lsWhole As String
        lsName = ""
        For i = 0 To 5
            ' Put out the individual scores
            If i = 0 Then
                ' Rank 1 is printed alone under this heading.
                Console.WriteLine("MVP")
                lsName = "1) "
                liNamePos(0) = 3341
                liNamePos(1) = 3342
                liNamePos(2) = 3343
                liScorePct(0) = 3366
                liScorePct(1) = 3367
                liScorePct(2) = 3368
                liScorePct(3) = 3369
                liScorePct(4) = 3370
            End If
            ' A blank line and the second heading are printed before rank 2, which splits the five
            ' ranks into a group of one and a group of four.
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("ALL STARS")
                lsName = "2) "
                liNamePos(0) = 3346
                liNamePos(1) = 3347
                liNamePos(2) = 3348
                liScorePct(0) = 3371
                liScorePct(1) = 3372
                liScorePct(2) = 3373
                liScorePct(3) = 3374
                liScorePct(4) = 3375
            End If
            If i = 2 Then
                lsName = "3) "
                liNamePos(0) = 3351
                liNamePos(1) = 3352
                liNamePos(2) = 3353
                liScorePct(0) = 3376
                liScorePct(1) = 3377
                liScorePct(2) = 3378
                liScorePct(3) = 3379
                liScorePct(4) = 3380
            End If
            If i = 3 Then
                lsName = "4) "
                liNamePos(0) = 3356
                liNamePos(1) = 3357
                liNamePos(2) = 3358
                liScorePct(0) = 3381
                liScorePct(1) = 3382
                liScorePct(2) = 3383
                liScorePct(3) = 3384
                liScorePct(4) = 3385
            End If
            If i = 4 Then
                lsName = "5) "
                liNamePos(0) = 3361
                liNamePos(1) = 3362
                liNamePos(2) = 3363
                liScorePct(0) = 3386
                liScorePct(1) = 3387
                liScorePct(2) = 3388
                liScorePct(3) = 3389
                liScorePct(4) = 3390
            End If
            ' This pass prints no heading of its own. The label is printed with the result below.
            If i = 5 Then
                Console.WriteLine()
                lsName = ""
                liNamePos(0) = 1617
                liNamePos(1) = 1618
                liNamePos(2) = 1619
                ' The value is two packed bytes at 3460–3461. Positions 2–4 still hold 3388–3390
                ' from the rank-5 pass and are read but not used.
                liScorePct(0) = 3460
                liScorePct(1) = 3461


            End If
            FileGet(1, lyScore(0), liNamePos(0))
            FileGet(1, lyScore(1), liNamePos(1))
            FileGet(1, lyScore(2), liNamePos(2))

            FileGet(1, lyScorePct(0), liScorePct(0))
            FileGet(1, lyScorePct(1), liScorePct(1))
            FileGet(1, lyScorePct(2), liScorePct(2))
            FileGet(1, lyScorePct(3), liScorePct(3))
            FileGet(1, lyScorePct(4), liScorePct(4))

            lsScore = CStr(Chr(lyScore(0))) & CStr(Chr(lyScore(1))) & CStr(Chr(lyScore(2)))
            If i = 5 Then
                Console.WriteLine("MOST BASKET POINTS BY")
                Console.WriteLine(lsScore)
                ' The first byte's Hex text is converted and multiplied by 100. Adding the second
                ' byte's Hex text turns it into a number too, so the sum is numeric. Example:
                ' bytes 0x01 and 0x23 give 100 + 23 = 123, printed with no grouping or padding.
                Console.WriteLine(Hex(lyScorePct(0)) * 100 + Hex(lyScorePct(1)))
            Else
                ' Ranked rows use the same five-byte packed decoding and 13-character padding as
                ' the other tables.
                lsWhole = FormatNumber(Hex(lyScorePct(0)) * 100000000 + Hex(lyScorePct(1)) * 1000000 + Hex(lyScorePct(2)) * 10000 + Hex(lyScorePct(3)) * 100 + Hex(lyScorePct(4)), 0)
                Do While Len(lsWhole) <= 12
                    lsWhole = " " & lsWhole
                Loop
                Console.WriteLine(lsName & lsScore & "   " & lsWhole)
            End If
        Next i


    End Sub

    ''' <summary>
    ''' Prints five ranked entries with the same layout and packed decoding, then a name and a
    ''' one-byte combo value.
    ''' </summary>
    Public Sub stargate()
        Dim lsScore As String
        Dim lyScore(2) As Byte
        Dim lyScorePct(4) As Byte
        Dim liScorePct(4) As Integer
        Dim lsName As String
        Dim liNamePos(2) As Integer
        Dim i As Integer
        Dim lsWhole As String
        lsName = ""
        For i = 0 To 5
            ' Put out the individual scores
            If i = 0 Then
                ' This heading is printed once, before rank 1.
                Console.WriteLine("EXPLORERS")
                lsName = "1) "
                liNamePos(0) = 3341
                liNamePos(1) = 3342
                liNamePos(2) = 3343
                liScorePct(0) = 3366
                liScorePct(1) = 3367
                liScorePct(2) = 3368
                liScorePct(3) = 3369
                liScorePct(4) = 3370
            End If
            If i = 1 Then
                lsName = "2) "
                liNamePos(0) = 3346
                liNamePos(1) = 3347
                liNamePos(2) = 3348
                liScorePct(0) = 3371
                liScorePct(1) = 3372
                liScorePct(2) = 3373
                liScorePct(3) = 3374
                liScorePct(4) = 3375
            End If
            If i = 2 Then
                lsName = "3) "
                liNamePos(0) = 3351
                liNamePos(1) = 3352
                liNamePos(2) = 3353
                liScorePct(0) = 3376
                liScorePct(1) = 3377
                liScorePct(2) = 3378
                liScorePct(3) = 3379
                liScorePct(4) = 3380
            End If
            If i = 3 Then
                lsName = "4) "
                liNamePos(0) = 3356
                liNamePos(1) = 3357
                liNamePos(2) = 3358
                liScorePct(0) = 3381
                liScorePct(1) = 3382
                liScorePct(2) = 3383
                liScorePct(3) = 3384
                liScorePct(4) = 3385
            End If
            If i = 4 Then
                lsName = "5) "
                liNamePos(0) = 3361
                liNamePos(1) = 3362
                liNamePos(2) = 3363
                liScorePct(0) = 3386
                liScorePct(1) = 3387
                liScorePct(2) = 3388
                liScorePct(3) = 3389
                liScorePct(4) = 3390
            End If
            ' A blank line separates the sixth entry from the ranked table.
            If i = 5 Then
                Console.WriteLine()
                lsName = ""
                liNamePos(0) = 1617
                liNamePos(1) = 1618
                liNamePos(2) = 1619
                ' Only one byte is used, at 3453. The other four positions still hold the rank-5
                ' values, so those bytes are read but ignored.
                liScorePct(0) = 3453


            End If
            FileGet(1, lyScore(0), liNamePos(0))
            FileGet(1, lyScore(1), liNamePos(1))
            FileGet(1, lyScore(2), liNamePos(2))

            FileGet(1, lyScorePct(0), liScorePct(0))
            FileGet(1, lyScorePct(1), liScorePct(1))
            FileGet(1, lyScorePct(2), liScorePct(2))
            FileGet(1, lyScorePct(3), liScorePct(3))
            FileGet(1, lyScorePct(4), liScorePct(4))

            lsScore = CStr(Chr(lyScore(0))) & CStr(Chr(lyScore(1))) & CStr(Chr(lyScore(2)))
            If i = 5 Then
                Console.WriteLine("HIGH COMBOS BY")
                Console.WriteLine(lsScore)
                ' The byte's Hex text is printed directly, so its two packed digits appear as they
                ' are. For example, 0x42 prints "42", and 0x05 prints "5" with no leading zero.
                Console.WriteLine(Hex(lyScorePct(0)))
            Else
                lsWhole = FormatNumber(Hex(lyScorePct(0)) * 100000000 + Hex(lyScorePct(1)) * 1000000 + Hex(lyScorePct(2)) * 10000 + Hex(lyScorePct(3)) * 100 + Hex(lyScorePct(4)), 0)
                Do While Len(lsWhole) <= 12
                    lsWhole = " " & lsWhole
                Loop
                Console.WriteLine(lsName & lsScore & "   " & lsWhole)
            End If
        Next i


    End Sub

End Module
