' Prints several high-score listings to the console by reading single bytes from fixed positions
' of the file open as number 1. None of these routines opens or closes that file, so the caller
' must have it open first. Each routine walks a fixed list of entries, and for each entry it loads
' a table of byte positions, turns three bytes into a three-character name with Chr, and reads
' that entry's score bytes. The routines differ in their position tables, headings and score
' decoding: packed decimal digits, a big-endian 32-bit count times ten, or one plain byte. Three
' of them read the buyins option from pinemhi.ini to decide whether the buy-in entries are
' printed.
Partial Module Module1

    ''' <summary>
    ''' Prints 20 billionaire-club slots, then the grand champion, then four ranked high scores, as
    ''' 25 passes of one loop. Each entry is 3 name bytes followed at once by 5 score bytes, so
    ''' every position table holds 8 consecutive offsets.
    ''' </summary>
    Public Sub bop_l6()

        ' Rank prefix printed before the name; it stays empty for club slots and the grand
        ' champion.
        Dim record As String
        Dim temp_byte(2) As Byte
        Dim top_name As String
        Dim buffer As String
        ' Positions of the three name bytes for the current entry; d_pos2 holds the five
        ' score-byte positions.
        Dim data_pos() As Integer

        Dim temp_byte2(4) As Byte
        Dim d_pos2() As Integer

        ReDim data_pos(2)
        ReDim d_pos2(4)
        record = ""
        ' The If blocks only pick positions, headings and the prefix; the reads and printing after
        ' them run on every pass. Club slot k (0 to 19) starts at 7880 + 8k, so slot 3 has its
        ' name at 7904-7906 and its score at 7907-7911.
        For num% = 0 To 24
            If num = 0 Then
                ' Heading printed once, just before the first club slot.
                Console.WriteLine("BILLIONAIRE CLUB MEMBERS")
                record = ""

                data_pos(0) = 7880
                data_pos(1) = 7881
                data_pos(2) = 7882
                d_pos2(0) = 7883
                d_pos2(1) = 7884
                d_pos2(2) = 7885
                d_pos2(3) = 7886
                d_pos2(4) = 7887
            End If
            If num = 1 Then
                record = ""

                data_pos(0) = 7888
                data_pos(1) = 7889
                data_pos(2) = 7890
                d_pos2(0) = 7891
                d_pos2(1) = 7892
                d_pos2(2) = 7893
                d_pos2(3) = 7894
                d_pos2(4) = 7895
            End If
            If num = 2 Then
                record = ""

                data_pos(0) = 7896
                data_pos(1) = 7897
                data_pos(2) = 7898
                d_pos2(0) = 7899
                d_pos2(1) = 7900
                d_pos2(2) = 7901
                d_pos2(3) = 7902
                d_pos2(4) = 7903
            End If
            If num = 3 Then
                record = ""

                data_pos(0) = 7904
                data_pos(1) = 7905
                data_pos(2) = 7906
                d_pos2(0) = 7907
                d_pos2(1) = 7908
                d_pos2(2) = 7909
                d_pos2(3) = 7910
                d_pos2(4) = 7911
            End If
            If num = 4 Then
                record = ""

                data_pos(0) = 7912
                data_pos(1) = 7913
                data_pos(2) = 7914
                d_pos2(0) = 7915
                d_pos2(1) = 7916
                d_pos2(2) = 7917
                d_pos2(3) = 7918
                d_pos2(4) = 7919
            End If
            If num = 5 Then
                record = ""

                data_pos(0) = 7920
                data_pos(1) = 7921
                data_pos(2) = 7922
                d_pos2(0) = 7923
                d_pos2(1) = 7924
                d_pos2(2) = 7925
                d_pos2(3) = 7926
                d_pos2(4) = 7927
            End If
            If num = 6 Then
                record = ""

                data_pos(0) = 7928
                data_pos(1) = 7929
                data_pos(2) = 7930
                d_pos2(0) = 7931
                d_pos2(1) = 7932
                d_pos2(2) = 7933
                d_pos2(3) = 7934
                d_pos2(4) = 7935
            End If
            If num = 7 Then
                record = ""

                data_pos(0) = 7936
                data_pos(1) = 7937
                data_pos(2) = 7938
                d_pos2(0) = 7939
                d_pos2(1) = 7940
                d_pos2(2) = 7941
                d_pos2(3) = 7942
                d_pos2(4) = 7943
            End If
            If num = 8 Then
                record = ""

                data_pos(0) = 7944
                data_pos(1) = 7945
                data_pos(2) = 7946
                d_pos2(0) = 7947
                d_pos2(1) = 7948
                d_pos2(2) = 7949
                d_pos2(3) = 7950
                d_pos2(4) = 7951
            End If
            If num = 9 Then
                record = ""

                data_pos(0) = 7952
                data_pos(1) = 7953
                data_pos(2) = 7954
                d_pos2(0) = 7955
                d_pos2(1) = 7956
                d_pos2(2) = 7957
                d_pos2(3) = 7958
                d_pos2(4) = 7959
            End If
            If num = 10 Then
                record = ""

                data_pos(0) = 7960
                data_pos(1) = 7961
                data_pos(2) = 7962
                d_pos2(0) = 7963
                d_pos2(1) = 7964
                d_pos2(2) = 7965
                d_pos2(3) = 7966
                d_pos2(4) = 7967
            End If
            If num = 11 Then
                record = ""

                data_pos(0) = 7968
                data_pos(1) = 7969
                data_pos(2) = 7970
                d_pos2(0) = 7971
                d_pos2(1) = 7972
                d_pos2(2) = 7973
                d_pos2(3) = 7974
                d_pos2(4) = 7975
            End If
            If num = 12 Then
                record = ""

                data_pos(0) = 7976
                data_pos(1) = 7977
                data_pos(2) = 7978
                d_pos2(0) = 7979
                d_pos2(1) = 7980
                d_pos2(2) = 7981
                d_pos2(3) = 7982
                d_pos2(4) = 7983
            End If
            If num = 13 Then
                record = ""

                data_pos(0) = 7984
                data_pos(1) = 7985
                data_pos(2) = 7986
                d_pos2(0) = 7987
                d_pos2(1) = 7988
                d_pos2(2) = 7989
                d_pos2(3) = 7990
                d_pos2(4) = 7991
            End If
            If num = 14 Then
                record = ""

                data_pos(0) = 7992
                data_pos(1) = 7993
                data_pos(2) = 7994
                d_pos2(0) = 7995
                d_pos2(1) = 7996
                d_pos2(2) = 7997
                d_pos2(3) = 7998
                d_pos2(4) = 7999
            End If
            If num = 15 Then
                record = ""

                data_pos(0) = 8000
                data_pos(1) = 8001
                data_pos(2) = 8002
                d_pos2(0) = 8003
                d_pos2(1) = 8004
                d_pos2(2) = 8005
                d_pos2(3) = 8006
                d_pos2(4) = 8007
            End If
            If num = 16 Then
                record = ""

                data_pos(0) = 8008
                data_pos(1) = 8009
                data_pos(2) = 8010
                d_pos2(0) = 8011
                d_pos2(1) = 8012
                d_pos2(2) = 8013
                d_pos2(3) = 8014
                d_pos2(4) = 8015
            End If
            If num = 17 Then
                record = ""

                data_pos(0) = 8016
                data_pos(1) = 8017
                data_pos(2) = 8018
                d_pos2(0) = 8019
                d_pos2(1) = 8020
                d_pos2(2) = 8021
                d_pos2(3) = 8022
                d_pos2(4) = 8023
            End If
            If num = 18 Then
                record = ""

                data_pos(0) = 8024
                data_pos(1) = 8025
                data_pos(2) = 8026
                d_pos2(0) = 8027
                d_pos2(1) = 8028
                d_pos2(2) = 8029
                d_pos2(3) = 8030
                d_pos2(4) = 8031
            End If
            If num = 19 Then
                record = ""

                data_pos(0) = 8032
                data_pos(1) = 8033
                data_pos(2) = 8034
                d_pos2(0) = 8035
                d_pos2(1) = 8036
                d_pos2(2) = 8037
                d_pos2(3) = 8038
                d_pos2(4) = 8039
            End If
            ' Champion and ranked scores sit in a lower block, 7245 to 7286, and get their own
            ' headings.
            If num = 20 Then
                Console.WriteLine()
                Console.WriteLine("GRAND CHAMPION")
                record = ""

                data_pos(0) = 7279
                data_pos(1) = 7280
                data_pos(2) = 7281
                d_pos2(0) = 7282
                d_pos2(1) = 7283
                d_pos2(2) = 7284
                d_pos2(3) = 7285
                d_pos2(4) = 7286
            End If
            If num = 21 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                ' Prefixes 1) to 4) number the ranked rows only.
                record = "1) "

                data_pos(0) = 7245
                data_pos(1) = 7246
                data_pos(2) = 7247
                d_pos2(0) = 7248
                d_pos2(1) = 7249
                d_pos2(2) = 7250
                d_pos2(3) = 7251
                d_pos2(4) = 7252
            End If
            If num = 22 Then
                record = "2) "

                data_pos(0) = 7253
                data_pos(1) = 7254
                data_pos(2) = 7255
                d_pos2(0) = 7256
                d_pos2(1) = 7257
                d_pos2(2) = 7258
                d_pos2(3) = 7259
                d_pos2(4) = 7260
            End If
            If num = 23 Then
                record = "3) "

                data_pos(0) = 7261
                data_pos(1) = 7262
                data_pos(2) = 7263
                d_pos2(0) = 7264
                d_pos2(1) = 7265
                d_pos2(2) = 7266
                d_pos2(3) = 7267
                d_pos2(4) = 7268
            End If
            If num = 24 Then
                record = "4) "

                data_pos(0) = 7269
                data_pos(1) = 7270
                data_pos(2) = 7271
                d_pos2(0) = 7272
                d_pos2(1) = 7273
                d_pos2(2) = 7274
                d_pos2(3) = 7275
                d_pos2(4) = 7276
            End If
            ' Each FileGet into a Byte reads one byte at the given position of file 1, overwriting
            ' the value from the previous pass.
            FileGet(1, temp_byte(0), data_pos(0))
            FileGet(1, temp_byte(1), data_pos(1))
            FileGet(1, temp_byte(2), data_pos(2))

            FileGet(1, temp_byte2(0), d_pos2(0))
            FileGet(1, temp_byte2(1), d_pos2(1))
            FileGet(1, temp_byte2(2), d_pos2(2))
            FileGet(1, temp_byte2(3), d_pos2(3))
            FileGet(1, temp_byte2(4), d_pos2(4))

            ' Champion and ranked rows (20-24) are always printed; club rows take the Else branch,
            ' where an entry can be skipped.
            If num = 20 Or num = 21 Or num = 22 Or num = 23 Or num = 24 Then
                top_name = Chr(temp_byte(0)) & Chr(temp_byte(1)) & Chr(temp_byte(2))
                ' Each score byte carries two decimal digits: Hex gives its hex text and the
                ' arithmetic converts that text back to a number, so 0x45 counts as 45, not 69.
                ' Bytes 01 23 45 67 89 give 100000000 + 23000000 + 450000 + 6700 + 89 = 123456789,
                ' which FormatNumber with 0 decimals groups as 123,456,789 in a culture using
                ' commas.
                buffer = FormatNumber(Hex(temp_byte2(0)) * 100000000.0 + Hex(temp_byte2(1)) * 1000000.0 + Hex(temp_byte2(2)) * 10000.0 + Hex(temp_byte2(3)) * 100.0 + Hex(temp_byte2(4)), 0)
                ' Left-pads until the text is longer than 12 characters, which right-aligns it in
                ' 13 columns; 123,456,789 (11 characters) gets two spaces. Text already 13 or
                ' longer is left unchanged.
                Do Until Len(buffer) > 12
                    buffer = " " & buffer
                Loop
                Console.WriteLine(record & top_name & "   " & buffer)
            Else
                top_name = Chr(temp_byte(0)) & Chr(temp_byte(1)) & Chr(temp_byte(2))
                ' Same packed-digit decoding as the ranked rows.
                buffer = FormatNumber(Hex(temp_byte2(0)) * 100000000.0 + Hex(temp_byte2(1)) * 1000000.0 + Hex(temp_byte2(2)) * 10000.0 + Hex(temp_byte2(3)) * 100.0 + Hex(temp_byte2(4)), 0)
                ' A club slot whose value compares numerically equal to 1000000000 jumps straight
                ' to skipped, so no line is printed for it.
                If buffer = 1000000000# Then GoTo skipped
                Do Until Len(buffer) > 12
                    buffer = " " & buffer
                Loop
                Console.WriteLine(record & top_name & "   " & buffer)
            End If
' The label sits just before Next, so GoTo skipped only moves on to the next entry.
skipped:
        Next num%

    End Sub

    ''' <summary>
    ''' Prints the grand champion, four power magicians, five buy-in entries and five cabal names,
    ''' 15 passes in all. Every field byte sits two positions after the previous one, and entries
    ''' within a group step by 8. The block is laid out as scores 241-279 and names 281-317 for
    ''' entries 0-4, then scores 321-359 and names 361-397 for the buy-ins, then cabal names
    ''' 401-437.
    ''' </summary>
    Public Sub pmv112()
        Dim cheat_buy_ins As Integer
        Dim record As String
        Dim temp_byte(2) As Byte
        Dim temp_byte2(3) As Byte
        Dim top_name As String
        Dim buffer As String

        Dim data_pos() As Integer
        Dim d_pos2() As Integer

        ReDim data_pos(2)
        ReDim d_pos2(3)
        ' Only the value 1 turns on the buy-in heading and rows; any other value hides them.
        cheat_buy_ins = ReadIniValue(".\pinemhi.ini", "options", "buyins")
        record = ""
        ' The If blocks only set positions, headings and the prefix; reading and printing happen
        ' below on every pass.
        For num% = 0 To 14
            If num = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                record = ""

                data_pos(0) = 281
                data_pos(1) = 283
                data_pos(2) = 285
                d_pos2(0) = 241
                d_pos2(1) = 243
                d_pos2(2) = 245
                d_pos2(3) = 247
            End If
            If num = 1 Then
                Console.WriteLine()
                Console.WriteLine("POWER MAGICIANS")
                ' Numbering for the ranked rows begins here and restarts at 1) for the buy-in
                ' group.
                record = "1) "

                data_pos(0) = 289
                data_pos(1) = 291
                data_pos(2) = 293
                d_pos2(0) = 249
                d_pos2(1) = 251
                d_pos2(2) = 253
                d_pos2(3) = 255
            End If
            If num = 2 Then
                record = "2) "

                data_pos(0) = 297
                data_pos(1) = 299
                data_pos(2) = 301
                d_pos2(0) = 257
                d_pos2(1) = 259
                d_pos2(2) = 261
                d_pos2(3) = 263
            End If
            If num = 3 Then
                record = "3) "

                data_pos(0) = 305
                data_pos(1) = 307
                data_pos(2) = 309
                d_pos2(0) = 265
                d_pos2(1) = 267
                d_pos2(2) = 269
                d_pos2(3) = 271
            End If
            If num = 4 Then
                record = "4) "

                data_pos(0) = 313
                data_pos(1) = 315
                data_pos(2) = 317
                d_pos2(0) = 273
                d_pos2(1) = 275
                d_pos2(2) = 277
                d_pos2(3) = 279
            End If
            If num = 5 Then
                ' Only the heading depends on the option here; the buy-in positions are loaded and
                ' read on every run, and the rows are dropped further down.
                If cheat_buy_ins = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUY-IN MAGICIANS")
                End If
                record = "1) "

                data_pos(0) = 361
                data_pos(1) = 363
                data_pos(2) = 365
                d_pos2(0) = 321
                d_pos2(1) = 323
                d_pos2(2) = 325
                d_pos2(3) = 327
            End If
            If num = 6 Then
                record = "2) "

                data_pos(0) = 369
                data_pos(1) = 371
                data_pos(2) = 373
                d_pos2(0) = 329
                d_pos2(1) = 331
                d_pos2(2) = 333
                d_pos2(3) = 335
            End If
            If num = 7 Then
                record = "3) "

                data_pos(0) = 377
                data_pos(1) = 379
                data_pos(2) = 381
                d_pos2(0) = 337
                d_pos2(1) = 339
                d_pos2(2) = 341
                d_pos2(3) = 343
            End If
            If num = 8 Then
                record = "4) "

                data_pos(0) = 385
                data_pos(1) = 387
                data_pos(2) = 389
                d_pos2(0) = 345
                d_pos2(1) = 347
                d_pos2(2) = 349
                d_pos2(3) = 351
            End If
            If num = 9 Then
                record = "5) "

                data_pos(0) = 393
                data_pos(1) = 395
                data_pos(2) = 397
                d_pos2(0) = 353
                d_pos2(1) = 355
                d_pos2(2) = 357
                d_pos2(3) = 359
            End If
            ' Cabal rows set only the name positions. d_pos2 keeps the positions left by pass 9,
            ' and no score is printed for these rows.
            If num = 10 Then
                Console.WriteLine()
                Console.WriteLine("MEMBERS OF THE CABAL")
                record = ""

                data_pos(0) = 401
                data_pos(1) = 403
                data_pos(2) = 405
            End If
            If num = 11 Then
                record = ""

                data_pos(0) = 409
                data_pos(1) = 411
                data_pos(2) = 413
            End If
            If num = 12 Then
                record = ""

                data_pos(0) = 417
                data_pos(1) = 419
                data_pos(2) = 421
            End If
            If num = 13 Then
                record = ""

                data_pos(0) = 425
                data_pos(1) = 427
                data_pos(2) = 429
            End If
            If num = 14 Then
                record = ""

                data_pos(0) = 433
                data_pos(1) = 435
                data_pos(2) = 437
            End If
            ' The three name bytes sit at alternating positions, such as 281, 283 and 285.
            FileGet(1, temp_byte(0), data_pos(0))
            FileGet(1, temp_byte(1), data_pos(1))
            FileGet(1, temp_byte(2), data_pos(2))

            ' The four score bytes are also two apart, such as 241, 243, 245 and 247.
            FileGet(1, temp_byte2(0), d_pos2(0))
            FileGet(1, temp_byte2(1), d_pos2(1))
            FileGet(1, temp_byte2(2), d_pos2(2))
            FileGet(1, temp_byte2(3), d_pos2(3))

            ' The skip comes after the reads, so hidden buy-in rows still read the file but print
            ' nothing. This applies to passes 5-9 when the option is not 1.
            If cheat_buy_ins <> 1 And (num = 5 Or num = 6 Or num = 7 Or num = 8 Or num = 9) Then GoTo skip2
            ' Reads the four bytes as a big-endian unsigned 32-bit count and multiplies it by ten.
            ' The first term equals byte0 × 16777216 (2^24), and the CLng keeps that product in
            ' Long before the division makes it Double. Bytes 00 01 02 03 give 65536 + 512 + 3 =
            ' 66051, times 10 is 660510, shown as 660,510.
            buffer = FormatNumber(((CLng(temp_byte2(0)) * 16777216000 / 1000.0 + (temp_byte2(1) * 65536) + (temp_byte2(2) * 256) + temp_byte2(3)) * 10.0), 0)
            top_name = Chr(temp_byte(0)) & Chr(temp_byte(1)) & Chr(temp_byte(2))
            ' Cabal rows print only the name, with no prefix or score.
            If num = 10 Or num = 11 Or num = 12 Or num = 13 Or num = 14 Then
                Console.WriteLine(top_name)
            Else
                ' Right-aligns the score in 14 columns, one wider than bop_l6 uses.
                Do Until Len(buffer) > 13
                    buffer = " " & buffer
                Loop
                Console.WriteLine(record & top_name & "   " & buffer)
            End If
