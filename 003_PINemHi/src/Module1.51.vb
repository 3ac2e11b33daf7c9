' Prints high-score tables to the console by reading single bytes at fixed positions from the file
' already open as file number 1, then decoding them into names and scores. Each public Sub stands
' alone and handles one fixed layout. It sets the byte positions for each table row, reads the
' name and score bytes with FileGet, converts them, and writes one formatted line per row.
' trucksp2 and grand_l4 read three-letter initials and scores stored as two decimal digits per
' byte. sman_261 and sman_260 read zero-terminated ten-byte names and four-byte binary scores
' stored lowest byte first. The caller must open file number 1 before calling any of them, and
' none of them opens or closes it.
Partial Module Module1

    ''' <summary>
    ''' Prints four ranked rows. For each rank it picks three name positions and four score
    ''' positions, reads one byte from each, turns the name bytes into characters and the score
    ''' bytes into a decimal number, then writes "n) NAME   score". Every branch overwrites all
    ''' seven positions, so nothing carries from one row to the next.
    ''' </summary>
    Public Sub trucksp2()
        ' Positions of the three name bytes for the current row; address2 holds the four score
        ' positions, most significant digit pair first.
        Dim address(2) As Integer
        Dim name(2) As Byte
        Dim outstr As String
        Dim address2(3) As Integer
        Dim score(3) As Byte
        Dim score2 As String

        outstr = ""

        ' Exactly one of the four If blocks matches on each pass, and the header is printed only
        ' before the first row. Name positions advance by 3 and score positions by 4 per rank, so
        ' rank 2 starts at 1033 and 1061.
        For i = 0 To 3
            If i = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                outstr = "1) "
                address(0) = 1030
                address(1) = 1031
                address(2) = 1032
                address2(0) = 1057
                address2(1) = 1058
                address2(2) = 1059
                address2(3) = 1060
            End If
            If i = 1 Then
                outstr = "2) "
                address(0) = 1033
                address(1) = 1034
                address(2) = 1035
                address2(0) = 1061
                address2(1) = 1062
                address2(2) = 1063
                address2(3) = 1064
            End If
            If i = 2 Then
                outstr = "3) "
                address(0) = 1036
                address(1) = 1037
                address(2) = 1038
                address2(0) = 1065
                address2(1) = 1066
                address2(2) = 1067
                address2(3) = 1068
            End If
            If i = 3 Then
                outstr = "4) "
                address(0) = 1039
                address(1) = 1040
                address(2) = 1041
                address2(0) = 1069
                address2(1) = 1070
                address2(2) = 1071
                address2(3) = 1072
            End If
            ' FileGet with a Byte variable reads one byte from file number 1 at the given
            ' position, so the file must already be open for reading.
            FileGet(1, name(0), address(0))
            FileGet(1, name(1), address(1))
            FileGet(1, name(2), address(2))
            FileGet(1, score(0), address2(0))
            FileGet(1, score(1), address2(1))
            FileGet(1, score(2), address2(2))
            FileGet(1, score(3), address2(3))

            ' Stored name bytes are offsets from the character '0': 0 becomes '0' (48) and 17
            ' becomes 'A' (65). The value 79 is the only exception and is shown as a space. A
            ' stored value above 207 would push the sum past 255, which a Byte cannot hold.
            For j = 0 To 2
                If name(j) = 79 Then
                    name(j) = 32
                Else
                    name(j) = name(j) + 48
                End If
            Next

            ' Each score byte holds two decimal digits, one per nibble. Hex gives those digits as
            ' text, and the string-times-number expression turns them back into a number, so the
            ' byte 0x34 counts as 34, not 52. Bytes 00 12 34 50 give 0*1000000 + 12*10000 + 34*100
            ' + 50 = 123450, formatted with no decimals. A nibble of A to F would produce letters
            ' that cannot be converted to a number.
            score2 = FormatNumber(Hex(score(0)) * 1000000 + Hex(score(1)) * 10000 + Hex(score(2)) * 100 + Hex(score(3)), 0)
            ' name2 is always exactly three characters, including any spaces produced by the 79
            ' case.
            Dim name2 As String = Chr(name(0)) + Chr(name(1)) + Chr(name(2))
            ' Left-pads with spaces to 10 characters so scores line up on the right. Any group
            ' separators that FormatNumber inserts count toward that width, and a longer value is
            ' left as it is.
            Do Until Len(score2) > 9
                score2 = " " & score2
            Loop
            Console.WriteLine(outstr & name2 & "   " & score2)

        Next
    End Sub


    ''' <summary>
    ''' Prints the same four-row table as trucksp2, but for a layout where the score block (1832 to
    ''' 1847) comes before the name block (1848 to 1859). Names here are stored as characters with
    ''' the top bit set, not as offsets from '0'.
    ''' </summary>
    Public Sub grand_l4()
        Dim address(2) As Integer
        Dim name(2) As Byte
        Dim outstr As String
        Dim address2(3) As Integer
        Dim score(3) As Byte
        Dim score2 As String

        outstr = ""

        For i = 0 To 3
            If i = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                outstr = "1) "
                address(0) = 1848
                address(1) = 1849
                address(2) = 1850
                address2(0) = 1832
                address2(1) = 1833
                address2(2) = 1834
                address2(3) = 1835
            End If
            If i = 1 Then
                outstr = "2) "
                address(0) = 1851
                address(1) = 1852
                address(2) = 1853
                address2(0) = 1836
                address2(1) = 1837
                address2(2) = 1838
                address2(3) = 1839
            End If
            If i = 2 Then
                outstr = "3) "
                address(0) = 1854
                address(1) = 1855
                address(2) = 1856
                address2(0) = 1840
                address2(1) = 1841
                address2(2) = 1842
                address2(3) = 1843
            End If
            If i = 3 Then
                outstr = "4) "
                address(0) = 1857
                address(1) = 1858
                address(2) = 1859
                address2(0) = 1844
                address2(1) = 1845
                address2(2) = 1846
                address2(3) = 1847
            End If
            ' The read order into the arrays matches trucksp2, even though the score bytes lie
            ' earlier in the file than the name bytes.
            FileGet(1, name(0), address(0))
            FileGet(1, name(1), address(1))
            FileGet(1, name(2), address(2))
            FileGet(1, score(0), address2(0))
            FileGet(1, score(1), address2(1))
            FileGet(1, score(2), address2(2))
            FileGet(1, score(3), address2(3))

            ' Clears the top bit of name bytes, so 193 (0xC1) becomes 65, 'A'. Bytes of 96 and
            ' below are used unchanged. This relies on every byte above 96 having its top bit set,
            ' because 97 to 127 would go below zero and not fit in a Byte.
            For j = 0 To 2
                If name(j) > 96 Then name(j) = name(j) - 128
            Next

            ' Uses the same two-digits-per-byte decoding and 10-character padding as trucksp2.
            score2 = FormatNumber(Hex(score(0)) * 1000000 + Hex(score(1)) * 10000 + Hex(score(2)) * 100 + Hex(score(3)), 0)
            Dim name2 As String = Chr(name(0)) + Chr(name(1)) + Chr(name(2))
            Do Until Len(score2) > 9
                score2 = " " & score2
            Loop
            Console.WriteLine(outstr & name2 & "   " & score2)

        Next
    End Sub


    ''' <summary>
    ''' Prints twelve entries: a grand champion, four ranked high scores, then seven named
    ''' champions. Names are up to ten bytes ending at the first zero byte, and scores are unsigned
    ''' binary values rather than digit pairs. Entries 0 to 4 get a padded score column, entries 5
    ''' to 7 print one count byte, and entries 8 to 11 print an unpadded full score.
    ''' </summary>
    Public Sub sman_261()
        Dim address(9) As Integer
        Dim name(9) As Byte
        Dim outstr As String
        Dim address2(3) As Integer
        Dim score(3) As Byte
        Dim score2 As String

        outstr = ""

        ' i selects the entry: 0 is the grand champion, 1 to 4 are ranked rows, and 5 to 11 are
        ' one champion each. Headings are printed inside the branches, so each one appears just
        ' before its row, after a blank line. Entries here are 36 bytes apart.
        For i = 0 To 11
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                outstr = ""
                address(0) = 11093
                address(1) = 11094
                address(2) = 11095
                address(3) = 11096
                address(4) = 11097
                address(5) = 11098
                address(6) = 11099
                address(7) = 11100
                address(8) = 11101
                address(9) = 11102
                ' Score positions run downward, and the highest position supplies score(0), the
                ' most significant byte. The file therefore stores the value lowest byte first.
                address2(0) = 11120
                address2(1) = 11119
                address2(2) = 11118
                address2(3) = 11117
            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                outstr = "1) "
                address(0) = 11129
                address(1) = 11130
                address(2) = 11131
                address(3) = 11132
                address(4) = 11133
                address(5) = 11134
                address(6) = 11135
                address(7) = 11136
                address(8) = 11137
                address(9) = 11138
                address2(0) = 11156
                address2(1) = 11155
                address2(2) = 11154
                address2(3) = 11153
            End If
            If i = 2 Then
                outstr = "2) "
                address(0) = 11165
                address(1) = 11166
                address(2) = 11167
                address(3) = 11168
                address(4) = 11169
                address(5) = 11170
                address(6) = 11171
                address(7) = 11172
                address(8) = 11173
                address(9) = 11174
                address2(0) = 11192
                address2(1) = 11191
                address2(2) = 11190
                address2(3) = 11189
            End If
            If i = 3 Then
                outstr = "3) "
                address(0) = 11201
                address(1) = 11202
                address(2) = 11203
                address(3) = 11204
                address(4) = 11205
                address(5) = 11206
                address(6) = 11207
                address(7) = 11208
                address(8) = 11209
                address(9) = 11210
                address2(0) = 11228
                address2(1) = 11227
                address2(2) = 11226
                address2(3) = 11225
            End If
            If i = 4 Then
                outstr = "4) "
                address(0) = 11237
                address(1) = 11238
                address(2) = 11239
                address(3) = 11240
                address(4) = 11241
                address(5) = 11242
                address(6) = 11243
                address(7) = 11244
                address(8) = 11245
                address(9) = 11246
                address2(0) = 11264
                address2(1) = 11263
                address2(2) = 11262
                address2(3) = 11261
            End If
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                outstr = ""
                address(0) = 11273
                address(1) = 11274
                address(2) = 11275
                address(3) = 11276
                address(4) = 11277
                address(5) = 11278
                address(6) = 11279
                address(7) = 11280
                address(8) = 11281
                address(9) = 11282
                ' Entries 5 to 7 set only address2(0) because only score(0) is printed for them.
                ' address2(1) to address2(3) keep the previous entry's positions, and the three
                ' extra bytes read from there are ignored.
                address2(0) = 11297
            End If
            If i = 6 Then
                Console.WriteLine()
                Console.WriteLine("BEST COMBO CHAMPION")
                outstr = ""
                address(0) = 11309
                address(1) = 11310
                address(2) = 11311
                address(3) = 11312
                address(4) = 11313
                address(5) = 11314
                address(6) = 11315
                address(7) = 11316
                address(8) = 11317
                address(9) = 11318
                address2(0) = 11335
            End If
            If i = 7 Then
                Console.WriteLine()
                Console.WriteLine("SPIDER CHAMPION")
                outstr = ""
                address(0) = 11345
                address(1) = 11346
                address(2) = 11347
                address(3) = 11348
                address(4) = 11349
                address(5) = 11350
                address(6) = 11351
                address(7) = 11352
                address(8) = 11353
                address(9) = 11354
                address2(0) = 11369
            End If
            If i = 8 Then
                Console.WriteLine()
                Console.WriteLine("SPIDER SENSE CHAMPION")
                outstr = ""
                address(0) = 11381
                address(1) = 11382
                address(2) = 11383
                address(3) = 11384
                address(4) = 11385
                address(5) = 11386
                address(6) = 11387
                address(7) = 11388
                address(8) = 11389
                address(9) = 11390
                ' Entry 8 sets all four score positions again, so the positions left over from
                ' entries 5 to 7 are never used for a full score.
                address2(0) = 11408
                address2(1) = 11407
                address2(2) = 11406
                address2(3) = 11405
            End If
            If i = 9 Then
                Console.WriteLine()
                Console.WriteLine("BATTLE ROYALE CHAMPION")
                outstr = ""
                address(0) = 11417
                address(1) = 11418
                address(2) = 11419
                address(3) = 11420
                address(4) = 11421
                address(5) = 11422
                address(6) = 11423
                address(7) = 11424
                address(8) = 11425
                address(9) = 11426
                address2(0) = 11444
                address2(1) = 11443
                address2(2) = 11442
                address2(3) = 11441
            End If
            If i = 10 Then
                Console.WriteLine()
                Console.WriteLine("SUPER HERO CHAMPION")
                outstr = ""
                address(0) = 11453
                address(1) = 11454
                address(2) = 11455
                address(3) = 11456
                address(4) = 11457
                address(5) = 11458
                address(6) = 11459
                address(7) = 11460
                address(8) = 11461
                address(9) = 11462
                address2(0) = 11480
                address2(1) = 11479
                address2(2) = 11478
                address2(3) = 11477
            End If
            If i = 11 Then
                Console.WriteLine()
                Console.WriteLine("BEST BONUS CHAMPION")
                outstr = ""
                address(0) = 11489
                address(1) = 11490
                address(2) = 11491
                address(3) = 11492
                address(4) = 11493
                address(5) = 11494
                address(6) = 11495
                address(7) = 11496
                address(8) = 11497
                address(9) = 11498
                address2(0) = 11516
                address2(1) = 11515
                address2(2) = 11514
                address2(3) = 11513
            End If

            ' All ten name bytes and all four score bytes are read on every pass, even for entries
            ' that print only score(0).
            FileGet(1, name(0), address(0))
            FileGet(1, name(1), address(1))
            FileGet(1, name(2), address(2))
            FileGet(1, name(3), address(3))
            FileGet(1, name(4), address(4))
            FileGet(1, name(5), address(5))
            FileGet(1, name(6), address(6))
            FileGet(1, name(7), address(7))
            FileGet(1, name(8), address(8))
            FileGet(1, name(9), address(9))
            FileGet(1, score(0), address2(0))
            FileGet(1, score(1), address2(1))
            FileGet(1, score(2), address2(2))
            FileGet(1, score(3), address2(3))

            ' Names are zero-terminated. Once a zero byte is seen, valid stays 1 and every later
            ' byte is cleared, which drops any leftover characters after the terminator. valid is
            ' declared again with 0 on each outer pass, so one row's terminator does not affect
            ' the next.
            Dim valid As Integer = 0
            For j = 0 To 9
                If name(j) = 0 Then valid = 1
                If valid = 1 Then name(j) = 0
            Next
            Dim name2 As String = Chr(name(0)) + Chr(name(1)) + Chr(name(2)) + _
                                  Chr(name(3)) + Chr(name(4)) + Chr(name(5)) + _
                                  Chr(name(6)) + Chr(name(7)) + Chr(name(8)) + _
                                  Chr(name(9))
            ' Removing Chr(0) keeps only the characters before the first zero. For example, bytes
            ' 'B','O','B',0,... give "BOB". A name with no zero byte keeps all ten characters, and
            ' a leading zero gives an empty name.
            name2 = Replace(name2, Chr(0), "")
            ' Entries 5 to 7 print score(0) alone as a plain count; for example, a byte of 12
            ' under COMBO CHAMPION prints "NAME   12 COMBOS".
            If i = 5 Then Console.WriteLine(name2 & "   " & score(0) & " COMBOS")
            If i = 6 Then Console.WriteLine(name2 & "   " & score(0) & "-WAY")
            If i = 7 Then Console.WriteLine(name2 & "   " & score(0) & " SPIDERS")
            If i = 8 Or i = 9 Or i = 10 Or i = 11 Then
                ' Builds the score as b0*2^24 + b1*65536 + b2*256 + b3. The literal 16777216000 is
                ' a Long, so the top-byte product is done in 64-bit arithmetic rather than
                ' Integer. Dividing by 1000 leaves the 2^24 weight as a Double. Entries 8 to 11
                ' print this value without padding or a rank prefix.
                score2 = FormatNumber(score(0) * 16777216000 / 1000 + score(1) * 65536 + score(2) * 256 + score(3), 0)
                Console.WriteLine(name2 & "   " & score2)
            End If
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Then
                ' Worked example: if the bytes read from the four descending positions are 0x00,
                ' 0x0F, 0x42, 0x40, the value is 0 + 15*65536 + 66*256 + 64 = 1000000, formatted
                ' with no decimals.
                score2 = FormatNumber(score(0) * 16777216000 / 1000 + score(1) * 65536 + score(2) * 256 + score(3), 0)
                ' Pads to 19 characters so the ranked scores right-align. The grand champion row
                ' uses this same width with an empty rank prefix.
                Do Until Len(score2) > 18
                    score2 = " " & score2
                Loop
                Console.WriteLine(outstr & name2 & "   " & score2)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Uses the same twelve-entry layout and decoding as sman_261, but entries are 32 bytes apart
    ''' instead of 36. Each entry therefore starts 12 to 56 bytes lower than its counterpart there.
    ''' The ranked rows use a narrower score column.
    ''' </summary>
    Public Sub sman_260()
        Dim address(9) As Integer
        Dim name(9) As Byte
        Dim outstr As String
        Dim address2(3) As Integer
        Dim score(3) As Byte
        Dim score2 As String

        outstr = ""

        ' Entry order and heading text match sman_261, so the two outputs differ only in the
        ' values read and the width of the score column.
        For i = 0 To 11
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                outstr = ""
                address(0) = 11081
                address(1) = 11082
                address(2) = 11083
                address(3) = 11084
                address(4) = 11085
                address(5) = 11086
                address(6) = 11087
                address(7) = 11088
                address(8) = 11089
                address(9) = 11090
                address2(0) = 11108
                address2(1) = 11107
                address2(2) = 11106
                address2(3) = 11105
            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                outstr = "1) "
                address(0) = 11113
                address(1) = 11114
                address(2) = 11115
                address(3) = 11116
                address(4) = 11117
                address(5) = 11118
                address(6) = 11119
                address(7) = 11120
                address(8) = 11121
                address(9) = 11122
                address2(0) = 11140
                address2(1) = 11139
                address2(2) = 11138
                address2(3) = 11137
            End If
            If i = 2 Then
                outstr = "2) "
                address(0) = 11145
                address(1) = 11146
                address(2) = 11147
                address(3) = 11148
                address(4) = 11149
                address(5) = 11150
                address(6) = 11151
                address(7) = 11152
                address(8) = 11153
                address(9) = 11154
                address2(0) = 11172
                address2(1) = 11171
                address2(2) = 11170
                address2(3) = 11169
            End If
            If i = 3 Then
                outstr = "3) "
                address(0) = 11177
                address(1) = 11178
                address(2) = 11179
                address(3) = 11180
                address(4) = 11181
                address(5) = 11182
                address(6) = 11183
                address(7) = 11184
                address(8) = 11185
                address(9) = 11186
                address2(0) = 11204
                address2(1) = 11203
                address2(2) = 11202
                address2(3) = 11201
            End If
            If i = 4 Then
                outstr = "4) "
                address(0) = 11209
                address(1) = 11210
                address(2) = 11211
                address(3) = 11212
                address(4) = 11213
                address(5) = 11214
                address(6) = 11215
                address(7) = 11216
                address(8) = 11217
                address(9) = 11218
                address2(0) = 11236
                address2(1) = 11235
                address2(2) = 11234
                address2(3) = 11233
            End If
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                outstr = ""
                address(0) = 11241
                address(1) = 11242
                address(2) = 11243
                address(3) = 11244
                address(4) = 11245
                address(5) = 11246
                address(6) = 11247
                address(7) = 11248
                address(8) = 11249
                address(9) = 11250
                ' As in sman_261, entries 5 to 7 set only the position of score(0). The other
                ' three reads reuse the previous entry's positions, and their bytes are not
                ' printed.
                address2(0) = 11265
            End If
            If i = 6 Then
                Console.WriteLine()
                Console.WriteLine("BEST COMBO CHAMPION")
                outstr = ""
                address(0) = 11273
                address(1) = 11274
                address(2) = 11275
                address(3) = 11276
                address(4) = 11277
                address(5) = 11278
                address(6) = 11279
                address(7) = 11280
                address(8) = 11281
                address(9) = 11282
                address2(0) = 11299
            End If
            If i = 7 Then
                Console.WriteLine()
                Console.WriteLine("SPIDER CHAMPION")
                outstr = ""
                address(0) = 11305
                address(1) = 11306
                address(2) = 11307
                address(3) = 11308
                address(4) = 11309
                address(5) = 11310
                address(6) = 11311
                address(7) = 11312
                address(8) = 11313
                address(9) = 11314
                address2(0) = 11329
            End If
            If i = 8 Then
                Console.WriteLine()
                Console.WriteLine("SPIDER SENSE CHAMPION")
                outstr = ""
                address(0) = 11337
                address(1) = 11338
                address(2) = 11339
                address(3) = 11340
                address(4) = 11341
                address(5) = 11342
                address(6) = 11343
                address(7) = 11344
                address(8) = 11345
                address(9) = 11346
                address2(0) = 11364
                address2(1) = 11363
                address2(2) = 11362
                address2(3) = 11361
            End If
            If i = 9 Then
                Console.WriteLine()
                Console.WriteLine("BATTLE ROYALE CHAMPION")
                outstr = ""
                address(0) = 11369
                address(1) = 11370
                address(2) = 11371
                address(3) = 11372
                address(4) = 11373
                address(5) = 11374
                address(6) = 11375
                address(7) = 11376
                address(8) = 11377
                address(9) = 11378
                address2(0) = 11396
                address2(1) = 11395
                address2(2) = 11394
                address2(3) = 11393
            End If
            If i = 10 Then
                Console.WriteLine()
                Console.WriteLine("SUPER HERO CHAMPION")
                outstr = ""
                address(0) = 11401
                address(1) = 11402
                address(2) = 11403
                address(3) = 11404
                address(4) = 11405
                address(5) = 11406
                address(6) = 11407
                address(7) = 11408
                address(8) = 11409
                address(9) = 11410
                address2(0) = 11428
                address2(1) = 11427
                address2(2) = 11426
                address2(3) = 11425
            End If
            If i = 11 Then
                Console.WriteLine()
                Console.WriteLine("BEST BONUS CHAMPION")
                outstr = ""
                address(0) = 11433
                address(1) = 11434
                address(2) = 11435
                address(3) = 11436
                address(4) = 11437
                address(5) = 11438
                address(6) = 11439
                address(7) = 11440
                address(8) = 11441
                address(9) = 11442
                address2(0) = 11460
                address2(1) = 11459
                address2(2) = 11458
                address2(3) = 11457
            End If

            FileGet(1, name(0), address(0))
            FileGet(1, name(1), address(1))
            FileGet(1, name(2), address(2))
            FileGet(1, name(3), address(3))
            FileGet(1, name(4), address(4))
            FileGet(1, name(5), address(5))
            FileGet(1, name(6), address(6))
            FileGet(1, name(7), address(7))
            FileGet(1, name(8), address(8))
            FileGet(1, name(9), address(9))
            FileGet(1, score(0), address2(0))
            FileGet(1, score(1), address2(1))
            FileGet(1, score(2), address2(2))
            FileGet(1, score(3), address2(3))

            ' Uses the same zero-terminator handling as sman_261; valid starts again at 0 for
            ' every entry.
            Dim valid As Integer = 0
            For j = 0 To 9
                If name(j) = 0 Then valid = 1
                If valid = 1 Then name(j) = 0
            Next
            Dim name2 As String = Chr(name(0)) + Chr(name(1)) + Chr(name(2)) + _
                                  Chr(name(3)) + Chr(name(4)) + Chr(name(5)) + _
                                  Chr(name(6)) + Chr(name(7)) + Chr(name(8)) + _
                                  Chr(name(9))
            name2 = Replace(name2, Chr(0), "")
            If i = 5 Then Console.WriteLine(name2 & "   " & score(0) & " COMBOS")
            If i = 6 Then Console.WriteLine(name2 & "   " & score(0) & "-WAY")
            If i = 7 Then Console.WriteLine(name2 & "   " & score(0) & " SPIDERS")
            If i = 8 Or i = 9 Or i = 10 Or i = 11 Then
                ' Uses the same byte weighting as sman_261: score(0), read from the highest of the
                ' four positions, is the most significant byte.
                score2 = FormatNumber(score(0) * 16777216000 / 1000 + score(1) * 65536 + score(2) * 256 + score(3), 0)
                Console.WriteLine(name2 & "   " & score2)
            End If
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Then
                score2 = FormatNumber(score(0) * 16777216000 / 1000 + score(1) * 65536 + score(2) * 256 + score(3), 0)
                ' Pads to 15 characters, four fewer than sman_261. This applies only to the grand
                ' champion and the four ranked rows.
                Do Until Len(score2) > 14
                    score2 = " " & score2
                Loop
                Console.WriteLine(outstr & name2 & "   " & score2)
            End If
        Next
    End Sub

End Module
