' Prints high-score tables by reading fixed byte positions from the binary file already open as
' file number 1 and writing formatted lines to the console. Each sub walks a counter through its
' table entries. For each entry, a chain of If blocks sets an optional heading, a rank prefix and
' nine byte positions. A shared tail then reads three initials bytes and six score bytes, turns
' the packed-decimal score into a grouped number, right-aligns it and prints the line. nf_23x and
' jb_10r also read the buyins option from pinemhi.ini and hide their buy-in entries unless it
' equals 1; the only state the subs share is file number 1, which must be open before any of them
' runs.
Partial Module Module1

    ''' <summary>
    ''' Prints nine entries: the grand champion, four highest scores, then four buy-in scores that
    ''' appear only when the buyins option is 1. Each FileGet call reads one byte from file number 1
    ''' at the absolute position given as its third argument.
    ''' </summary>
    Sub nf_23x()
        Dim Num_ini As Integer
        Dim counter As Integer
        Dim Name As String
        ' Positions of the three initials bytes for the current entry. Each pass overwrites them
        ' before anything is read.
        Dim Score_off(2) As Integer
        Dim Name_binary() As Byte
        Dim Plyr_init As String
        ' Positions of the six score bytes, most significant byte first.
        Dim Score_off2(5) As Integer
        Dim Score_binary2() As Byte
        Dim Score As String
        ' Buffers sized to match the offset arrays, so slot i of each buffer receives the byte at
        ' position i of its offset array.
        ReDim Name_binary(2)
        ReDim Score_binary2(5)
        ' Only the value 1 is tested below, so any other value hides the buy-in section. The ini
        ' path is relative to the current working directory.
        Num_ini = ReadIniValue(".\pinemhi.ini", "options", "buyins")

        Name = ""
        ' Counter 0 is the champion, 1 to 4 the highest scores and 5 to 8 the buy-in scores. Each
        ' entry spans nine consecutive positions, three initials then six score bytes: entry 1
        ' covers 7406 to 7414 and entry 2 starts at 7415.
        For counter = 0 To 8
            If counter = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                ' Empty prefix, so the champion line shows only the initials and the score.
                Name = ""
                Score_off(0) = 7444
                Score_off(1) = 7445
                Score_off(2) = 7446
                Score_off2(0) = 7447
                Score_off2(1) = 7448
                Score_off2(2) = 7449
                Score_off2(3) = 7450
                Score_off2(4) = 7451
                Score_off2(5) = 7452
            End If
            If counter = 1 Then
                Console.WriteLine()
                ' This heading is printed once, before the first ranked entry, and the ranked
                ' entries after it reuse it.
                Console.WriteLine("HIGHEST SCORES")
                Name = "1) "
                Score_off(0) = 7406
                Score_off(1) = 7407
                Score_off(2) = 7408
                Score_off2(0) = 7409
                Score_off2(1) = 7410
                Score_off2(2) = 7411
                Score_off2(3) = 7412
                Score_off2(4) = 7413
                Score_off2(5) = 7414
            End If
            If counter = 2 Then
                Name = "2) "
                Score_off(0) = 7415
                Score_off(1) = 7416
                Score_off(2) = 7417
                Score_off2(0) = 7418
                Score_off2(1) = 7419
                Score_off2(2) = 7420
                Score_off2(3) = 7421
                Score_off2(4) = 7422
                Score_off2(5) = 7423
            End If
            If counter = 3 Then
                Name = "3) "
                Score_off(0) = 7424
                Score_off(1) = 7425
                Score_off(2) = 7426
                Score_off2(0) = 7427
                Score_off2(1) = 7428
                Score_off2(2) = 7429
                Score_off2(3) = 7430
                Score_off2(4) = 7431
                Score_off2(5) = 7432
            End If
            If counter = 4 Then
                Name = "4) "
                Score_off(0) = 7433
                Score_off(1) = 7434
                Score_off(2) = 7435
                Score_off2(0) = 7436
                Score_off2(1) = 7437
                Score_off2(2) = 7438
                Score_off2(3) = 7439
                Score_off2(4) = 7440
                Score_off2(5) = 7441
            End If
            If counter = 5 Then
                ' The heading uses the same buyins test as the skip further down, so the heading
                ' and its four rows appear or vanish together.
                If Num_ini = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUY-IN SCORES")
                End If
                ' Buy-in ranks restart at 1) because they form a separate list from the highest
                ' scores.
                Name = "1) "
                Score_off(0) = 8019
                Score_off(1) = 8020
                Score_off(2) = 8021
                Score_off2(0) = 8022
                Score_off2(1) = 8023
                Score_off2(2) = 8024
                Score_off2(3) = 8025
                Score_off2(4) = 8026
                Score_off2(5) = 8027
            End If
            If counter = 6 Then
                Name = "2) "
                Score_off(0) = 8028
                Score_off(1) = 8029
                Score_off(2) = 8030
                Score_off2(0) = 8031
                Score_off2(1) = 8032
                Score_off2(2) = 8033
                Score_off2(3) = 8034
                Score_off2(4) = 8035
                Score_off2(5) = 8036
            End If
            If counter = 7 Then
                Name = "3) "
                Score_off(0) = 8037
                Score_off(1) = 8038
                Score_off(2) = 8039
                Score_off2(0) = 8040
                Score_off2(1) = 8041
                Score_off2(2) = 8042
                Score_off2(3) = 8043
                Score_off2(4) = 8044
                Score_off2(5) = 8045
            End If
            If counter = 8 Then
                Name = "4) "
                Score_off(0) = 8046
                Score_off(1) = 8047
                Score_off(2) = 8048
                Score_off2(0) = 8049
                Score_off2(1) = 8050
                Score_off2(2) = 8051
                Score_off2(3) = 8052
                Score_off2(4) = 8053
                Score_off2(5) = 8054
            End If
            ' Each call reads the single byte at the given position into the matching buffer slot,
            ' and the buffers are refilled on every pass.
            FileGet(1, Name_binary(0), Score_off(0))
            FileGet(1, Name_binary(1), Score_off(1))
            FileGet(1, Name_binary(2), Score_off(2))

            ' Score bytes are read in file order, so Score_binary2(0) holds the two highest digits
            ' and Score_binary2(5) the two lowest.
            FileGet(1, Score_binary2(0), Score_off2(0))
            FileGet(1, Score_binary2(1), Score_off2(1))
            FileGet(1, Score_binary2(2), Score_off2(2))
            FileGet(1, Score_binary2(3), Score_off2(3))
            FileGet(1, Score_binary2(4), Score_off2(4))
            FileGet(1, Score_binary2(5), Score_off2(5))
            ' Each initials byte becomes one character through Chr. Bytes above 127 map through
            ' the system's ANSI code page.
            Plyr_init = Chr(Name_binary(0)) & Chr(Name_binary(1)) & Chr(Name_binary(2))

            ' Buy-in entries are still read from the file when hidden; only the printing is
            ' skipped. The jump lands on Next counter, so no line is written for that entry.
            If Num_ini <> 1 And (counter = 5 Or counter = 6 Or counter = 7 Or counter = 8) Then
                GoTo 100
            End If

            ' Each byte holds two decimal digits. Hex gives its digit text, which is coerced to a
            ' number and scaled by its place. For example, bytes 00 12 34 56 78 90 give 12·10^8 +
            ' 34·10^6 + 56·10^4 + 78·10^2 + 90 = 1,234,567,890. A byte below 16, such as 05,
            ' yields "5" and still scales correctly. A nibble from A to F yields text such as
            ' "1A", which cannot be converted, so this line throws. FormatNumber with 0 decimals
            ' adds the culture's group separators.
            Score = FormatNumber(Hex(Score_binary2(0)) * 10 ^ 10 + Hex(Score_binary2(1)) * 10 ^ 8 + Hex(Score_binary2(2)) * 10 ^ 6 + Hex(Score_binary2(3)) * 10 ^ 4 + Hex(Score_binary2(4)) * 10 ^ 2 + Hex(Score_binary2(5)), 0)
            ' Left-pads until the text is 15 characters long, which right-aligns the scores. For
            ' example, 1,234,567,890 has 13 characters and gets two spaces. Twelve digits with
            ' comma separators already reach 15, so no score needs more padding.
            Do While Len(Score) <= 14
                Score = " " & Score
            Loop
            ' Each line is the rank prefix, three initials, three spaces and then the
            ' right-aligned score.
            Console.WriteLine(Name & Plyr_init & "   " & Score)
100:
        Next counter

    End Sub

    ''' <summary>
    ''' Prints six entries with no buyins option: the grand champion, four highest scores labelled
    ''' #1 to #4, and a demolition time champion read from a separate block. The reading and
    ''' formatting per entry match nf_23x.
    ''' </summary>
    Sub dm_lx4()
        Dim counter As Integer
        Dim Name As String
        Dim Score_off(2) As Integer
        Dim Name_binary() As Byte
        Dim Plyr_init As String
        Dim Score_off2(5) As Integer
        Dim Score_binary2() As Byte
        Dim Score As String
        ReDim Name_binary(2)
        ReDim Score_binary2(5)

        Name = ""
        ' Counter 0 is the champion at 7304, 1 to 4 are the ranked scores at nine-position steps
        ' from 7266, and 5 is the demolition time champion at 7885.
        For counter = 0 To 5
            If counter = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                Name = ""
                Score_off(0) = 7304
                Score_off(1) = 7305
                Score_off(2) = 7306
                Score_off2(0) = 7307
                Score_off2(1) = 7308
                Score_off2(2) = 7309
                Score_off2(3) = 7310
                Score_off2(4) = 7311
                Score_off2(5) = 7312
            End If
            If counter = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                Name = "#1 "
                Score_off(0) = 7266
                Score_off(1) = 7267
                Score_off(2) = 7268
                Score_off2(0) = 7269
                Score_off2(1) = 7270
                Score_off2(2) = 7271
                Score_off2(3) = 7272
                Score_off2(4) = 7273
                Score_off2(5) = 7274
            End If
            If counter = 2 Then
                Name = "#2 "
                Score_off(0) = 7275
                Score_off(1) = 7276
                Score_off(2) = 7277
                Score_off2(0) = 7278
                Score_off2(1) = 7279
                Score_off2(2) = 7280
                Score_off2(3) = 7281
                Score_off2(4) = 7282
                Score_off2(5) = 7283
            End If
            If counter = 3 Then
                Name = "#3 "
                Score_off(0) = 7284
                Score_off(1) = 7285
                Score_off(2) = 7286
                Score_off2(0) = 7287
                Score_off2(1) = 7288
                Score_off2(2) = 7289
                Score_off2(3) = 7290
                Score_off2(4) = 7291
                Score_off2(5) = 7292
            End If
            If counter = 4 Then
                Name = "#4 "
                Score_off(0) = 7293
                Score_off(1) = 7294
                Score_off(2) = 7295
                Score_off2(0) = 7296
                Score_off2(1) = 7297
                Score_off2(2) = 7298
                Score_off2(3) = 7299
                Score_off2(4) = 7300
                Score_off2(5) = 7301
            End If
            If counter = 5 Then
                Console.WriteLine()
                Console.WriteLine("DEMOLITION TIME CHAMPION")
                ' The empty prefix puts this entry in the champion format. It passes through the
                ' same packed-decimal conversion, so it prints as a grouped number.
                Name = ""
                Score_off(0) = 7885
                Score_off(1) = 7886
                Score_off(2) = 7887
                Score_off2(0) = 7888
                Score_off2(1) = 7889
                Score_off2(2) = 7890
                Score_off2(3) = 7891
                Score_off2(4) = 7892
                Score_off2(5) = 7893
            End If
            ' The three initials bytes directly precede the six score bytes, so positions 7885 to
            ' 7893 cover the whole last entry.
            FileGet(1, Name_binary(0), Score_off(0))
            FileGet(1, Name_binary(1), Score_off(1))
            FileGet(1, Name_binary(2), Score_off(2))

            FileGet(1, Score_binary2(0), Score_off2(0))
            FileGet(1, Score_binary2(1), Score_off2(1))
            FileGet(1, Score_binary2(2), Score_off2(2))
            FileGet(1, Score_binary2(3), Score_off2(3))
            FileGet(1, Score_binary2(4), Score_off2(4))
            FileGet(1, Score_binary2(5), Score_off2(5))
            Plyr_init = Chr(Name_binary(0)) & Chr(Name_binary(1)) & Chr(Name_binary(2))

            ' This uses the same packed-decimal conversion as nf_23x and throws in the same way on
            ' a nibble above 9.
            Score = FormatNumber(Hex(Score_binary2(0)) * 10 ^ 10 + Hex(Score_binary2(1)) * 10 ^ 8 + Hex(Score_binary2(2)) * 10 ^ 6 + Hex(Score_binary2(3)) * 10 ^ 4 + Hex(Score_binary2(4)) * 10 ^ 2 + Hex(Score_binary2(5)), 0)
            ' Pads to 15 characters so that every score column lines up under the others.
            Do While Len(Score) <= 14
                Score = " " & Score
            Loop
            Console.WriteLine(Name & Plyr_init & "   " & Score)
        Next counter

    End Sub
    ''' <summary>
    ''' Uses the same six-entry layout as dm_lx4 with different positions: the champion at 7344,
    ''' ranked scores from 7306 in nine-position steps, and the demolition time champion at 7793.
    ''' </summary>
    Sub dm_h5()
        Dim counter As Integer
        Dim Name As String
        Dim Score_off(2) As Integer
        Dim Name_binary() As Byte
        Dim Plyr_init As String
        Dim Score_off2(5) As Integer
        Dim Score_binary2() As Byte
        Dim Score As String
        ReDim Name_binary(2)
        ReDim Score_binary2(5)

        Name = ""
        ' Counter 0 is the champion, 1 to 4 are #1 to #4, and 5 is the demolition time champion,
        ' always in that printed order.
        For counter = 0 To 5
            If counter = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                Name = ""
                Score_off(0) = 7344
                Score_off(1) = 7345
                Score_off(2) = 7346
                Score_off2(0) = 7347
                Score_off2(1) = 7348
                Score_off2(2) = 7349
                Score_off2(3) = 7350
                Score_off2(4) = 7351
                Score_off2(5) = 7352
            End If
            If counter = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                Name = "#1 "
                Score_off(0) = 7306
                Score_off(1) = 7307
                Score_off(2) = 7308
                Score_off2(0) = 7309
                Score_off2(1) = 7310
                Score_off2(2) = 7311
                Score_off2(3) = 7312
                Score_off2(4) = 7313
                Score_off2(5) = 7314
            End If
            If counter = 2 Then
                Name = "#2 "
                Score_off(0) = 7315
                Score_off(1) = 7316
                Score_off(2) = 7317
                Score_off2(0) = 7318
                Score_off2(1) = 7319
                Score_off2(2) = 7320
                Score_off2(3) = 7321
                Score_off2(4) = 7322
                Score_off2(5) = 7323
            End If
            If counter = 3 Then
                Name = "#3 "
                Score_off(0) = 7324
                Score_off(1) = 7325
                Score_off(2) = 7326
                Score_off2(0) = 7327
                Score_off2(1) = 7328
                Score_off2(2) = 7329
                Score_off2(3) = 7330
                Score_off2(4) = 7331
                Score_off2(5) = 7332
            End If
            If counter = 4 Then
                Name = "#4 "
                Score_off(0) = 7333
                Score_off(1) = 7334
                Score_off(2) = 7335
                Score_off2(0) = 7336
                Score_off2(1) = 7337
                Score_off2(2) = 7338
                Score_off2(3) = 7339
                Score_off2(4) = 7340
                Score_off2(5) = 7341
            End If
            If counter = 5 Then
                Console.WriteLine()
                Console.WriteLine("DEMOLITION TIME CHAMPION")
                ' The empty prefix gives this line the same shape as the grand champion line.
                Name = ""
                Score_off(0) = 7793
                Score_off(1) = 7794
                Score_off(2) = 7795
                Score_off2(0) = 7796
                Score_off2(1) = 7797
                Score_off2(2) = 7798
                Score_off2(3) = 7799
                Score_off2(4) = 7800
                Score_off2(5) = 7801
            End If
            ' Reads initials and score with one byte per call, in the same way as the other subs.
            ' The buffers are filled in place each pass.
            FileGet(1, Name_binary(0), Score_off(0))
            FileGet(1, Name_binary(1), Score_off(1))
            FileGet(1, Name_binary(2), Score_off(2))

            FileGet(1, Score_binary2(0), Score_off2(0))
            FileGet(1, Score_binary2(1), Score_off2(1))
            FileGet(1, Score_binary2(2), Score_off2(2))
            FileGet(1, Score_binary2(3), Score_off2(3))
            FileGet(1, Score_binary2(4), Score_off2(4))
            FileGet(1, Score_binary2(5), Score_off2(5))
            Plyr_init = Chr(Name_binary(0)) & Chr(Name_binary(1)) & Chr(Name_binary(2))

            ' Each score byte counts as two decimal digits, weighted from 10^10 down to 10^0.
            Score = FormatNumber(Hex(Score_binary2(0)) * 10 ^ 10 + Hex(Score_binary2(1)) * 10 ^ 8 + Hex(Score_binary2(2)) * 10 ^ 6 + Hex(Score_binary2(3)) * 10 ^ 4 + Hex(Score_binary2(4)) * 10 ^ 2 + Hex(Score_binary2(5)), 0)
            Do While Len(Score) <= 14
                Score = " " & Score
            Loop
            Console.WriteLine(Name & Plyr_init & "   " & Score)
        Next counter

    End Sub

    ''' <summary>
    ''' Prints up to ten entries: the grand champion, four high rollers, four buy-in scores gated by
    ''' the buyins option as in nf_23x, and a casino run champion that prints whatever the option's
    ''' value.
    ''' </summary>
    Sub jb_10r()
        Dim Num_ini As Integer
        Dim counter As Integer
        Dim Name As String
        Dim Score_off(2) As Integer
        Dim Name_binary() As Byte
        Dim Plyr_init As String
        Dim Score_off2(5) As Integer
        Dim Score_binary2() As Byte
        Dim Score As String
        ReDim Name_binary(2)
        ReDim Score_binary2(5)

        ' The result is compared only with 1, and any other value hides the buy-in rows and their
        ' heading.
        Num_ini = ReadIniValue(".\pinemhi.ini", "options", "buyins")
        Name = ""
        ' Counter 0 is the champion, 1 to 4 the high rollers from 7520, 5 to 8 the buy-ins from
        ' 8144, and 9 the casino run champ. The casino run block at 8133 lies before the buy-in
        ' block in the file, yet it prints last because the counter sets the order.
        For counter = 0 To 9
            If counter = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                Name = ""
                Score_off(0) = 7558
                Score_off(1) = 7559
                Score_off(2) = 7560
                Score_off2(0) = 7561
                Score_off2(1) = 7562
                Score_off2(2) = 7563
                Score_off2(3) = 7564
                Score_off2(4) = 7565
                Score_off2(5) = 7566
            End If
            If counter = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH ROLLERS")
                Name = "#1 "
                Score_off(0) = 7520
                Score_off(1) = 7521
                Score_off(2) = 7522
                Score_off2(0) = 7523
                Score_off2(1) = 7524
                Score_off2(2) = 7525
                Score_off2(3) = 7526
                Score_off2(4) = 7527
                Score_off2(5) = 7528
            End If
            If counter = 2 Then
                Name = "#2 "
                Score_off(0) = 7529
                Score_off(1) = 7530
                Score_off(2) = 7531
                Score_off2(0) = 7532
                Score_off2(1) = 7533
                Score_off2(2) = 7534
                Score_off2(3) = 7535
                Score_off2(4) = 7536
                Score_off2(5) = 7537
            End If
            If counter = 3 Then
                Name = "#3 "
                Score_off(0) = 7538
                Score_off(1) = 7539
                Score_off(2) = 7540
                Score_off2(0) = 7541
                Score_off2(1) = 7542
                Score_off2(2) = 7543
                Score_off2(3) = 7544
                Score_off2(4) = 7545
                Score_off2(5) = 7546
            End If
            If counter = 4 Then
                Name = "#4 "
                Score_off(0) = 7547
                Score_off(1) = 7548
                Score_off(2) = 7549
                Score_off2(0) = 7550
                Score_off2(1) = 7551
                Score_off2(2) = 7552
                Score_off2(3) = 7553
                Score_off2(4) = 7554
                Score_off2(5) = 7555
            End If
            If counter = 5 Then
                ' Same switch as the skip further down, so the heading never appears without its
                ' rows.
                If Num_ini = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUY-IN SCORES")
                End If
                ' Buy-in ranks restart at #1, separate from the high roller ranks.
                Name = "#1 "
                Score_off(0) = 8144
                Score_off(1) = 8145
                Score_off(2) = 8146
                Score_off2(0) = 8147
                Score_off2(1) = 8148
                Score_off2(2) = 8149
                Score_off2(3) = 8150
                Score_off2(4) = 8151
                Score_off2(5) = 8152

            End If
            If counter = 6 Then
                Name = "#2 "
                Score_off(0) = 8153
                Score_off(1) = 8154
                Score_off(2) = 8155
                Score_off2(0) = 8156
                Score_off2(1) = 8157
                Score_off2(2) = 8158
                Score_off2(3) = 8159
                Score_off2(4) = 8160
                Score_off2(5) = 8161
            End If
            If counter = 7 Then
                Name = "#3 "
                Score_off(0) = 8162
                Score_off(1) = 8163
                Score_off(2) = 8164
                Score_off2(0) = 8165
                Score_off2(1) = 8166
                Score_off2(2) = 8167
                Score_off2(3) = 8168
                Score_off2(4) = 8169
                Score_off2(5) = 8170
            End If
            If counter = 8 Then
                Name = "#4 "
                Score_off(0) = 8171
                Score_off(1) = 8172
                Score_off(2) = 8173
                Score_off2(0) = 8174
                Score_off2(1) = 8175
                Score_off2(2) = 8176
                Score_off2(3) = 8177
                Score_off2(4) = 8178
                Score_off2(5) = 8179
            End If
            If counter = 9 Then
                ' The blank line and heading are printed whatever the buyins value, so this
                ' section always follows the earlier ones.
                Console.WriteLine()
                Console.WriteLine("CASINO RUN CHAMP")
                Name = ""
                Score_off(0) = 8133
                Score_off(1) = 8134
                Score_off(2) = 8135
                Score_off2(0) = 8136
                Score_off2(1) = 8137
                Score_off2(2) = 8138
                Score_off2(3) = 8139
                Score_off2(4) = 8140
                Score_off2(5) = 8141
            End If
            FileGet(1, Name_binary(0), Score_off(0))
            FileGet(1, Name_binary(1), Score_off(1))
            FileGet(1, Name_binary(2), Score_off(2))

            FileGet(1, Score_binary2(0), Score_off2(0))
            FileGet(1, Score_binary2(1), Score_off2(1))
            FileGet(1, Score_binary2(2), Score_off2(2))
            FileGet(1, Score_binary2(3), Score_off2(3))
            FileGet(1, Score_binary2(4), Score_off2(4))
            FileGet(1, Score_binary2(5), Score_off2(5))
            ' This test comes before Plyr_init is built, so hidden entries skip all conversion,
            ' unlike nf_23x. Counter 9 is not in the list, so the casino run champ always prints.
            ' The jump lands on Next counter.
            If Num_ini <> 1 And (counter = 5 Or counter = 6 Or counter = 7 Or counter = 8) Then
                GoTo 999
            End If
            ' Same packed-decimal conversion as the other subs: every byte must hold two decimal
            ' digits, or the coercion throws before anything is printed.
            Score = FormatNumber(Hex(Score_binary2(0)) * 10 ^ 10 + Hex(Score_binary2(1)) * 10 ^ 8 + Hex(Score_binary2(2)) * 10 ^ 6 + Hex(Score_binary2(3)) * 10 ^ 4 + Hex(Score_binary2(4)) * 10 ^ 2 + Hex(Score_binary2(5)), 0)
            ' Built after the score here; the order has no effect because neither value uses the
            ' other.
            Plyr_init = Chr(Name_binary(0)) & Chr(Name_binary(1)) & Chr(Name_binary(2))
            ' Right-aligns the score to 15 characters, matching the other subs' output.
            Do While Len(Score) <= 14
                Score = " " & Score
            Loop
            Console.WriteLine(Name & Plyr_init & "   " & Score)
999:
        Next counter

    End Sub

End Module