skip2:
        Next num%

    End Sub

    ''' <summary>
    ''' Prints five ranked kingpins and five buy-in bosses, 10 passes, using the same
    ''' alternating-byte layout and score decoding as pmv112. Names start at 1281 and scores at 1241
    ''' with 8 positions per entry, and the buy-in group starts at 1361 and 1321. The first kingpin
    ''' gets its own heading as 1), and the next four continue as 2) to 5) under a second heading.
    ''' </summary>
    Public Sub kpv106()
        Dim cheat_buy_ins As Integer
        Dim record As String
        Dim temp_byte(2) As Byte
        Dim temp_byte2(3) As Byte
        Dim top_name As String
        Dim buffer As String

        Dim data_pos() As Integer
        Dim d_pos2() As Integer

        ReDim data_pos(2)
        ReDim d_pos2(3)
        ' Same switch as in pmv112: only 1 shows the buy-in heading and rows.
        cheat_buy_ins = ReadIniValue(".\pinemhi.ini", "options", "buyins")
        record = ""
        ' The positions in the If blocks are the only part that changes from pass to pass.
        For num% = 0 To 9
            If num = 0 Then
                Console.WriteLine("BOSS OF BOSSES")
                record = "1) "

                data_pos(0) = 1281
                data_pos(1) = 1283
                data_pos(2) = 1285
                d_pos2(0) = 1241
                d_pos2(1) = 1243
                d_pos2(2) = 1245
                d_pos2(3) = 1247
            End If
            If num = 1 Then
                Console.WriteLine()
                Console.WriteLine("OTHER KINGPINS")
                record = "2) "

                data_pos(0) = 1289
                data_pos(1) = 1291
                data_pos(2) = 1293
                d_pos2(0) = 1249
                d_pos2(1) = 1251
                d_pos2(2) = 1253
                d_pos2(3) = 1255
            End If
            If num = 2 Then
                record = "3) "

                data_pos(0) = 1297
                data_pos(1) = 1299
                data_pos(2) = 1301
                d_pos2(0) = 1257
                d_pos2(1) = 1259
                d_pos2(2) = 1261
                d_pos2(3) = 1263
            End If
            If num = 3 Then
                record = "4) "

                data_pos(0) = 1305
                data_pos(1) = 1307
                data_pos(2) = 1309
                d_pos2(0) = 1265
                d_pos2(1) = 1267
                d_pos2(2) = 1269
                d_pos2(3) = 1271
            End If
            If num = 4 Then
                record = "5) "

                data_pos(0) = 1313
                data_pos(1) = 1315
                data_pos(2) = 1317
                d_pos2(0) = 1273
                d_pos2(1) = 1275
                d_pos2(2) = 1277
                d_pos2(3) = 1279
            End If
            If num = 5 Then
                If cheat_buy_ins = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUYIN BOSSES")
                End If
                ' Buy-in numbering restarts at 1) even though the ranked rows ended at 5).
                record = "1) "

                data_pos(0) = 1361
                data_pos(1) = 1363
                data_pos(2) = 1365
                d_pos2(0) = 1321
                d_pos2(1) = 1323
                d_pos2(2) = 1325
                d_pos2(3) = 1327
            End If
            If num = 6 Then
                record = "2) "

                data_pos(0) = 1369
                data_pos(1) = 1371
                data_pos(2) = 1373
                d_pos2(0) = 1329
                d_pos2(1) = 1331
                d_pos2(2) = 1333
                d_pos2(3) = 1335
            End If
            If num = 7 Then
                record = "3) "

                data_pos(0) = 1377
                data_pos(1) = 1379
                data_pos(2) = 1381
                d_pos2(0) = 1337
                d_pos2(1) = 1339
                d_pos2(2) = 1341
                d_pos2(3) = 1343
            End If
            If num = 8 Then
                record = "4) "

                data_pos(0) = 1385
                data_pos(1) = 1387
                data_pos(2) = 1389
                d_pos2(0) = 1345
                d_pos2(1) = 1347
                d_pos2(2) = 1349
                d_pos2(3) = 1351
            End If
            If num = 9 Then
                record = "5) "

                data_pos(0) = 1393
                data_pos(1) = 1395
                data_pos(2) = 1397
                d_pos2(0) = 1353
                d_pos2(1) = 1355
                d_pos2(2) = 1357
                d_pos2(3) = 1359
            End If
            ' Name bytes are two apart, such as 1281, 1283 and 1285 for the first entry.
            FileGet(1, temp_byte(0), data_pos(0))
            FileGet(1, temp_byte(1), data_pos(1))
            FileGet(1, temp_byte(2), data_pos(2))

            FileGet(1, temp_byte2(0), d_pos2(0))
            FileGet(1, temp_byte2(1), d_pos2(1))
            FileGet(1, temp_byte2(2), d_pos2(2))
            FileGet(1, temp_byte2(3), d_pos2(3))

            ' As in pmv112, the hidden buy-in rows are read first and then skipped, so the file is
            ' read the same way whatever the option.
            If cheat_buy_ins <> 1 And (num = 5 Or num = 6 Or num = 7 Or num = 8 Or num = 9) Then GoTo skip2
            ' Big-endian 32-bit count times ten. Bytes 00 00 01 00 give 256, then 2560, shown as
            ' 2,560.
            buffer = FormatNumber(((CLng(temp_byte2(0)) * 16777216000 / 1000.0 + (temp_byte2(1) * 65536) + (temp_byte2(2) * 256) + temp_byte2(3)) * 10.0), 0)
            top_name = Chr(temp_byte(0)) & Chr(temp_byte(1)) & Chr(temp_byte(2))
            ' Pads to 14 columns so scores line up under the three-letter names.
            Do Until Len(buffer) > 13
                buffer = " " & buffer
            Loop
            Console.WriteLine(record & top_name & "   " & buffer)
