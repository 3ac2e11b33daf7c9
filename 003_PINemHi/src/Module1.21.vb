' Two console routines print high-score tables read from file number 1, which the caller must
' already have open before either runs. Each loop pass picks a row label and the record positions
' of that row's name bytes (num) and score bytes (num2), reads those bytes one at a time with
' FileGet, then formats and writes one line. Names are up to ten single-byte characters, and a
' score is five bytes whose hex digit pairs are read as decimal digits. godzilla prints a five-row
' three-character list before a ten-row score table, while goldcue prints only a ten-row table at
' lower positions. Option Strict Off lets the score arithmetic turn Hex strings into numbers.
Option Strict Off
Option Explicit On

Partial Module Module1
    ''' <summary>
    ''' Prints the first section for passes 0–4 and the second for passes 5–14, with i choosing the
    ''' header, label and positions. In the second section, row k (0 for "#1") reads names from
    ''' 5347+10k to 5356+10k and scores from 5265+5k to 5269+5k, so "#10" (k=9) uses 5437–5446 and
    ''' 5310–5314.
    ''' </summary>
    Public Sub godzilla()

        ' c receives the ten name bytes of the current row and f its five score bytes; each is
        ' overwritten on every pass.
        Dim c(9) As Byte
        Dim d As String
        Dim i As Integer
        Dim j As Integer
        Dim f(4) As Byte
        ' num and num2 are not cleared between passes, so a pass that sets only some entries reads
        ' the others from positions left by an earlier pass.
        Dim num(9) As Integer
        Dim num2(4) As Integer
        Dim piass As String
        Dim fenka As String
        ' piass is the row label put in front of each output line, padded to four characters in
        ' the score table so names line up.
        piass = ""
        For i = 0 To 14

            ' The first pass also prints the first header. The num(3..9) and num2 values set here
            ' are still read on passes 0–4, but only c(0) to c(2) are printed in that section.
            If i = 0 Then
                Console.WriteLine("5 MULTIBALLS CHAMPS")
                piass = "1) "
                num(0) = 5530
                num(1) = 5531
                num(2) = 5532
                num(3) = 5350
                num(4) = 5351
                num(5) = 5352
                num(6) = 5353
                num(7) = 5354
                num(8) = 5355
                num(9) = 5356
                num2(0) = 5265
                num2(1) = 5266
                num2(2) = 5267
                num2(3) = 5268
                num2(4) = 5269
            End If

            ' Passes 1–4 change only num(0..2), the three positions this section prints, so each
            ' entry's three characters come from three consecutive positions, 5530 + 3i onward.
            If i = 1 Then
                piass = "2) "
                num(0) = 5533
                num(1) = 5534
                num(2) = 5535
            End If

            If i = 2 Then
                piass = "3) "
                num(0) = 5536
                num(1) = 5537
                num(2) = 5538
            End If

            If i = 3 Then
                piass = "4) "
                num(0) = 5539
                num(1) = 5540
                num(2) = 5541
            End If

            If i = 4 Then
                piass = "5) "
                num(0) = 5542
                num(1) = 5543
                num(2) = 5544
            End If

            ' Opens the second section with a blank line and its header, and sets all ten name and
            ' five score positions because this section prints both.
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                piass = "#1  "
                num(0) = 5347
                num(1) = 5348
                num(2) = 5349
                num(3) = 5350
                num(4) = 5351
                num(5) = 5352
                num(6) = 5353
                num(7) = 5354
                num(8) = 5355
                num(9) = 5356
                num2(0) = 5265
                num2(1) = 5266
                num2(2) = 5267
                num2(3) = 5268
                num2(4) = 5269
            End If

            ' Each later pass moves the name positions up by 10 and the score positions up by 5
            ' from the row before.
            If i = 6 Then
                piass = "#2  "
                num(0) = 5357
                num(1) = 5358
                num(2) = 5359
                num(3) = 5360
                num(4) = 5361
                num(5) = 5362
                num(6) = 5363
                num(7) = 5364
                num(8) = 5365
                num(9) = 5366
                num2(0) = 5270
                num2(1) = 5271
                num2(2) = 5272
                num2(3) = 5273
                num2(4) = 5274
            End If

            If i = 7 Then
                piass = "#3  "
                num(0) = 5367
                num(1) = 5368
                num(2) = 5369
                num(3) = 5370
                num(4) = 5371
                num(5) = 5372
                num(6) = 5373
                num(7) = 5374
                num(8) = 5375
                num(9) = 5376
                num2(0) = 5275
                num2(1) = 5276
                num2(2) = 5277
                num2(3) = 5278
                num2(4) = 5279
            End If

            If i = 8 Then
                piass = "#4  "
                num(0) = 5377
                num(1) = 5378
                num(2) = 5379
                num(3) = 5380
                num(4) = 5381
                num(5) = 5382
                num(6) = 5383
                num(7) = 5384
                num(8) = 5385
                num(9) = 5386
                num2(0) = 5280
                num2(1) = 5281
                num2(2) = 5282
                num2(3) = 5283
                num2(4) = 5284
            End If

            If i = 9 Then
                piass = "#5  "
                num(0) = 5387
                num(1) = 5388
                num(2) = 5389
                num(3) = 5390
                num(4) = 5391
                num(5) = 5392
                num(6) = 5393
                num(7) = 5394
                num(8) = 5395
                num(9) = 5396
                num2(0) = 5285
                num2(1) = 5286
                num2(2) = 5287
                num2(3) = 5288
                num2(4) = 5289
            End If

            If i = 10 Then
                piass = "#6  "
                num(0) = 5397
                num(1) = 5398
                num(2) = 5399
                num(3) = 5400
                num(4) = 5401
                num(5) = 5402
                num(6) = 5403
                num(7) = 5404
                num(8) = 5405
                num(9) = 5406
                num2(0) = 5290
                num2(1) = 5291
                num2(2) = 5292
                num2(3) = 5293
                num2(4) = 5294
            End If

            If i = 11 Then
                piass = "#7  "
                num(0) = 5407
                num(1) = 5408
                num(2) = 5409
                num(3) = 5410
                num(4) = 5411
                num(5) = 5412
                num(6) = 5413
                num(7) = 5414
                num(8) = 5415
                num(9) = 5416
                num2(0) = 5295
                num2(1) = 5296
                num2(2) = 5297
                num2(3) = 5298
                num2(4) = 5299
            End If

            If i = 12 Then
                piass = "#8  "
                num(0) = 5417
                num(1) = 5418
                num(2) = 5419
                num(3) = 5420
                num(4) = 5421
                num(5) = 5422
                num(6) = 5423
                num(7) = 5424
                num(8) = 5425
                num(9) = 5426
                num2(0) = 5300
                num2(1) = 5301
                num2(2) = 5302
                num2(3) = 5303
                num2(4) = 5304
            End If

            If i = 13 Then
                piass = "#9  "
                num(0) = 5427
                num(1) = 5428
                num(2) = 5429
                num(3) = 5430
                num(4) = 5431
                num(5) = 5432
                num(6) = 5433
                num(7) = 5434
                num(8) = 5435
                num(9) = 5436
                num2(0) = 5305
                num2(1) = 5306
                num2(2) = 5307
                num2(3) = 5308
                num2(4) = 5309
            End If

            If i = 14 Then
                piass = "#10 "
                num(0) = 5437
                num(1) = 5438
                num(2) = 5439
                num(3) = 5440
                num(4) = 5441
                num(5) = 5442
                num(6) = 5443
                num(7) = 5444
                num(8) = 5445
                num(9) = 5446
                num2(0) = 5310
                num2(1) = 5311
                num2(2) = 5312
                num2(3) = 5313
                num2(4) = 5314
            End If

            ' Because each target is a Byte, each call reads a single byte, taken from the record
            ' number given as the third argument.
            FileGet(1, c(0), num(0))
            FileGet(1, c(1), num(1))
            FileGet(1, c(2), num(2))
            FileGet(1, c(3), num(3))
            FileGet(1, c(4), num(4))
            FileGet(1, c(5), num(5))
            FileGet(1, c(6), num(6))
            FileGet(1, c(7), num(7))
            FileGet(1, c(8), num(8))
            FileGet(1, c(9), num(9))

            ' The five score bytes are read on every pass, even in the first section where the
            ' score is not shown.
            FileGet(1, f(0), num2(0))
            FileGet(1, f(1), num2(1))
            FileGet(1, f(2), num2(2))
            FileGet(1, f(3), num2(3))
            FileGet(1, f(4), num2(4))

            ' First-section rows print only the label and the first three characters, with no
            ' score column.
            If (i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4) Then
                d = Chr(c(0)) & Chr(c(1)) & Chr(c(2))
                Console.WriteLine(piass & d)
            Else

                ' A name whose bytes 4–9 all equal 91 and whose bytes 2 and 3 match is shown as
                ' three characters plus seven spaces. That keeps the name column ten wide, so the
                ' score column stays aligned, and c(3) is not printed in this case.
                If (c(4) = 91 And c(5) = 91 And c(6) = 91 And c(7) = 91 And c(8) = 91 And c(9) = 91) And c(3) = c(2) Then
                    ' Only the three shown bytes need the replacement here: any byte of 91 becomes
                    ' 32, the space character code, before Chr builds the string.
                    For j = 0 To 2
                        If c(j) = 91 Then
                            c(j) = 32
                        End If
                    Next
                    d = Chr(c(0)) & Chr(c(1)) & Chr(c(2)) & "       "
                Else

                    ' Every one of the ten bytes with value 91 becomes a space, so the name always
                    ' yields exactly ten characters.
                    For j = 0 To 9
                        If c(j) = 91 Then
                            c(j) = 32
                        End If
                    Next
                    d = Chr(c(0)) & Chr(c(1)) & Chr(c(2)) & Chr(c(3)) & Chr(c(4)) & Chr(c(5)) & Chr(c(6)) & Chr(c(7)) & Chr(c(8)) & Chr(c(9))
                End If

                ' Hex of a byte gives its hex digits with no leading zero, and the multiplication
                ' converts that text to a number, so byte &H12 counts as 12. Weighting the five
                ' bytes by powers of 100 gives ten decimal digits: bytes 00 12 34 56 78 give 0 +
                ' 12000000 + 340000 + 5600 + 78 = 12345678. FormatNumber with 0 decimals adds the
                ' current culture's digit grouping, such as "12,345,678".
                fenka = FormatNumber(Hex(f(0)) * 100000000 + Hex(f(1)) * 1000000 + Hex(f(2)) * 10000 + Hex(f(3)) * 100 + Hex(f(4)), 0)

                ' Pads on the left until the text is at least 13 characters, which right-aligns
                ' scores. "12,345,678" (10 characters) gets three spaces, and text already longer
                ' than 12 characters is left unchanged.
                Do Until Len(fenka) > 12
                    fenka = " " & fenka
                Loop
                ' Each score line is the label, the ten-character name, three spaces, then the
                ' right-aligned score.
                Console.WriteLine(piass & d & "   " & fenka)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Prints one ten-row table with the same name and score formatting as godzilla's second
    ''' section. Row k (0 for "#1") reads names from 5276+10k to 5285+10k and scores from 5194+5k to
    ''' 5198+5k, so "#10" (k=9) uses 5366–5375 and 5239–5243.
    ''' </summary>
    Public Sub goldcue()

        Dim c(9) As Byte
        Dim d As String
        Dim i As Integer
        Dim j As Integer
        Dim f(4) As Byte
        Dim num(9) As Integer
        Dim num2(4) As Integer
        Dim piass As String
        Dim fenka As String
        piass = ""
        ' The header is printed only on the first pass. Every pass sets all fifteen positions, so
        ' no position carries over from an earlier row.
        For i = 0 To 9
            If i = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                piass = "#1  "
                num(0) = 5276
                num(1) = 5277
                num(2) = 5278
                num(3) = 5279
                num(4) = 5280
                num(5) = 5281
                num(6) = 5282
                num(7) = 5283
                num(8) = 5284
                num(9) = 5285
                num2(0) = 5194
                num2(1) = 5195
                num2(2) = 5196
                num2(3) = 5197
                num2(4) = 5198
            End If

            If i = 1 Then
                piass = "#2  "
                num(0) = 5286
                num(1) = 5287
                num(2) = 5288
                num(3) = 5289
                num(4) = 5290
                num(5) = 5291
                num(6) = 5292
                num(7) = 5293
                num(8) = 5294
                num(9) = 5295
                num2(0) = 5199
                num2(1) = 5200
                num2(2) = 5201
                num2(3) = 5202
                num2(4) = 5203
            End If

            If i = 2 Then
                piass = "#3  "
                num(0) = 5296
                num(1) = 5297
                num(2) = 5298
                num(3) = 5299
                num(4) = 5300
                num(5) = 5301
                num(6) = 5302
                num(7) = 5303
                num(8) = 5304
                num(9) = 5305
                num2(0) = 5204
                num2(1) = 5205
                num2(2) = 5206
                num2(3) = 5207
                num2(4) = 5208
            End If

            If i = 3 Then
                piass = "#4  "
                num(0) = 5306
                num(1) = 5307
                num(2) = 5308
                num(3) = 5309
                num(4) = 5310
                num(5) = 5311
                num(6) = 5312
                num(7) = 5313
                num(8) = 5314
                num(9) = 5315
                num2(0) = 5209
                num2(1) = 5210
                num2(2) = 5211
                num2(3) = 5212
                num2(4) = 5213
            End If

            If i = 4 Then
                piass = "#5  "
                num(0) = 5316
                num(1) = 5317
                num(2) = 5318
                num(3) = 5319
                num(4) = 5320
                num(5) = 5321
                num(6) = 5322
                num(7) = 5323
                num(8) = 5324
                num(9) = 5325
                num2(0) = 5214
                num2(1) = 5215
                num2(2) = 5216
                num2(3) = 5217
                num2(4) = 5218
            End If

            If i = 5 Then
                piass = "#6  "
                num(0) = 5326
                num(1) = 5327
                num(2) = 5328
                num(3) = 5329
                num(4) = 5330
                num(5) = 5331
                num(6) = 5332
                num(7) = 5333
                num(8) = 5334
                num(9) = 5335
                num2(0) = 5219
                num2(1) = 5220
                num2(2) = 5221
                num2(3) = 5222
                num2(4) = 5223
            End If

            If i = 6 Then
                piass = "#7  "
                num(0) = 5336
                num(1) = 5337
                num(2) = 5338
                num(3) = 5339
                num(4) = 5340
                num(5) = 5341
                num(6) = 5342
                num(7) = 5343
                num(8) = 5344
                num(9) = 5345
                num2(0) = 5224
                num2(1) = 5225
                num2(2) = 5226
                num2(3) = 5227
                num2(4) = 5228
            End If

            If i = 7 Then
                piass = "#8  "
                num(0) = 5346
                num(1) = 5347
                num(2) = 5348
                num(3) = 5349
                num(4) = 5350
                num(5) = 5351
                num(6) = 5352
                num(7) = 5353
                num(8) = 5354
                num(9) = 5355
                num2(0) = 5229
                num2(1) = 5230
                num2(2) = 5231
                num2(3) = 5232
                num2(4) = 5233
            End If

            If i = 8 Then
                piass = "#9  "
                num(0) = 5356
                num(1) = 5357
                num(2) = 5358
                num(3) = 5359
                num(4) = 5360
                num(5) = 5361
                num(6) = 5362
                num(7) = 5363
                num(8) = 5364
                num(9) = 5365
                num2(0) = 5234
                num2(1) = 5235
                num2(2) = 5236
                num2(3) = 5237
                num2(4) = 5238
            End If

            If i = 9 Then
                piass = "#10 "
                num(0) = 5366
                num(1) = 5367
                num(2) = 5368
                num(3) = 5369
                num(4) = 5370
                num(5) = 5371
                num(6) = 5372
                num(7) = 5373
                num(8) = 5374
                num(9) = 5375
                num2(0) = 5239
                num2(1) = 5240
                num2(2) = 5241
                num2(3) = 5242
                num2(4) = 5243
            End If


            ' Each call reads one byte into a Byte element from the record number held in num.
            FileGet(1, c(0), num(0))
            FileGet(1, c(1), num(1))
            FileGet(1, c(2), num(2))
            FileGet(1, c(3), num(3))
            FileGet(1, c(4), num(4))
            FileGet(1, c(5), num(5))
            FileGet(1, c(6), num(6))
            FileGet(1, c(7), num(7))
            FileGet(1, c(8), num(8))
            FileGet(1, c(9), num(9))

            ' The five score bytes for the row come from consecutive positions, 5 per row.
            FileGet(1, f(0), num2(0))
            FileGet(1, f(1), num2(1))
            FileGet(1, f(2), num2(2))
            FileGet(1, f(3), num2(3))
            FileGet(1, f(4), num2(4))


            ' Same three-character rule as in godzilla: bytes 4–9 all equal to 91 and bytes 2 and
            ' 3 equal give three characters plus seven spaces, keeping the name column ten wide.
            If (c(4) = 91 And c(5) = 91 And c(6) = 91 And c(7) = 91 And c(8) = 91 And c(9) = 91) And c(3) = c(2) Then
                For j = 0 To 2
                    If c(j) = 91 Then
                        c(j) = 32
                    End If
                Next
                d = Chr(c(0)) & Chr(c(1)) & Chr(c(2)) & "       "
            Else

                ' Otherwise all ten bytes are shown, with any byte of 91 replaced by 32, the space
                ' code, so the name is ten characters.
                For j = 0 To 9
                    If c(j) = 91 Then
                        c(j) = 32
                    End If
                Next
                d = Chr(c(0)) & Chr(c(1)) & Chr(c(2)) & Chr(c(3)) & Chr(c(4)) & Chr(c(5)) & Chr(c(6)) & Chr(c(7)) & Chr(c(8)) & Chr(c(9))
            End If

            ' Each byte's hex digits are read as two decimal digits and weighted by powers of 100.
            ' For example, 00 00 01 23 45 gives 1*10000 + 23*100 + 45 = 12345, which formats as
            ' "12,345" with the current culture's grouping.
            fenka = FormatNumber(Hex(f(0)) * 100000000 + Hex(f(1)) * 1000000 + Hex(f(2)) * 10000 + Hex(f(3)) * 100 + Hex(f(4)), 0)

            ' Left-pads to at least 13 characters, so "12,345" gets seven spaces and all scores
            ' end in the same column.
            Do Until Len(fenka) > 12
                fenka = " " & fenka
            Loop
            Console.WriteLine(piass & d & "   " & fenka)

        Next
    End Sub


End Module
