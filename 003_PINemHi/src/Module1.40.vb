' Prints a game's saved score tables to the console by reading single bytes from file number 1,
' which must already be open before any of these routines runs. Each routine steps a loop index
' through a chain of If blocks. Each block picks a heading, a rank prefix and the byte positions
' for one entry, and then the routine reads three name bytes and five value bytes and prints them.
' Passes 0 to 4 use the same layout in every routine: names start at 3341 and values at 3366, with
' each rank five positions after the last. The remaining passes read a single-value record whose
' positions and printing differ per routine. Value bytes are treated as packed decimal digits, two
' per byte, by turning each byte's hex text back into a number.
Partial Module Module1

    ''' <summary>
    ''' Prints five ranked standings, a lap time record and a highest ball score. The loop index
    ''' alone decides which entry is read, so the If blocks must set every position used before the
    ''' reads below.
    ''' </summary>
    Public Sub andretti()
        ' chimp holds the three name characters and num up to five value bytes; both are
        ' overwritten on every pass.
        Dim chimp(2) As Byte
        Dim g As String
        Dim loc() As Integer
        Dim num(4) As Byte

        Dim locs() As Integer
        Dim x As Integer
        Dim w As String
        Dim z As String

        ' loc keeps three name positions and locs five value positions. They persist across
        ' passes, so a pass that sets fewer positions reads the rest from the previous pass's
        ' values.
        ReDim loc(2)
        ReDim locs(4)

        g = ""
        ' Passes 0 to 4 are ranks 1 to 5, pass 5 is the lap record and pass 6 is the ball score.
        ' Only pass 0 prints the STANDINGS heading, so ranks 2 to 5 follow it directly.
        For x = 0 To 6
            If x = 0 Then 'STANDINGS
                Console.WriteLine("STANDINGS")
                g = "1) "
                ' Rank names sit five positions apart (3341, 3346, 3351, 3356, 3361), three bytes
                ' each.
                loc(0) = 3341
                loc(1) = 3342
                loc(2) = 3343

                ' Rank values are five consecutive bytes, and the next rank starts right after
                ' them: 3366 to 3370 for rank 1, 3371 to 3375 for rank 2.
                locs(0) = 3366
                locs(1) = 3367
                locs(2) = 3368
                locs(3) = 3369
                locs(4) = 3370
            End If
            If x = 1 Then 'STANDINGS
                g = "2) "
                loc(0) = 3346
                loc(1) = 3347
                loc(2) = 3348

                locs(0) = 3371
                locs(1) = 3372
                locs(2) = 3373
                locs(3) = 3374
                locs(4) = 3375
            End If
            If x = 2 Then 'STANDINGS
                g = "3) "
                loc(0) = 3351
                loc(1) = 3352
                loc(2) = 3353

                locs(0) = 3376
                locs(1) = 3377
                locs(2) = 3378
                locs(3) = 3379
                locs(4) = 3380
            End If
            If x = 3 Then 'STANDINGS
                g = "4) "
                loc(0) = 3356
                loc(1) = 3357
                loc(2) = 3358

                locs(0) = 3381
                locs(1) = 3382
                locs(2) = 3383
                locs(3) = 3384
                locs(4) = 3385
            End If
            If x = 4 Then 'STANDINGS
                g = "5) "
                loc(0) = 3361
                loc(1) = 3362
                loc(2) = 3363

                locs(0) = 3386
                locs(1) = 3387
                locs(2) = 3388
                locs(3) = 3389
                locs(4) = 3390
            End If
            If x = 5 Then
                Console.WriteLine()
                ' Clearing g drops the rank prefix for the single-record entries.
                g = ""
                loc(0) = 1617
                loc(1) = 1618
                loc(2) = 1619

                ' Only the first value position changes here. locs(1) to locs(4) still hold 3387
                ' to 3390 from pass 4, and those bytes are read but not used by the lap-time
                ' output.
                locs(0) = 3453
            End If
            If x = 6 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST BALL SCORE")
                g = ""
                loc(0) = 1622
                loc(1) = 1623
                loc(2) = 1624

                ' Unlike the lap record, the ball score uses all five value bytes and goes through
                ' the ranked-value formatting with an empty prefix.
                locs(0) = 3470
                locs(1) = 3471
                locs(2) = 3472
                locs(3) = 3473
                locs(4) = 3474
            End If
            ' Each FileGet reads one Byte from file number 1 at the given position. Every read
            ' names its own position, so the order of these eight reads does not change the
            ' result.
            FileGet(1, chimp(0), loc(0))
            FileGet(1, chimp(1), loc(1))
            FileGet(1, chimp(2), loc(2))
            FileGet(1, num(0), locs(0))
            FileGet(1, num(1), locs(1))
            FileGet(1, num(2), locs(2))
            FileGet(1, num(3), locs(3))
            FileGet(1, num(4), locs(4))
            ' Each name byte becomes one character through Chr, giving a three-character name.
            z = Chr(chimp(0)) & Chr(chimp(1)) & Chr(chimp(2))

            If x = 5 Then
                Console.WriteLine("LAP TIME RECORD")
                Console.WriteLine(z)
                ' The high nibble is printed as the whole part and the second hex digit as the
                ' tenths, followed by a fixed zero, so byte &H45 prints "4.50". The tenths digit
                ' is taken from the low nibble, so bytes below &H10 print as well.
                Console.WriteLine((num(0) >> 4) & "." & Hex(num(0) And &HF) & "0")
                ' Skips the ranked-value formatting below, which would otherwise print the lap
                ' record a second time.
                Continue For
            End If

            ' Each byte's hex text is parsed as a decimal number, so a byte holds two decimal
            ' digits and the five bytes form a ten-digit value. For example, bytes 00 01 23 45 67
            ' give 1*1000000 + 23*10000 + 45*100 + 67 = 1234567. FormatNumber with zero decimals
            ' then shows it with the regional digit grouping, such as 1,234,567.
            w = FormatNumber(CDbl(Hex(num(0))) * 100000000 + CDbl(Hex(num(1))) * 1000000 + CDbl(Hex(num(2))) * 10000 + CDbl(Hex(num(3))) * 100 + CDbl(Hex(num(4))), 0)
            ' Pads on the left until the text is 13 characters long, so values line up
            ' right-aligned. Text already longer than 12 characters is left as it is.
            Do Until Len(w) > 12
                w = " " & w
            Loop

            ' Each line is the rank prefix, the name, three spaces and the right-aligned value.
            Console.WriteLine(g & z & "   " & w)
        Next

    End Sub

    ''' <summary>
    ''' Works like andretti without the ball-score pass: passes 0 to 4 print the standings and pass
    ''' 5 prints the lap time record.
    ''' </summary>
    Public Sub andrett4()
        Dim chimp(2) As Byte
        Dim g As String
        Dim loc() As Integer
        Dim num(4) As Byte

        Dim locs() As Integer
        Dim x As Integer
        Dim w As String
        Dim z As String

        ReDim loc(2)
        ReDim locs(4)

        g = ""
        ' Six passes: ranks 1 to 5 from the shared layout, then the lap record.
        For x = 0 To 5
            If x = 0 Then 'STANDINGS
                Console.WriteLine("STANDINGS")
                g = "1) "
                loc(0) = 3341
                loc(1) = 3342
                loc(2) = 3343

                locs(0) = 3366
                locs(1) = 3367
                locs(2) = 3368
                locs(3) = 3369
                locs(4) = 3370
            End If
            If x = 1 Then 'STANDINGS
                g = "2) "
                loc(0) = 3346
                loc(1) = 3347
                loc(2) = 3348

                locs(0) = 3371
                locs(1) = 3372
                locs(2) = 3373
                locs(3) = 3374
                locs(4) = 3375
            End If
            If x = 2 Then 'STANDINGS
                g = "3) "
                loc(0) = 3351
                loc(1) = 3352
                loc(2) = 3353

                locs(0) = 3376
                locs(1) = 3377
                locs(2) = 3378
                locs(3) = 3379
                locs(4) = 3380
            End If
            If x = 3 Then 'STANDINGS
                g = "4) "
                loc(0) = 3356
                loc(1) = 3357
                loc(2) = 3358

                locs(0) = 3381
                locs(1) = 3382
                locs(2) = 3383
                locs(3) = 3384
                locs(4) = 3385
            End If
            If x = 4 Then 'STANDINGS
                g = "5) "
                loc(0) = 3361
                loc(1) = 3362
                loc(2) = 3363

                locs(0) = 3386
                locs(1) = 3387
                locs(2) = 3388
                locs(3) = 3389
                locs(4) = 3390
            End If
            If x = 5 Then
                Console.WriteLine()
                g = ""
                loc(0) = 1617
                loc(1) = 1618
                loc(2) = 1619

                ' As in andretti, only locs(0) changes, so the other four value reads reuse rank
                ' 5's positions and are ignored.
                locs(0) = 3453
            End If
            FileGet(1, chimp(0), loc(0))
            FileGet(1, chimp(1), loc(1))
            FileGet(1, chimp(2), loc(2))
            FileGet(1, num(0), locs(0))
            FileGet(1, num(1), locs(1))
            FileGet(1, num(2), locs(2))
            FileGet(1, num(3), locs(3))
            FileGet(1, num(4), locs(4))
            z = Chr(chimp(0)) & Chr(chimp(1)) & Chr(chimp(2))

            If x = 5 Then
                ' The tenths digit is the low nibble shown as a hex digit. A zero byte takes the
                ' Else branch, where assigning the Byte to the String gives "0", so the record
                ' prints "0.00".
                If num(0) <> 0 Then
                    w = Hex(num(0) And &HF)
                Else w = num(0)
                End If
                Console.WriteLine("LAP TIME RECORD")
                Console.WriteLine(z)
                ' The whole part is the high nibble, shifted down four bits. Byte &H45 gives 4 and
                ' tenths digit 5, printing "4.50"; byte &H05 prints "0.50".
                Console.WriteLine((num(0) >> 4) & "." & w & "0")
                ' Keeps the lap record out of the ranked-value formatting that follows.
                Continue For
            End If

            w = FormatNumber(CDbl(Hex(num(0))) * 100000000 + CDbl(Hex(num(1))) * 1000000 + CDbl(Hex(num(2))) * 10000 + CDbl(Hex(num(3))) * 100 + CDbl(Hex(num(4))), 0)
            Do Until Len(w) > 12
                w = " " & w
            Loop

            Console.WriteLine(g & z & "   " & w)
        Next

    End Sub

    ''' <summary>
    ''' Prints an MVP rank and four all-star ranks from the shared layout, then four single-value
    ''' records, each with its own name and value position.
    ''' </summary>
    Public Sub bighurt()
        Dim chimp(2) As Byte
        Dim g As String
        Dim loc() As Integer
        Dim num(4) As Byte

        Dim locs() As Integer
        Dim x As Integer
        Dim w As String
        Dim z As String

        ReDim loc(2)
        ReDim locs(4)

        g = ""
        ' Pass 0 is rank 1 under MVP, passes 1 to 4 are ranks 2 to 5 under ALL-STARS, and passes 5
        ' to 8 are the single records.
        For x = 0 To 8
            If x = 0 Then 'MVP
                Console.WriteLine("MVP")
                g = "1) "
                loc(0) = 3341
                loc(1) = 3342
                loc(2) = 3343

                locs(0) = 3366
                locs(1) = 3367
                locs(2) = 3368
                locs(3) = 3369
                locs(4) = 3370
            End If
            If x = 1 Then 'ALL STARS
                Console.WriteLine()
                Console.WriteLine("ALL-STARS")
                g = "2) "
                loc(0) = 3346
                loc(1) = 3347
                loc(2) = 3348

                locs(0) = 3371
                locs(1) = 3372
                locs(2) = 3373
                locs(3) = 3374
                locs(4) = 3375
            End If
            If x = 2 Then
                g = "3) "
                loc(0) = 3351
                loc(1) = 3352
                loc(2) = 3353

                locs(0) = 3376
                locs(1) = 3377
                locs(2) = 3378
                locs(3) = 3379
                locs(4) = 3380
            End If
            If x = 3 Then
                g = "4) "
                loc(0) = 3356
                loc(1) = 3357
                loc(2) = 3358

                locs(0) = 3381
                locs(1) = 3382
                locs(2) = 3383
                locs(3) = 3384
                locs(4) = 3385
            End If
            If x = 4 Then
                g = "5) "
                loc(0) = 3361
                loc(1) = 3362
                loc(2) = 3363

                locs(0) = 3386
                locs(1) = 3387
                locs(2) = 3388
                locs(3) = 3389
                locs(4) = 3390
            End If
            ' The single-record names lie in consecutive three-byte blocks at 1617, 1620, 1623 and
            ' 1626. Their value bytes sit at 3454 to 3457.
            If x = 5 Then 'GRAND SLAMS
                Console.WriteLine()
                Console.WriteLine("SULTAN OF SWAT")
                g = ""
                loc(0) = 1626
                loc(1) = 1627
                loc(2) = 1628

                locs(0) = 3457
            End If
            If x = 6 Then
                Console.WriteLine()
                Console.WriteLine("MVP")
                g = ""
                loc(0) = 1620
                loc(1) = 1621
                loc(2) = 1622

                locs(0) = 3456
            End If
            If x = 7 Then
                Console.WriteLine()
                Console.WriteLine("GOLD GLOVE")
                g = ""
                loc(0) = 1617
                loc(1) = 1618
                loc(2) = 1619

                locs(0) = 3454
            End If
            If x = 8 Then
                Console.WriteLine()
                Console.WriteLine("STOLEN BASE KING")
                g = ""
                loc(0) = 1623
                loc(1) = 1624
                loc(2) = 1625

                locs(0) = 3455
            End If
            FileGet(1, chimp(0), loc(0))
            FileGet(1, chimp(1), loc(1))
            FileGet(1, chimp(2), loc(2))
            FileGet(1, num(0), locs(0))
            FileGet(1, num(1), locs(1))
            FileGet(1, num(2), locs(2))
            FileGet(1, num(3), locs(3))
            FileGet(1, num(4), locs(4))
            z = Chr(chimp(0)) & Chr(chimp(1)) & Chr(chimp(2))

            ' This record prints num(0) in plain decimal, while the next three print its hex text.
            ' So byte &H12 shows here as 18 but as 12 in the records below.
            If x = 5 Then
                Console.WriteLine("HIGH GRAND SLAMS TO DATE = " & num(0))
                Console.WriteLine(z)
            End If
            If x = 6 Then
                Console.WriteLine("HIGH HOME RUNS TO DATE = " & Hex(num(0)))
                Console.WriteLine(z)
            End If
            If x = 7 Then
                Console.WriteLine("HIGH CATCHES TO DATE = " & Hex(num(0)))
                Console.WriteLine(z)
            End If
            If x = 8 Then
                Console.WriteLine("HIGH STEALS TO DATE = " & Hex(num(0)))
                Console.WriteLine(z)
            End If

            ' Limiting the ranked formatting to passes 0 to 4 stops the single records from being
            ' printed a second time. This routine uses this guard instead of Continue For.
            If x = 0 Or x = 1 Or x = 2 Or x = 3 Or x = 4 Then
                w = FormatNumber(CDbl(Hex(num(0))) * 100000000 + CDbl(Hex(num(1))) * 1000000 + CDbl(Hex(num(2))) * 10000 + CDbl(Hex(num(3))) * 100 + CDbl(Hex(num(4))), 0)
                Do Until Len(w) > 12
                    w = " " & w
                Loop
                Console.WriteLine(g & z & "   " & w)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Prints an MVP rank and four all-star ranks from the shared layout, then two single records:
    ''' a champion name and a goal leader.
    ''' </summary>
    Public Sub wcsoccer()
        Dim chimp(2) As Byte
        Dim g As String
        Dim loc() As Integer
        Dim num(4) As Byte

        Dim locs() As Integer
        Dim x As Integer
        Dim w As String
        Dim z As String

        ReDim loc(2)
        ReDim locs(4)

        g = ""
        For x = 0 To 6
            If x = 0 Then 'MVP
                Console.WriteLine("MVP")
                g = "1) "
                loc(0) = 3341
                loc(1) = 3342
                loc(2) = 3343

                locs(0) = 3366
                locs(1) = 3367
                locs(2) = 3368
                locs(3) = 3369
                locs(4) = 3370
            End If
            If x = 1 Then 'ALL STARS
                Console.WriteLine()
                Console.WriteLine("ALL STARS")
                g = "2) "
                loc(0) = 3346
                loc(1) = 3347
                loc(2) = 3348

                locs(0) = 3371
                locs(1) = 3372
                locs(2) = 3373
                locs(3) = 3374
                locs(4) = 3375
            End If
            If x = 2 Then
                g = "3) "
                loc(0) = 3351
                loc(1) = 3352
                loc(2) = 3353

                locs(0) = 3376
                locs(1) = 3377
                locs(2) = 3378
                locs(3) = 3379
                locs(4) = 3380
            End If
            If x = 3 Then
                g = "4) "
                loc(0) = 3356
                loc(1) = 3357
                loc(2) = 3358

                locs(0) = 3381
                locs(1) = 3382
                locs(2) = 3383
                locs(3) = 3384
                locs(4) = 3385
            End If
            If x = 4 Then
                g = "5) "
                loc(0) = 3361
                loc(1) = 3362
                loc(2) = 3363

                locs(0) = 3386
                locs(1) = 3387
                locs(2) = 3388
                locs(3) = 3389
                locs(4) = 3390
            End If
            If x = 5 Then
                Console.WriteLine()
                Console.WriteLine("WORLD CHAMP")
                g = ""
                loc(0) = 1620
                loc(1) = 1621
                loc(2) = 1622

                ' The value byte read for this entry is never printed; only the name is shown.
                locs(0) = 3448
            End If
            If x = 6 Then
                Console.WriteLine()
                Console.WriteLine("YOU HAVE THE MOST GOALS!")
                g = ""
                loc(0) = 1617
                loc(1) = 1618
                loc(2) = 1619

                locs(0) = 3447
            End If
       
            FileGet(1, chimp(0), loc(0))
            FileGet(1, chimp(1), loc(1))
            FileGet(1, chimp(2), loc(2))
            FileGet(1, num(0), locs(0))
            FileGet(1, num(1), locs(1))
            FileGet(1, num(2), locs(2))
            FileGet(1, num(3), locs(3))
            FileGet(1, num(4), locs(4))
            z = Chr(chimp(0)) & Chr(chimp(1)) & Chr(chimp(2))

            If x = 5 Then
                Console.WriteLine(z)
            End If
            ' The goal count is num(0)'s hex text, so byte &H15 prints as 15.
            If x = 6 Then
                Console.WriteLine(z & "   " & Hex(num(0)))
            End If
            ' Ranked formatting runs only for passes 0 to 4, so the two single records are printed
            ' once each.
            If x = 0 Or x = 1 Or x = 2 Or x = 3 Or x = 4 Then
                w = FormatNumber(CDbl(Hex(num(0))) * 100000000 + CDbl(Hex(num(1))) * 1000000 + CDbl(Hex(num(2))) * 10000 + CDbl(Hex(num(3))) * 100 + CDbl(Hex(num(4))), 0)
                Do Until Len(w) > 12
                    w = " " & w
                Loop
                Console.WriteLine(g & z & "   " & w)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Prints a super hero rank and four hero ranks from the shared layout, then one lives-saved
    ''' record.
    ''' </summary>
    Public Sub rescu911()
        Dim chimp(2) As Byte
        Dim g As String
        Dim loc() As Integer
        Dim num(4) As Byte

        Dim locs() As Integer
        Dim x As Integer
        Dim w As String
        Dim z As String

        ReDim loc(2)
        ReDim locs(4)

        g = ""
        For x = 0 To 5
            If x = 0 Then 'SUPER HERO
                Console.WriteLine("SUPER HERO")
                g = "1) "
                loc(0) = 3341
                loc(1) = 3342
                loc(2) = 3343

                locs(0) = 3366
                locs(1) = 3367
                locs(2) = 3368
                locs(3) = 3369
                locs(4) = 3370
            End If
            If x = 1 Then
                Console.WriteLine()
                Console.WriteLine("HERO")
                g = "2) "
                loc(0) = 3346
                loc(1) = 3347
                loc(2) = 3348

                locs(0) = 3371
                locs(1) = 3372
                locs(2) = 3373
                locs(3) = 3374
                locs(4) = 3375
            End If
            If x = 2 Then
                g = "3) "
                loc(0) = 3351
                loc(1) = 3352
                loc(2) = 3353

                locs(0) = 3376
                locs(1) = 3377
                locs(2) = 3378
                locs(3) = 3379
                locs(4) = 3380
            End If
            If x = 3 Then
                g = "4) "
                loc(0) = 3356
                loc(1) = 3357
                loc(2) = 3358

                locs(0) = 3381
                locs(1) = 3382
                locs(2) = 3383
                locs(3) = 3384
                locs(4) = 3385
            End If
            If x = 4 Then
                g = "5) "
                loc(0) = 3361
                loc(1) = 3362
                loc(2) = 3363

                locs(0) = 3386
                locs(1) = 3387
                locs(2) = 3388
                locs(3) = 3389
                locs(4) = 3390
            End If
            If x = 5 Then
                Console.WriteLine()
                Console.WriteLine("MOST LIVES SAVED")
                g = ""
                loc(0) = 1617
                loc(1) = 1618
                loc(2) = 1619

                ' Only the first value position is set here. The other four reads reuse rank 5's
                ' positions and their bytes are not shown.
                locs(0) = 3457
            End If

            FileGet(1, chimp(0), loc(0))
            FileGet(1, chimp(1), loc(1))
            FileGet(1, chimp(2), loc(2))
            FileGet(1, num(0), locs(0))
            FileGet(1, num(1), locs(1))
            FileGet(1, num(2), locs(2))
            FileGet(1, num(3), locs(3))
            FileGet(1, num(4), locs(4))
            z = Chr(chimp(0)) & Chr(chimp(1)) & Chr(chimp(2))

            ' Concatenating the Byte gives its plain decimal value, so &H15 prints as 21, unlike
            ' the hex-digit reading used for the ranked values.
            If x = 5 Then
                Console.WriteLine(z & "   " & num(0))
                Continue For
            End If
            ' Uses the same two-digits-per-byte conversion as the other routines. Bytes 00 00 00
            ' 12 34 give 1234, printed as 1,234 and padded to 13 characters.
            w = FormatNumber(CDbl(Hex(num(0))) * 100000000 + CDbl(Hex(num(1))) * 1000000 + CDbl(Hex(num(2))) * 10000 + CDbl(Hex(num(3))) * 100 + CDbl(Hex(num(4))), 0)
            Do Until Len(w) > 12
                w = " " & w
            Loop

            Console.WriteLine(g & z & "   " & w)
        Next

    End Sub

End Module
