' Prints high-score tables by reading single bytes at fixed positions in the file that is already
' open as file number 1. Both subs step through ten ranked rows. For each row they load one set of
' positions for ten name bytes and five score bytes, read those bytes with FileGet, and turn byte
' 91 into a space. They then decode the score bytes as two decimal digits each and print the score
' right-aligned after the rank and name. shrkysht repeats those ten rows and then adds one more
' pass that reads three bytes from another position and prints them under a second heading.
' Neither sub opens or closes the file, so the caller must open file number 1 before calling
' either one and keep it open until it returns.
Partial Module Module1

    ''' <summary>
    ''' Prints the ten ranked rows. Row cnt reads its name from positions 5347 + 10*cnt through 5356
    ''' + 10*cnt and its score from 5265 + 5*cnt through 5269 + 5*cnt. The ten names therefore form
    ''' one unbroken 100-byte run, 5347 to 5446, and the scores form one 50-byte run, 5265 to 5314.
    ''' </summary>
    Public Sub sprk_103()

        ' name receives the ten raw bytes of the current row's name, story its five score bytes,
        ' and anme the rank label printed in front of them.
        Dim name(9) As Byte, anme As String
        Dim tall(), talll() As Integer
        Dim story(4) As Byte
        Dim player As String
        Dim cnt, i As Integer
        Dim scores As String
        ' tall holds the ten positions for the name bytes and talll the five for the score bytes.
        ' Both are filled in again on every pass, before any read.
        ReDim tall(9), talll(4)
        anme = ""
        For cnt = 0 To 9
            ' Only one of the ten If blocks below runs on each pass, and it sets the label and all
            ' fifteen positions for that row. The heading is printed once, on the first pass,
            ' before row #1.
            If (cnt = 0) Then
                Console.WriteLine("HIGHEST SCORES")
                anme = "#1  "
                tall(0) = 5347
                tall(1) = 5348
                tall(2) = 5349
                tall(3) = 5350
                tall(4) = 5351
                tall(5) = 5352
                tall(6) = 5353
                tall(7) = 5354
                tall(8) = 5355
                tall(9) = 5356
                talll(0) = 5265
                talll(1) = 5266
                talll(2) = 5267
                talll(3) = 5268
                talll(4) = 5269
            End If
            If (cnt = 1) Then
                anme = "#2  "
                tall(0) = 5357
                tall(1) = 5358
                tall(2) = 5359
                tall(3) = 5360
                tall(4) = 5361
                tall(5) = 5362
                tall(6) = 5363
                tall(7) = 5364
                tall(8) = 5365
                tall(9) = 5366
                talll(0) = 5270
                talll(1) = 5271
                talll(2) = 5272
                talll(3) = 5273
                talll(4) = 5274
            End If
            If (cnt = 2) Then
                anme = "#3  "
                tall(0) = 5367
                tall(1) = 5368
                tall(2) = 5369
                tall(3) = 5370
                tall(4) = 5371
                tall(5) = 5372
                tall(6) = 5373
                tall(7) = 5374
                tall(8) = 5375
                tall(9) = 5376
                talll(0) = 5275
                talll(1) = 5276
                talll(2) = 5277
                talll(3) = 5278
                talll(4) = 5279
            End If
            If (cnt = 3) Then
                anme = "#4  "
                tall(0) = 5377
                tall(1) = 5378
                tall(2) = 5379
                tall(3) = 5380
                tall(4) = 5381
                tall(5) = 5382
                tall(6) = 5383
                tall(7) = 5384
                tall(8) = 5385
                tall(9) = 5386
                talll(0) = 5280
                talll(1) = 5281
                talll(2) = 5282
                talll(3) = 5283
                talll(4) = 5284
            End If
            If (cnt = 4) Then
                anme = "#5  "
                tall(0) = 5387
                tall(1) = 5388
                tall(2) = 5389
                tall(3) = 5390
                tall(4) = 5391
                tall(5) = 5392
                tall(6) = 5393
                tall(7) = 5394
                tall(8) = 5395
                tall(9) = 5396
                talll(0) = 5285
                talll(1) = 5286
                talll(2) = 5287
                talll(3) = 5288
                talll(4) = 5289
            End If
            If (cnt = 5) Then
                anme = "#6  "
                tall(0) = 5397
                tall(1) = 5398
                tall(2) = 5399
                tall(3) = 5400
                tall(4) = 5401
                tall(5) = 5402
                tall(6) = 5403
                tall(7) = 5404
                tall(8) = 5405
                tall(9) = 5406
                talll(0) = 5290
                talll(1) = 5291
                talll(2) = 5292
                talll(3) = 5293
                talll(4) = 5294
            End If
            If (cnt = 6) Then
                anme = "#7  "
                tall(0) = 5407
                tall(1) = 5408
                tall(2) = 5409
                tall(3) = 5410
                tall(4) = 5411
                tall(5) = 5412
                tall(6) = 5413
                tall(7) = 5414
                tall(8) = 5415
                tall(9) = 5416
                talll(0) = 5295
                talll(1) = 5296
                talll(2) = 5297
                talll(3) = 5298
                talll(4) = 5299
            End If
            If (cnt = 7) Then
                anme = "#8  "
                tall(0) = 5417
                tall(1) = 5418
                tall(2) = 5419
                tall(3) = 5420
                tall(4) = 5421
                tall(5) = 5422
                tall(6) = 5423
                tall(7) = 5424
                tall(8) = 5425
                tall(9) = 5426
                talll(0) = 5300
                talll(1) = 5301
                talll(2) = 5302
                talll(3) = 5303
                talll(4) = 5304
            End If
            If (cnt = 8) Then
                anme = "#9  "
                tall(0) = 5427
                tall(1) = 5428
                tall(2) = 5429
                tall(3) = 5430
                tall(4) = 5431
                tall(5) = 5432
                tall(6) = 5433
                tall(7) = 5434
                tall(8) = 5435
                tall(9) = 5436
                talll(0) = 5305
                talll(1) = 5306
                talll(2) = 5307
                talll(3) = 5308
                talll(4) = 5309
            End If
            If (cnt = 9) Then
                anme = "#10 "
                tall(0) = 5437
                tall(1) = 5438
                tall(2) = 5439
                tall(3) = 5440
                tall(4) = 5441
                tall(5) = 5442
                tall(6) = 5443
                tall(7) = 5444
                tall(8) = 5445
                tall(9) = 5446
                talll(0) = 5310
                talll(1) = 5311
                talll(2) = 5312
                talll(3) = 5313
                talll(4) = 5314
            End If
            ' Each FileGet reads one byte, from the position given as its third argument, into the
            ' matching array element, so the reads do not depend on where earlier file access
            ' stopped.
            FileGet(1, name(0), tall(0))
            FileGet(1, name(1), tall(1))
            FileGet(1, name(2), tall(2))
            FileGet(1, name(3), tall(3))
            FileGet(1, name(4), tall(4))
            FileGet(1, name(5), tall(5))
            FileGet(1, name(6), tall(6))
            FileGet(1, name(7), tall(7))
            FileGet(1, name(8), tall(8))
            FileGet(1, name(9), tall(9))
            ' The five score bytes for the row are read the same way from the positions in talll.
            FileGet(1, story(0), talll(0))
            FileGet(1, story(1), talll(1))
            FileGet(1, story(2), talll(2))
            FileGet(1, story(3), talll(3))
            FileGet(1, story(4), talll(4))
            ' Byte 91 acts as filler. When the last six name bytes are all filler and the fourth
            ' byte equals the third, the entry is treated as a three-character name. Only the
            ' first three bytes are shown, and seven spaces pad the result to the same
            ' ten-character width as a full name, which keeps the score column aligned.
            If (name(4) = 91 And name(5) = 91 And name(6) = 91 And name(7) = 91 And name(8) = 91 And name(9) = 91 And name(3) = name(2)) Then
                ' In the short-name case only the three bytes that are shown have filler turned
                ' into spaces.
                For i = 0 To 2
                    If (name(i) = 91) Then
                        name(i) = 32
                    End If
                Next
                player = Chr(name(0)) & Chr(name(1)) & Chr(name(2)) & "       "
            Else
                ' For a full name every filler byte among all ten becomes a space, and Chr then
                ' maps each byte to one character.
                For i = 0 To 9
                    If (name(i) = 91) Then
                        name(i) = 32
                    End If
                Next
                player = Chr(name(0)) & Chr(name(1)) & Chr(name(2)) & Chr(name(3)) & Chr(name(4)) & Chr(name(5)) & Chr(name(6)) & Chr(name(7)) & Chr(name(8)) & Chr(name(9))
            End If
            ' Each score byte stores two decimal digits in its hexadecimal form. Hex turns &H45
            ' into the string "45", and the multiplication converts that string to the number 45.
            ' The five pairs are weighted by 10^8, 10^6, 10^4, 10^2 and 1. For example, bytes &H01
            ' &H23 &H45 &H67 &H89 give 123456789, which FormatNumber with no decimals groups
            ' according to the current culture, e.g. "123,456,789".
            scores = FormatNumber(Hex(story(0)) * 100000000 + Hex(story(1)) * 1000000 + Hex(story(2)) * 10000 + Hex(story(3)) * 100 + Hex(story(4)), 0)
            ' Left-pads the score with spaces to 13 characters so the scores line up on the right.
            ' "123,456,789" has 11 characters and gains two spaces. A string that is already
            ' longer than 12 characters is left unchanged.
            While Len(scores) <= 12
                scores = " " + scores
            End While
            ' Each line is the four-character rank label, the ten-character name, three spaces and
            ' the padded score.
            Console.WriteLine(anme & player & "   " + scores)
        Next

    End Sub

    ''' <summary>
    ''' Prints the same ten ranked rows from the same positions as sprk_103. It then makes an
    ''' eleventh pass, with cnt = 10, that prints a blank line, a second heading and three
    ''' characters read from positions 5522 to 5524, with no score.
    ''' </summary>
    Public Sub shrkysht()

        Dim name(9) As Byte, anme As String
        Dim tall(), talll() As Integer
        Dim story(4) As Byte
        Dim player As String
        Dim cnt, i As Integer
        Dim scores As String
        ReDim tall(9), talll(4)
        anme = ""
        ' The loop runs to 10, one pass more than in sprk_103, and the last pass is handled by the
        ' cnt = 10 branches below.
        For cnt = 0 To 10
            If (cnt = 0) Then
                Console.WriteLine("HIGHEST SCORES")
                anme = "#1  "
                tall(0) = 5347
                tall(1) = 5348
                tall(2) = 5349
                tall(3) = 5350
                tall(4) = 5351
                tall(5) = 5352
                tall(6) = 5353
                tall(7) = 5354
                tall(8) = 5355
                tall(9) = 5356
                talll(0) = 5265
                talll(1) = 5266
                talll(2) = 5267
                talll(3) = 5268
                talll(4) = 5269
            End If
            If (cnt = 1) Then
                anme = "#2  "
                tall(0) = 5357
                tall(1) = 5358
                tall(2) = 5359
                tall(3) = 5360
                tall(4) = 5361
                tall(5) = 5362
                tall(6) = 5363
                tall(7) = 5364
                tall(8) = 5365
                tall(9) = 5366
                talll(0) = 5270
                talll(1) = 5271
                talll(2) = 5272
                talll(3) = 5273
                talll(4) = 5274
            End If
            If (cnt = 2) Then
                anme = "#3  "
                tall(0) = 5367
                tall(1) = 5368
                tall(2) = 5369
                tall(3) = 5370
                tall(4) = 5371
                tall(5) = 5372
                tall(6) = 5373
                tall(7) = 5374
                tall(8) = 5375
                tall(9) = 5376
                talll(0) = 5275
                talll(1) = 5276
                talll(2) = 5277
                talll(3) = 5278
                talll(4) = 5279
            End If
            If (cnt = 3) Then
                anme = "#4  "
                tall(0) = 5377
                tall(1) = 5378
                tall(2) = 5379
                tall(3) = 5380
                tall(4) = 5381
                tall(5) = 5382
                tall(6) = 5383
                tall(7) = 5384
                tall(8) = 5385
                tall(9) = 5386
                talll(0) = 5280
                talll(1) = 5281
                talll(2) = 5282
                talll(3) = 5283
                talll(4) = 5284
            End If
            If (cnt = 4) Then
                anme = "#5  "
                tall(0) = 5387
                tall(1) = 5388
                tall(2) = 5389
                tall(3) = 5390
                tall(4) = 5391
                tall(5) = 5392
                tall(6) = 5393
                tall(7) = 5394
                tall(8) = 5395
                tall(9) = 5396
                talll(0) = 5285
                talll(1) = 5286
                talll(2) = 5287
                talll(3) = 5288
                talll(4) = 5289
            End If
            If (cnt = 5) Then
                anme = "#6  "
                tall(0) = 5397
                tall(1) = 5398
                tall(2) = 5399
                tall(3) = 5400
                tall(4) = 5401
                tall(5) = 5402
                tall(6) = 5403
                tall(7) = 5404
                tall(8) = 5405
                tall(9) = 5406
                talll(0) = 5290
                talll(1) = 5291
                talll(2) = 5292
                talll(3) = 5293
                talll(4) = 5294
            End If
            If (cnt = 6) Then
                anme = "#7  "
                tall(0) = 5407
                tall(1) = 5408
                tall(2) = 5409
                tall(3) = 5410
                tall(4) = 5411
                tall(5) = 5412
                tall(6) = 5413
                tall(7) = 5414
                tall(8) = 5415
                tall(9) = 5416
                talll(0) = 5295
                talll(1) = 5296
                talll(2) = 5297
                talll(3) = 5298
                talll(4) = 5299
            End If
            If (cnt = 7) Then
                anme = "#8  "
                tall(0) = 5417
                tall(1) = 5418
                tall(2) = 5419
                tall(3) = 5420
                tall(4) = 5421
                tall(5) = 5422
                tall(6) = 5423
                tall(7) = 5424
                tall(8) = 5425
                tall(9) = 5426
                talll(0) = 5300
                talll(1) = 5301
                talll(2) = 5302
                talll(3) = 5303
                talll(4) = 5304
            End If
            If (cnt = 8) Then
                anme = "#9  "
                tall(0) = 5427
                tall(1) = 5428
                tall(2) = 5429
                tall(3) = 5430
                tall(4) = 5431
                tall(5) = 5432
                tall(6) = 5433
                tall(7) = 5434
                tall(8) = 5435
                tall(9) = 5436
                talll(0) = 5305
                talll(1) = 5306
                talll(2) = 5307
                talll(3) = 5308
                talll(4) = 5309
            End If
            If (cnt = 9) Then
                anme = "#10 "
                tall(0) = 5437
                tall(1) = 5438
                tall(2) = 5439
                tall(3) = 5440
                tall(4) = 5441
                tall(5) = 5442
                tall(6) = 5443
                tall(7) = 5444
                tall(8) = 5445
                tall(9) = 5446
                talll(0) = 5310
                talll(1) = 5311
                talll(2) = 5312
                talll(3) = 5313
                talll(4) = 5314
            End If
            ' Only tall(0) to tall(2) get new positions on this pass. tall(3) to tall(9) and all
            ' of talll keep the values set for row #10 on the previous pass, so the reads below
            ' still use positions inside the earlier runs, while only name(0) to name(2) are
            ' printed.
            If (cnt = 10) Then
                Console.WriteLine()
                Console.WriteLine("PRIZE MONEY MILLIONAIRE")
                ' The label is cleared, although the cnt = 10 branch below prints player on its
                ' own and never uses anme.
                anme = ""
                tall(0) = 5522
                tall(1) = 5523
                tall(2) = 5524
            End If
            FileGet(1, name(0), tall(0))
            FileGet(1, name(1), tall(1))
            FileGet(1, name(2), tall(2))
            FileGet(1, name(3), tall(3))
            FileGet(1, name(4), tall(4))
            FileGet(1, name(5), tall(5))
            FileGet(1, name(6), tall(6))
            FileGet(1, name(7), tall(7))
            FileGet(1, name(8), tall(8))
            FileGet(1, name(9), tall(9))
            FileGet(1, story(0), talll(0))
            FileGet(1, story(1), talll(1))
            FileGet(1, story(2), talll(2))
            FileGet(1, story(3), talll(3))
            FileGet(1, story(4), talll(4))
            ' The extra pass prints the three bytes exactly as read. Byte 91 is not turned into a
            ' space here, no padding is added and no score is decoded or printed.
            If (cnt = 10) Then
                player = Chr(name(0)) & Chr(name(1)) & Chr(name(2))
                Console.WriteLine(player)
            Else
                ' The ranked rows follow the same short-name rule as in sprk_103: six trailing
                ' filler bytes plus a fourth byte equal to the third give a three-character name
                ' padded with seven spaces.
                If (name(4) = 91 And name(5) = 91 And name(6) = 91 And name(7) = 91 And name(8) = 91 And name(9) = 91 And name(3) = name(2)) Then
                    For i = 0 To 2
                        If (name(i) = 91) Then
                            name(i) = 32
                        End If
                    Next
                    player = Chr(name(0)) & Chr(name(1)) & Chr(name(2)) & "       "
                Else
                    ' Full names turn every filler byte among the ten into a space before the
                    ' bytes are joined into a ten-character string.
                    For i = 0 To 9
                        If (name(i) = 91) Then
                            name(i) = 32
                        End If
                    Next
                    player = Chr(name(0)) & Chr(name(1)) & Chr(name(2)) & Chr(name(3)) & Chr(name(4)) & Chr(name(5)) & Chr(name(6)) & Chr(name(7)) &
                        Chr(name(8)) & Chr(name(9))
                End If
                ' Decodes the score exactly as sprk_103 does: the hexadecimal digits of each byte
                ' are read as two decimal digits and weighted from 10^8 down to 1, then grouped
                ' with no decimal places.
                scores = FormatNumber(Hex(story(0)) * 100000000 + Hex(story(1)) * 1000000 + Hex(story(2)) * 10000 + Hex(story(3)) * 100 + Hex(story(4)), 0)
                ' The same padding to 13 characters keeps this table's score column aligned the
                ' same way as sprk_103's output.
                While Len(scores) <= 12
                    scores = " " + scores
                End While
                Console.WriteLine(anme & player & "   " + scores)
            End If
        Next

    End Sub
End Module
