' Prints high-score tables by reading fixed byte positions from whatever file the caller has
' already opened as file number 1. Each sub steps a counter through the ranked rows. For each row
' it sets the positions of three initial bytes and five score bytes, reads them with FileGet,
' turns the initials into text with Chr, and rebuilds the score from bytes that each hold two
' decimal digits. Most subs end with an extra row that prints only a name, sometimes with a
' caption or a count. The subs only read from file 1 at explicit positions, so they can be called
' in any order as long as the file is open.
Partial Module Module1

    ''' <summary>
    ''' Prints six ranked rows and then one trailing name under a fixed caption. Row k (0 to 5)
    ''' takes its initials from positions 5307 + 3k and its score from 5245 + 5k, so row 2 (#3) uses
    ''' 5313 to 5315 and 5255 to 5259.
    ''' </summary>
    Public Sub apollo13()
        ' Raw bytes of the three initials for the current row, later turned into characters one
        ' byte each.
        Dim waluta(2) As Byte
        Dim keyses As String
        Dim address(2) As Integer
        ' Five score bytes, most significant first, each expected to hold two decimal digits in
        ' its two hex nibbles.
        Dim reading(4) As Byte
        Dim address2(4) As Integer
        Dim h As String
        Dim mark As String
        
        mark = ""
        ' Passes 0 to 5 select the ranked rows and pass 6 selects the trailing name-only row; only
        ' one of the If blocks below matches on each pass.
        For alfa = 0 To 6
            If alfa = 0 Then
                ' The heading is printed inside the first pass, so it appears once, right before
                ' row #1.
                Console.WriteLine("HIGH SCORES")
                mark = "#1 "
                address(0) = 5307
                address(1) = 5308
                address(2) = 5309
                address2(0) = 5245
                address2(1) = 5246
                address2(2) = 5247
                address2(3) = 5248
                address2(4) = 5249
            End If
            If alfa = 1 Then
                mark = "#2 "
                address(0) = 5310
                address(1) = 5311
                address(2) = 5312
                address2(0) = 5250
                address2(1) = 5251
                address2(2) = 5252
                address2(3) = 5253
                address2(4) = 5254
            End If
            If alfa = 2 Then
                mark = "#3 "
                address(0) = 5313
                address(1) = 5314
                address(2) = 5315
                address2(0) = 5255
                address2(1) = 5256
                address2(2) = 5257
                address2(3) = 5258
                address2(4) = 5259
            End If
            If alfa = 3 Then
                mark = "#4 "
                address(0) = 5316
                address(1) = 5317
                address(2) = 5318
                address2(0) = 5260
                address2(1) = 5261
                address2(2) = 5262
                address2(3) = 5263
                address2(4) = 5264
            End If
            If alfa = 4 Then
                mark = "#5 "
                address(0) = 5319
                address(1) = 5320
                address(2) = 5321
                address2(0) = 5265
                address2(1) = 5266
                address2(2) = 5267
                address2(3) = 5268
                address2(4) = 5269
            End If
            If alfa = 5 Then
                mark = "#6 "
                address(0) = 5322
                address(1) = 5323
                address(2) = 5324
                address2(0) = 5270
                address2(1) = 5271
                address2(2) = 5272
                address2(3) = 5273
                address2(4) = 5274
            End If
            ' Only the initial positions change here; address2 still holds the row #6 positions,
            ' so the five score reads below still run but their bytes are not printed on this
            ' pass.
            If alfa = 6 Then
                Console.WriteLine()
                mark = ""
                address(0) = 5407
                address(1) = 5408
                address(2) = 5409
            End If
            ' Each FileGet reads one byte at the given position of file 1, so these eight reads do
            ' not depend on each other or on any earlier read position.
            FileGet(1, waluta(0), address(0))
            FileGet(1, waluta(1), address(1))
            FileGet(1, waluta(2), address(2))
            FileGet(1, reading(0), address2(0))
            FileGet(1, reading(1), address2(1))
            FileGet(1, reading(2), address2(2))
            FileGet(1, reading(3), address2(3))
            FileGet(1, reading(4), address2(4))
            ' Each byte becomes one character by its code, so bytes 65, 66, 67 give "ABC".
            keyses = Chr(waluta(0)) & Chr(waluta(1)) & Chr(waluta(2))
            ' The trailing row prints the name and then a fixed caption, each on its own line, and
            ' skips score formatting entirely.
            If alfa = 6 Then
                Console.WriteLine(keyses)
                Console.WriteLine("PLAYED 13-BALL MULTIBALL")
            Else
                ' Hex gives each byte's hex text, which reads as its two decimal digits when both
                ' nibbles are 0 to 9. That text is converted to a number and weighted by its
                ' place. Bytes 00 12 34 56 78 give 0 + 12·1,000,000 + 34·10,000 + 56·100 + 78 =
                ' 12,345,678, and FormatNumber with no decimals adds digit grouping. A nibble
                ' above 9 yields letters, and that text cannot convert to a number.
                h = FormatNumber(Hex(reading(0)) * 100000000 + Hex(reading(1)) * 1000000 + Hex(reading(2)) * 10000 + Hex(reading(3)) * 100 + Hex(reading(4)), 0)
                ' Left-pads the score to 13 characters so scores line up on the right:
                ' "12,345,678" (10 characters) gets three spaces. Text that is already 13
                ' characters or longer stays as it is.
                Do While Len(h) <= 12
                    h = " " & h
                Loop
                ' Row layout is rank tag, three initials, three spaces, then the padded score.
                Console.WriteLine(mark & keyses & "   " & h)
            End If
        Next alfa
    End Sub

    ''' <summary>
    ''' Uses exactly the same positions as apollo13 for all six ranked rows and for the name-only
    ''' row. It differs only in its caption, which is printed before the name rather than after it.
    ''' </summary>
    Public Sub gldneye()
        Dim waluta(2) As Byte
        Dim keyses As String
        Dim address(2) As Integer
        Dim reading(4) As Byte
        Dim address2(4) As Integer
        Dim h As String
        Dim mark As String

        mark = ""
        ' Seven passes: six ranked rows, then the trailing name. Row k reads initials at 5307 + 3k
        ' and score bytes at 5245 + 5k.
        For alfa = 0 To 6
            If alfa = 0 Then
                Console.WriteLine("HIGH SCORES")
                mark = "#1 "
                address(0) = 5307
                address(1) = 5308
                address(2) = 5309
                address2(0) = 5245
                address2(1) = 5246
                address2(2) = 5247
                address2(3) = 5248
                address2(4) = 5249
            End If
            If alfa = 1 Then
                mark = "#2 "
                address(0) = 5310
                address(1) = 5311
                address(2) = 5312
                address2(0) = 5250
                address2(1) = 5251
                address2(2) = 5252
                address2(3) = 5253
                address2(4) = 5254
            End If
            If alfa = 2 Then
                mark = "#3 "
                address(0) = 5313
                address(1) = 5314
                address(2) = 5315
                address2(0) = 5255
                address2(1) = 5256
                address2(2) = 5257
                address2(3) = 5258
                address2(4) = 5259
            End If
            If alfa = 3 Then
                mark = "#4 "
                address(0) = 5316
                address(1) = 5317
                address(2) = 5318
                address2(0) = 5260
                address2(1) = 5261
                address2(2) = 5262
                address2(3) = 5263
                address2(4) = 5264
            End If
            If alfa = 4 Then
                mark = "#5 "
                address(0) = 5319
                address(1) = 5320
                address(2) = 5321
                address2(0) = 5265
                address2(1) = 5266
                address2(2) = 5267
                address2(3) = 5268
                address2(4) = 5269
            End If
            If alfa = 5 Then
                mark = "#6 "
                address(0) = 5322
                address(1) = 5323
                address(2) = 5324
                address2(0) = 5270
                address2(1) = 5271
                address2(2) = 5272
                address2(3) = 5273
                address2(4) = 5274
            End If
            ' The caption is printed here, before the reads, so it comes out above the name that
            ' the pass-6 branch prints further down.
            If alfa = 6 Then
                Console.WriteLine()
                Console.WriteLine("SATELLITE JACKPOT")
                mark = ""
                address(0) = 5407
                address(1) = 5408
                address(2) = 5409
            End If
            ' All eight reads run on every pass, including the last one, whose score bytes come
            ' from the row #6 positions still left in address2.
            FileGet(1, waluta(0), address(0))
            FileGet(1, waluta(1), address(1))
            FileGet(1, waluta(2), address(2))
            FileGet(1, reading(0), address2(0))
            FileGet(1, reading(1), address2(1))
            FileGet(1, reading(2), address2(2))
            FileGet(1, reading(3), address2(3))
            FileGet(1, reading(4), address2(4))
            ' The name is always exactly three characters, one per byte, whatever the byte values
            ' are.
            keyses = Chr(waluta(0)) & Chr(waluta(1)) & Chr(waluta(2))
            If alfa = 6 Then
                Console.WriteLine(keyses)
            Else
                ' Same place-value rebuild as in apollo13. Bytes 01 00 00 00 00 give 100,000,000,
                ' which formats to "100,000,000" (11 characters) and is padded with two spaces.
                h = FormatNumber(Hex(reading(0)) * 100000000 + Hex(reading(1)) * 1000000 + Hex(reading(2)) * 10000 + Hex(reading(3)) * 100 + Hex(reading(4)), 0)
                Do While Len(h) <= 12
                    h = " " & h
                Loop
                ' The three-character initials keep the rank tag and score columns aligned from
                ' row to row.
                Console.WriteLine(mark & keyses & "   " & h)
            End If
        Next alfa
    End Sub

    ''' <summary>
    ''' Same flow with the blocks shifted: initials start at 5327 and scores at 5265, so row k uses
    ''' 5327 + 3k and 5265 + 5k. The name-only row reads 5432 to 5434 and follows a caption line.
    ''' </summary>
    Public Sub twst_405()
        Dim waluta(2) As Byte
        Dim keyses As String
        Dim address(2) As Integer
        Dim reading(4) As Byte
        Dim address2(4) As Integer
        Dim h As String
        Dim mark As String

        mark = ""
        ' Pass 6 is the trailing name row; passes 0 to 5 are ranks #1 to #6.
        For alfa = 0 To 6
            If alfa = 0 Then
                Console.WriteLine("HIGH SCORES")
                mark = "#1 "
                address(0) = 5327
                address(1) = 5328
                address(2) = 5329
                address2(0) = 5265
                address2(1) = 5266
                address2(2) = 5267
                address2(3) = 5268
                address2(4) = 5269
            End If
            If alfa = 1 Then
                mark = "#2 "
                address(0) = 5330
                address(1) = 5331
                address(2) = 5332
                address2(0) = 5270
                address2(1) = 5271
                address2(2) = 5272
                address2(3) = 5273
                address2(4) = 5274
            End If
            If alfa = 2 Then
                mark = "#3 "
                address(0) = 5333
                address(1) = 5334
                address(2) = 5335
                address2(0) = 5275
                address2(1) = 5276
                address2(2) = 5277
                address2(3) = 5278
                address2(4) = 5279
            End If
            If alfa = 3 Then
                mark = "#4 "
                address(0) = 5336
                address(1) = 5337
                address(2) = 5338
                address2(0) = 5280
                address2(1) = 5281
                address2(2) = 5282
                address2(3) = 5283
                address2(4) = 5284
            End If
            If alfa = 4 Then
                mark = "#5 "
                address(0) = 5339
                address(1) = 5340
                address(2) = 5341
                address2(0) = 5285
                address2(1) = 5286
                address2(2) = 5287
                address2(3) = 5288
                address2(4) = 5289
            End If
            If alfa = 5 Then
                mark = "#6 "
                address(0) = 5342
                address(1) = 5343
                address(2) = 5344
                address2(0) = 5290
                address2(1) = 5291
                address2(2) = 5292
                address2(3) = 5293
                address2(4) = 5294
            End If
            ' Blank line and caption first, then only the name positions are reset for the final
            ' pass.
            If alfa = 6 Then
                Console.WriteLine()
                Console.WriteLine("TRIPLE JACKPOT")
                mark = ""
                address(0) = 5432
                address(1) = 5433
                address(2) = 5434
            End If
            FileGet(1, waluta(0), address(0))
            FileGet(1, waluta(1), address(1))
            FileGet(1, waluta(2), address(2))
            FileGet(1, reading(0), address2(0))
            FileGet(1, reading(1), address2(1))
            FileGet(1, reading(2), address2(2))
            FileGet(1, reading(3), address2(3))
            FileGet(1, reading(4), address2(4))
            keyses = Chr(waluta(0)) & Chr(waluta(1)) & Chr(waluta(2))
            If alfa = 6 Then
                Console.WriteLine(keyses)
            Else
                ' With five bytes of 99 the largest value is 9,999,999,999. With comma grouping
                ' that is "9,999,999,999", exactly 13 characters, so the padding loop adds
                ' nothing.
                h = FormatNumber(Hex(reading(0)) * 100000000 + Hex(reading(1)) * 1000000 + Hex(reading(2)) * 10000 + Hex(reading(3)) * 100 + Hex(reading(4)), 0)
                Do While Len(h) <= 12
                    h = " " & h
                Loop
                ' The trailing pass never reaches this line, so its leftover score bytes are not
                ' shown.
                Console.WriteLine(mark & keyses & "   " & h)
            End If
        Next alfa


    End Sub

    ''' <summary>
    ''' Identical positions to twst_405, for both the ranked rows and the name at 5432 to 5434; only
    ''' the caption text differs.
    ''' </summary>
    Public Sub id4()
        Dim waluta(2) As Byte
        Dim keyses As String
        Dim address(2) As Integer
        Dim reading(4) As Byte
        Dim address2(4) As Integer
        Dim h As String
        Dim mark As String


        mark = ""
        ' The loop counter is declared by the For itself; each pass sets every position that pass
        ' needs before reading.
        For alfa = 0 To 6
            If alfa = 0 Then
                Console.WriteLine("HIGH SCORES")
                mark = "#1 "
                address(0) = 5327
                address(1) = 5328
                address(2) = 5329
                address2(0) = 5265
                address2(1) = 5266
                address2(2) = 5267
                address2(3) = 5268
                address2(4) = 5269
            End If
            If alfa = 1 Then
                mark = "#2 "
                address(0) = 5330
                address(1) = 5331
                address(2) = 5332
                address2(0) = 5270
                address2(1) = 5271
                address2(2) = 5272
                address2(3) = 5273
                address2(4) = 5274
            End If
            If alfa = 2 Then
                mark = "#3 "
                address(0) = 5333
                address(1) = 5334
                address(2) = 5335
                address2(0) = 5275
                address2(1) = 5276
                address2(2) = 5277
                address2(3) = 5278
                address2(4) = 5279
            End If
            If alfa = 3 Then
                mark = "#4 "
                address(0) = 5336
                address(1) = 5337
                address(2) = 5338
                address2(0) = 5280
                address2(1) = 5281
                address2(2) = 5282
                address2(3) = 5283
                address2(4) = 5284
            End If
            If alfa = 4 Then
                mark = "#5 "
                address(0) = 5339
                address(1) = 5340
                address(2) = 5341
                address2(0) = 5285
                address2(1) = 5286
                address2(2) = 5287
                address2(3) = 5288
                address2(4) = 5289
            End If
            If alfa = 5 Then
                mark = "#6 "
                address(0) = 5342
                address(1) = 5343
                address(2) = 5344
                address2(0) = 5290
                address2(1) = 5291
                address2(2) = 5292
                address2(3) = 5293
                address2(4) = 5294
            End If
            ' The caption goes out on its own line after a blank line, above the name read on this
            ' pass.
            If alfa = 6 Then
                Console.WriteLine()
                Console.WriteLine("ID4 SUPER JACKPOT")
                mark = ""
                address(0) = 5432
                address(1) = 5433
                address(2) = 5434
            End If
            ' On pass 6 the score reads still use the row #6 positions in address2, and their
            ' results are ignored.
            FileGet(1, waluta(0), address(0))
            FileGet(1, waluta(1), address(1))
            FileGet(1, waluta(2), address(2))
            FileGet(1, reading(0), address2(0))
            FileGet(1, reading(1), address2(1))
            FileGet(1, reading(2), address2(2))
            FileGet(1, reading(3), address2(3))
            FileGet(1, reading(4), address2(4))
            keyses = Chr(waluta(0)) & Chr(waluta(1)) & Chr(waluta(2))
            If alfa = 6 Then
                Console.WriteLine(keyses)
            Else
                ' Multiplying the Hex text by a number relies on late-bound conversion of that
                ' text to a number; a byte such as &H07 gives "7", which is still weighted
                ' correctly as 7.
                h = FormatNumber(Hex(reading(0)) * 100000000 + Hex(reading(1)) * 1000000 + Hex(reading(2)) * 10000 + Hex(reading(3)) * 100 + Hex(reading(4)), 0)
                Do While Len(h) <= 12
                    h = " " & h
                Loop
                ' Ranked rows only; the tag comes from mark, set in the matching If block above.
                Console.WriteLine(mark & keyses & "   " & h)
            End If
        Next alfa



    End Sub

    ''' <summary>
    ''' Same ranked-row positions as twst_405 under its own heading. The trailing row reads initials
    ''' from 5431 to 5433 and a single count byte from 5434, printing that count in place of a
    ''' score.
    ''' </summary>
    Public Sub spacejam()
        Dim waluta(2) As Byte
        Dim keyses As String
        Dim address(2) As Integer
        Dim reading(4) As Byte
        Dim address2(4) As Integer
        Dim h As String
        Dim mark As String


        mark = ""
        ' Passes 0 to 5 give ranks #1 to #6; pass 6 gives the name and count.
        For alfa = 0 To 6
            If alfa = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                mark = "#1 "
                address(0) = 5327
                address(1) = 5328
                address(2) = 5329
                address2(0) = 5265
                address2(1) = 5266
                address2(2) = 5267
                address2(3) = 5268
                address2(4) = 5269
            End If
            If alfa = 1 Then
                mark = "#2 "
                address(0) = 5330
                address(1) = 5331
                address(2) = 5332
                address2(0) = 5270
                address2(1) = 5271
                address2(2) = 5272
                address2(3) = 5273
                address2(4) = 5274
            End If
            If alfa = 2 Then
                mark = "#3 "
                address(0) = 5333
                address(1) = 5334
                address(2) = 5335
                address2(0) = 5275
                address2(1) = 5276
                address2(2) = 5277
                address2(3) = 5278
                address2(4) = 5279
            End If
            If alfa = 3 Then
                mark = "#4 "
                address(0) = 5336
                address(1) = 5337
                address(2) = 5338
                address2(0) = 5280
                address2(1) = 5281
                address2(2) = 5282
                address2(3) = 5283
                address2(4) = 5284
            End If
            If alfa = 4 Then
                mark = "#5 "
                address(0) = 5339
                address(1) = 5340
                address(2) = 5341
                address2(0) = 5285
                address2(1) = 5286
                address2(2) = 5287
                address2(3) = 5288
                address2(4) = 5289
            End If
            If alfa = 5 Then
                mark = "#6 "
                address(0) = 5342
                address(1) = 5343
                address(2) = 5344
                address2(0) = 5290
                address2(1) = 5291
                address2(2) = 5292
                address2(3) = 5293
                address2(4) = 5294
            End If
            ' address2(0) is reassigned so that reading(0) picks up the count byte at 5434.
            ' address2(1) to (4) keep the row #6 positions, and those bytes go unused.
            If alfa = 6 Then
                Console.WriteLine()
                mark = ""
                address(0) = 5431
                address(1) = 5432
                address(2) = 5433
                address2(0) = 5434
            End If
            ' The initials for the trailing row start one position earlier than in twst_405 and
            ' id4, at 5431.
            FileGet(1, waluta(0), address(0))
            FileGet(1, waluta(1), address(1))
            FileGet(1, waluta(2), address(2))
            FileGet(1, reading(0), address2(0))
            FileGet(1, reading(1), address2(1))
            FileGet(1, reading(2), address2(2))
            FileGet(1, reading(3), address2(3))
            FileGet(1, reading(4), address2(4))
            keyses = Chr(waluta(0)) & Chr(waluta(1)) & Chr(waluta(2))
            If alfa = 6 Then
                Console.WriteLine(keyses)
                ' The count is shown through Hex as two decimal digits: &H12 shows as "12", and
                ' &H07 as "7" because Hex drops the leading zero.
                Console.WriteLine(Hex(reading(0)) & " BASKETS IN A ROW!")
            Else
                ' Ranked-row score rebuild, the same as in the subs above.
                h = FormatNumber(Hex(reading(0)) * 100000000 + Hex(reading(1)) * 1000000 + Hex(reading(2)) * 10000 + Hex(reading(3)) * 100 + Hex(reading(4)), 0)
                Do While Len(h) <= 12
                    h = " " & h
                Loop
                ' Rank tag, initials, three spaces and the 13-character padded score.
                Console.WriteLine(mark & keyses & "   " & h)
            End If
        Next alfa

    End Sub


    ''' <summary>
    ''' Prints only six ranked rows, using the same positions as twst_405, with no trailing name
    ''' row.
    ''' </summary>
    Public Sub swtril41()
        Dim waluta(2) As Byte
        Dim keyses As String
        Dim address(2) As Integer
        Dim reading(4) As Byte
        Dim address2(4) As Integer
        Dim h As String
        Dim mark As String


        mark = ""
        ' The loop stops at 5, so there is no special last pass, and every pass reads, formats and
        ' prints a full score row.
        For alfa = 0 To 5
            If alfa = 0 Then
                Console.WriteLine("BEST JEDI'S")
                mark = "#1 "
                address(0) = 5327
                address(1) = 5328
                address(2) = 5329
                address2(0) = 5265
                address2(1) = 5266
                address2(2) = 5267
                address2(3) = 5268
                address2(4) = 5269
            End If
            If alfa = 1 Then
                mark = "#2 "
                address(0) = 5330
                address(1) = 5331
                address(2) = 5332
                address2(0) = 5270
                address2(1) = 5271
                address2(2) = 5272
                address2(3) = 5273
                address2(4) = 5274
            End If
            If alfa = 2 Then
                mark = "#3 "
                address(0) = 5333
                address(1) = 5334
                address(2) = 5335
                address2(0) = 5275
                address2(1) = 5276
                address2(2) = 5277
                address2(3) = 5278
                address2(4) = 5279
            End If
            If alfa = 3 Then
                mark = "#4 "
                address(0) = 5336
                address(1) = 5337
                address(2) = 5338
                address2(0) = 5280
                address2(1) = 5281
                address2(2) = 5282
                address2(3) = 5283
                address2(4) = 5284
            End If
            If alfa = 4 Then
                mark = "#5 "
                address(0) = 5339
                address(1) = 5340
                address(2) = 5341
                address2(0) = 5285
                address2(1) = 5286
                address2(2) = 5287
                address2(3) = 5288
                address2(4) = 5289
            End If
            If alfa = 5 Then
                mark = "#6 "
                address(0) = 5342
                address(1) = 5343
                address(2) = 5344
                address2(0) = 5290
                address2(1) = 5291
                address2(2) = 5292
                address2(3) = 5293
                address2(4) = 5294
            End If
            ' Row k reads initials at 5327 + 3k; for rank #6 (k = 5) that is 5342 to 5344.
            FileGet(1, waluta(0), address(0))
            FileGet(1, waluta(1), address(1))
            FileGet(1, waluta(2), address(2))
            FileGet(1, reading(0), address2(0))
            FileGet(1, reading(1), address2(1))
            FileGet(1, reading(2), address2(2))
            FileGet(1, reading(3), address2(3))
            FileGet(1, reading(4), address2(4))
            keyses = Chr(waluta(0)) & Chr(waluta(1)) & Chr(waluta(2))
            ' The rank #6 score comes from bytes 5290 to 5294. Bytes 00 00 05 00 00 give 5·10,000
            ' = 50,000, shown as "50,000" and padded with seven spaces to 13 characters.
            h = FormatNumber(Hex(reading(0)) * 100000000 + Hex(reading(1)) * 1000000 + Hex(reading(2)) * 10000 + Hex(reading(3)) * 100 + Hex(reading(4)), 0)
            Do While Len(h) <= 12
                h = " " & h
            Loop
            ' Each pass prints exactly one line, so the output is the heading plus six rows.
            Console.WriteLine(mark & keyses & "   " & h)
        Next alfa


    End Sub


End Module