' Placed right before Next, so a skipped row only ends the current pass.
skip2:
        Next num%
    End Sub

    ''' <summary>
    ''' Prints the grand champion, four super stars and five buy-in super stars, 10 passes. Here the
    ''' score is a single byte shown as a plain number. Names start at 1277 and score bytes at 1243,
    ''' stepping 8 per entry, and the buy-in group starts at 1357 and 1323.
    ''' </summary>
    Public Sub ffv104()
        Dim cheat_buy_ins As Integer
        Dim record As String
        Dim temp_byte(2) As Byte
        ' A single-element array and position table, kept in the same shape the other routines use
        ' for their score bytes.
        Dim temp_byte2(0) As Byte
        Dim top_name As String
        Dim buffer As String

        Dim data_pos() As Integer
        Dim d_pos2() As Integer

        ReDim data_pos(2)
        ReDim d_pos2(0)
        ' Only 1 enables the buy-in heading and rows, as in the routines above.
        cheat_buy_ins = ReadIniValue(".\pinemhi.ini", "options", "buyins")
        record = ""
        For num% = 0 To 9
            If num = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                record = ""

                ' The name bytes are two apart, as in the other tables; the single score byte sits
                ' 34 positions before the first name byte.
                data_pos(0) = 1277
                data_pos(1) = 1279
                data_pos(2) = 1281
                d_pos2(0) = 1243
            End If
            If num = 1 Then
                Console.WriteLine()
                Console.WriteLine("SUPER STARS")
                record = "1) "

                data_pos(0) = 1285
                data_pos(1) = 1287
                data_pos(2) = 1289
                d_pos2(0) = 1251
            End If
            If num = 2 Then
                record = "2) "

                data_pos(0) = 1293
                data_pos(1) = 1295
                data_pos(2) = 1297
                d_pos2(0) = 1259
            End If
            If num = 3 Then
                record = "3) "

                data_pos(0) = 1301
                data_pos(1) = 1303
                data_pos(2) = 1305
                d_pos2(0) = 1267

            End If
            If num = 4 Then
                record = "4) "

                data_pos(0) = 1309
                data_pos(1) = 1311
                data_pos(2) = 1313
                d_pos2(0) = 1275
            End If
            If num = 5 Then
                If cheat_buy_ins = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUYIN SUPER STARS")
                End If
                record = "1) "

                data_pos(0) = 1357
                data_pos(1) = 1359
                data_pos(2) = 1361
                d_pos2(0) = 1323
            End If
            If num = 6 Then
                record = "2) "

                data_pos(0) = 1365
                data_pos(1) = 1367
                data_pos(2) = 1369
                d_pos2(0) = 1331
            End If
            If num = 7 Then
                record = "3) "

                data_pos(0) = 1373
                data_pos(1) = 1375
                data_pos(2) = 1377
                d_pos2(0) = 1339
            End If
            If num = 8 Then
                record = "4) "

                data_pos(0) = 1381
                data_pos(1) = 1383
                data_pos(2) = 1385
                d_pos2(0) = 1347
            End If
            If num = 9 Then
                record = "5) "

                data_pos(0) = 1389
                data_pos(1) = 1391
                data_pos(2) = 1393
                d_pos2(0) = 1355
            End If
            ' Three name bytes per entry, read on every pass before the buy-in check.
            FileGet(1, temp_byte(0), data_pos(0))
            FileGet(1, temp_byte(1), data_pos(1))
            FileGet(1, temp_byte(2), data_pos(2))

            ' The whole score is this one byte.
            FileGet(1, temp_byte2(0), d_pos2(0))

            ' Hidden buy-in rows are skipped only after their bytes have been read.
            If cheat_buy_ins <> 1 And (num = 5 Or num = 6 Or num = 7 Or num = 8 Or num = 9) Then GoTo skip2
            ' The byte is shown in decimal (0 to 255) with no grouping or digit decoding.
            buffer = CStr(temp_byte2(0))
            top_name = Chr(temp_byte(0)) & Chr(temp_byte(1)) & Chr(temp_byte(2))
            ' Pads to 3 characters, so 7 becomes two spaces then 7, and 42 becomes one space then
            ' 42.
            Do Until Len(buffer) > 2
                buffer = " " & buffer
            Loop
            Console.WriteLine(record & top_name & "   " & buffer)
' Skipped buy-in rows land here and go on to the next pass.
skip2:
        Next num%
    End Sub

End Module
