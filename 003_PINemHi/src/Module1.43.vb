' Prints high-score tables to the console by reading single bytes at fixed positions from the file
' open under number 1, so the caller must open that file before calling any of these routines.
' Every routine follows the same path: pick the byte positions for one table row, read the
' initials and score bytes with FileGet, decode them, pad the score on the left and print the
' line. Scores are stored in one of two ways: two decimal digits packed into each byte and read
' through their hex form, or one decimal digit per byte. The arena routine also stores each
' initial split across two bytes. The routines share nothing but the open file.
Partial Module Module1

    Public Sub sfight2()

        Dim D(2) As Byte, c As String, num(2) As Integer, bx(4) As Byte, num1(4) As Integer
        c = ""

        ' Passes 0 to 4 are ranked rows whose name positions step by 5 from 3341 and whose five
        ' score bytes follow one another from 3366. Pass 5 only sets new name positions, so num1
        ' keeps the pass-4 score positions and those bytes are read again but not printed.
        For a = 0 To 5
            If a = 0 Then
                Console.WriteLine("STREET FIGHTERS")
                c = "1) "
                num(0) = 3341
                num(1) = 3342
                num(2) = 3343
                num1(0) = 3366
                num1(1) = 3367
                num1(2) = 3368
                num1(3) = 3369
                num1(4) = 3370
            End If
            If a = 1 Then
                c = "2) "
                num(0) = 3346
                num(1) = 3347
                num(2) = 3348
                num1(0) = 3371
                num1(1) = 3372
                num1(2) = 3373
                num1(3) = 3374
                num1(4) = 3375
            End If
            If a = 2 Then
                c = "3) "
                num(0) = 3351
                num(1) = 3352
                num(2) = 3353
                num1(0) = 3376
                num1(1) = 3377
                num1(2) = 3378
                num1(3) = 3379
                num1(4) = 3380
            End If
            If a = 3 Then
                c = "4) "
                num(0) = 3356
                num(1) = 3357
                num(2) = 3358
                num1(0) = 3381
                num1(1) = 3382
                num1(2) = 3383
                num1(3) = 3384
                num1(4) = 3385
            End If
            If a = 4 Then
                c = "5) "
                num(0) = 3361
                num(1) = 3362
                num(2) = 3363
                num1(0) = 3386
                num1(1) = 3387
                num1(2) = 3388
                num1(3) = 3389
                num1(4) = 3390
            End If
            If a = 5 Then
                Console.WriteLine()
                Console.WriteLine("THE MASTER")
                c = ""
                num(0) = 1577
                num(1) = 1578
                num(2) = 1579

            End If

            ' FileGet with a Byte variable reads one byte of file 1 at the record number given, so
            ' the positions chosen above decide which bytes land in D and bx.
            FileGet(1, D(0), num(0))
            FileGet(1, D(1), num(1))
            FileGet(1, D(2), num(2))
            FileGet(1, bx(0), num1(0))
            FileGet(1, bx(1), num1(1))
            FileGet(1, bx(2), num1(2))
            FileGet(1, bx(3), num1(3))
            FileGet(1, bx(4), num1(4))

            ' Chr maps each byte to the character with that code, so the three bytes become the
            ' player's initials; 65, 66, 67 give "ABC".
            Dim b As String = Chr(D(0)) & Chr(D(1)) & Chr(D(2))

            If a = 5 Then
                Console.WriteLine(b)
            Else

                ' Each score byte holds two decimal digits, one per nibble. Hex turns the byte
                ' into those digits as text and CDbl reads them back as a number, so byte k is
                ' weighted by 100 to the power (4 - k). Bytes &H01, &H23, &H45, &H67, &H89 sum to
                ' 123,456,789. Hex drops a leading zero (&H05 gives "5"), which still means 5. A
                ' nibble from A to F yields letters rather than a decimal digit pair. FormatNumber
                ' with 0 decimals adds the current culture's group separators.
                Dim dx As String = FormatNumber(CDbl(Hex(bx(0))) * 100000000 + CDbl(Hex(bx(1))) * 1000000 + CDbl(Hex(bx(2))) * 10000 + CDbl(Hex(bx(3))) * 100 + CDbl(Hex(bx(4))), 0)

                ' Adds spaces on the left until the text is 13 characters, so scores line up
                ' right-aligned; longer text is left unchanged.
                Do Until Len(dx) > 12
                    dx = " " & dx
                Loop

                Console.WriteLine(c & b & "   " & dx)

            End If
        Next
    End Sub

    Public Sub gladiatr()

        Dim D(2) As Byte, c As String, num(2) As Integer, bx(4) As Byte, num1(4) As Integer
        c = ""

        ' Pass 0 is a single top entry under its own heading. Passes 1 to 4 continue the same
        ' position pattern as sfight2 under a second heading. Passes 5 and 6 print names only,
        ' from their own positions, while num1 still holds the pass-4 score positions.
        For a = 0 To 6
            If a = 0 Then
                Console.WriteLine("ULTIMATE GLADIATOR")
                c = "1) "
                num(0) = 3341
                num(1) = 3342
                num(2) = 3343
                num1(0) = 3366
                num1(1) = 3367
                num1(2) = 3368
                num1(3) = 3369
                num1(4) = 3370
            End If
            If a = 1 Then
                Console.WriteLine()
                Console.WriteLine("HONORIFIC GLADIATORS")
                c = "2) "
                num(0) = 3346
                num(1) = 3347
                num(2) = 3348
                num1(0) = 3371
                num1(1) = 3372
                num1(2) = 3373
                num1(3) = 3374
                num1(4) = 3375
            End If
            If a = 2 Then
                c = "3) "
                num(0) = 3351
                num(1) = 3352
                num(2) = 3353
                num1(0) = 3376
                num1(1) = 3377
                num1(2) = 3378
                num1(3) = 3379
                num1(4) = 3380
            End If
            If a = 3 Then
                c = "4) "
                num(0) = 3356
                num(1) = 3357
                num(2) = 3358
                num1(0) = 3381
                num1(1) = 3382
                num1(2) = 3383
                num1(3) = 3384
                num1(4) = 3385
            End If
            If a = 4 Then
                c = "5) "
                num(0) = 3361
                num(1) = 3362
                num(2) = 3363
                num1(0) = 3386
                num1(1) = 3387
                num1(2) = 3388
                num1(3) = 3389
                num1(4) = 3390
            End If
            If a = 5 Then
                Console.WriteLine()
                Console.WriteLine("BEAST SLAYER")
                c = ""
                num(0) = 1617
                num(1) = 1618
                num(2) = 1619

            End If
            If a = 6 Then
                Console.WriteLine()
                Console.WriteLine("COMBO MASTER")
                c = ""
                num(0) = 1620
                num(1) = 1621
                num(2) = 1622

            End If
            FileGet(1, D(0), num(0))
            FileGet(1, D(1), num(1))
            FileGet(1, D(2), num(2))
            FileGet(1, bx(0), num1(0))
            FileGet(1, bx(1), num1(1))
            FileGet(1, bx(2), num1(2))
            FileGet(1, bx(3), num1(3))
            FileGet(1, bx(4), num1(4))

            Dim b As String = Chr(D(0)) & Chr(D(1)) & Chr(D(2))

            ' Only the two name-only passes skip the score decoding; both sides of Or are
            ' evaluated, which is harmless here.
            If a = 5 Or (a = 6) Then
                Console.WriteLine(b)
            Else

                ' Same two-digits-per-byte decoding as in sfight2: five bytes give up to nine
                ' decimal digits.
                Dim dx As String = FormatNumber(CDbl(Hex(bx(0))) * 100000000 + CDbl(Hex(bx(1))) * 1000000 + CDbl(Hex(bx(2))) * 10000 + CDbl(Hex(bx(3))) * 100 + CDbl(Hex(bx(4))), 0)

                Do Until Len(dx) > 12
                    dx = " " & dx
                Loop

                Console.WriteLine(c & b & "   " & dx)

            End If
        Next
    End Sub

    Public Sub rocky()

        ' Reads seven bytes at positions 72 to 78, one decimal digit per byte, with ax(0) as the
        ' units digit and ax(6) as the millions digit.
        Dim ax(6) As Byte, num(6) As Integer
        Console.WriteLine("HIGHEST SCORE")
        num(0) = 72                    '1ST  SCORE 
        num(1) = 73
        num(2) = 74
        num(3) = 75
        num(4) = 76
        num(5) = 77
        num(6) = 78

        FileGet(1, ax(0), num(0))
        FileGet(1, ax(1), num(1))
        FileGet(1, ax(2), num(2))
        FileGet(1, ax(3), num(3))
        FileGet(1, ax(4), num(4))
        FileGet(1, ax(5), num(5))
        FileGet(1, ax(6), num(6))

        For a = 0 To 6
            ' A byte of &HF is treated as a zero digit before the score is built; any other value
            ' is used as it is.
            If ax(a) = &HF Then
                ax(a) = 0
            End If
        Next

        ' Byte times Integer multiplies in Integer. With ax = 5, 4, 3, 2, 1, 0, 0 the score is
        ' 12,345, and digits of at most 9 give at most 9,999,999.
        Dim ex As String = FormatNumber(CInt(ax(6) * 1000000 + ax(5) * 100000 + ax(4) * 10000 + ax(3) * 1000 + ax(2) * 100 + ax(1) * 10 + ax(0)), 0)
        Console.WriteLine(ex)

    End Sub

    Public Sub atleta()

        ' Uses the same digit-per-byte layout as rocky, six positions lower at 66 to 72, but has
        ' no &HF-to-zero step, so such a byte adds 15 times its place value.
        Dim ax(6) As Byte, num(6) As Integer
        Console.WriteLine("HIGHEST SCORE")
        num(0) = 66
        num(1) = 67
        num(2) = 68
        num(3) = 69
        num(4) = 70
        num(5) = 71
        num(6) = 72

        FileGet(1, ax(0), num(0))
        FileGet(1, ax(1), num(1))
        FileGet(1, ax(2), num(2))
        FileGet(1, ax(3), num(3))
        FileGet(1, ax(4), num(4))
        FileGet(1, ax(5), num(5))
        FileGet(1, ax(6), num(6))

        Dim ex As String = FormatNumber(CInt(ax(6) * 1000000 + ax(5) * 100000 + ax(4) * 10000 + ax(3) * 1000 + ax(2) * 100 + ax(1) * 10 + ax(0)), 0)
        Console.WriteLine(ex)

    End Sub

    Public Sub arena()

        ' D holds two source bytes per initial and ax one decimal digit per byte; bx here is an
        ' Integer array of positions, not score bytes.
        Dim D(5) As Byte, c As String, num(5) As Integer, ax(6) As Byte, bx(6) As Integer
        c = ""

        ' Five ranked rows, each spanning 13 consecutive positions: 6 for the initials followed by
        ' 7 for the score digits. Row 0 starts at 184 and row 4 at 236.
        For a = 0 To 4
            If a = 0 Then
                Console.WriteLine("PREMIER WARRIORS")
                c = "1) "
                num(0) = 184
                num(1) = 185
                num(2) = 186
                num(3) = 187
                num(4) = 188
                num(5) = 189
                bx(0) = 190
                bx(1) = 191
                bx(2) = 192
                bx(3) = 193
                bx(4) = 194
                bx(5) = 195
                bx(6) = 196
            End If
            If a = 1 Then
                c = "2) "
                num(0) = 197
                num(1) = 198
                num(2) = 199
                num(3) = 200
                num(4) = 201
                num(5) = 202
                bx(0) = 203
                bx(1) = 204
                bx(2) = 205
                bx(3) = 206
                bx(4) = 207
                bx(5) = 208
                bx(6) = 209
            End If
            If a = 2 Then
                c = "3) "
                num(0) = 210
                num(1) = 211
                num(2) = 212
                num(3) = 213
                num(4) = 214
                num(5) = 215
                bx(0) = 216
                bx(1) = 217
                bx(2) = 218
                bx(3) = 219
                bx(4) = 220
                bx(5) = 221
                bx(6) = 222
            End If
            If a = 3 Then
                c = "4) "
                num(0) = 223
                num(1) = 224
                num(2) = 225
                num(3) = 226
                num(4) = 227
                num(5) = 228
                bx(0) = 229
                bx(1) = 230
                bx(2) = 231
                bx(3) = 232
                bx(4) = 233
                bx(5) = 234
                bx(6) = 235

            End If
            If a = 4 Then
                c = "5) "
                num(0) = 236
                num(1) = 237
                num(2) = 238
                num(3) = 239
                num(4) = 240
                num(5) = 241
                bx(0) = 242
                bx(1) = 243
                bx(2) = 244
                bx(3) = 245
                bx(4) = 246
                bx(5) = 247
                bx(6) = 248
            End If


            FileGet(1, D(0), num(0))
            FileGet(1, D(1), num(1))
            FileGet(1, D(2), num(2))
            FileGet(1, D(3), num(3))
            FileGet(1, D(4), num(4))
            FileGet(1, D(5), num(5))
            FileGet(1, ax(0), bx(0))
            FileGet(1, ax(1), bx(1))
            FileGet(1, ax(2), bx(2))
            FileGet(1, ax(3), bx(3))
            FileGet(1, ax(4), bx(4))
            FileGet(1, ax(5), bx(5))
            FileGet(1, ax(6), bx(6))
            ' A shift on a Byte stays a Byte, so bits moved past bit 7 are dropped. Shifting left
            ' by 4 moves the low nibble into the high half, and shifting left then right by 4
            ' keeps only the low nibble. The order matters, because a right shift alone would keep
            ' the high nibble instead.
            D(0) = D(0) << 4
            D(1) = D(1) << 4
            D(1) = D(1) >> 4
            D(2) = D(2) << 4
            D(3) = D(3) << 4
            D(3) = D(3) >> 4
            D(4) = D(4) << 4
            D(5) = D(5) << 4
            D(5) = D(5) >> 4
            ' The seven digits are weighted from ten million down to ten, so the printed score
            ' always ends in 0; digits 0, 0, 1, 2, 3, 4, 5 give 123,450.
            Dim bx1 As String = FormatNumber(CInt(ax(0) * 10000000 + ax(1) * 1000000 + ax(2) * 100000 + ax(3) * 10000 + ax(4) * 1000 + ax(5) * 100 + ax(6) * 10), 0)
            ' Each initial joins the low nibble of one byte, as its high half, with the low nibble
            ' of the next byte. Bytes &H14 and &H21 give &H41, which is "A". The two halves never
            ' overlap, so the Byte addition stays within 255.
            Dim cx As String = Chr(D(0) + D(1)) & Chr(D(2) + D(3)) & Chr(D(4) + D(5))

            ' Pads the score to 10 characters so the rows line up.
            Do Until Len(bx1) > 9
                bx1 = " " & bx1
            Loop

            Console.WriteLine(c & cx & "   " & bx1)
        Next

    End Sub

    Public Sub cactjack()

        Dim D(2) As Byte, c As String, num(2) As Integer, bx(3) As Byte, num1(3) As Integer
        c = ""

        ' Five ranked rows. Three initials bytes start every 4 positions from 1671, leaving the
        ' fourth byte of each group unread, and four score bytes per row run one after another
        ' from 1691.
        For a = 0 To 4
            If a = 0 Then
                Console.WriteLine("TOP FRUIT THROWERS")
                c = "1) "
                num(0) = 1671
                num(1) = 1672
                num(2) = 1673
                num1(0) = 1691
                num1(1) = 1692
                num1(2) = 1693
                num1(3) = 1694

            End If
            If a = 1 Then
                c = "2) "
                num(0) = 1675
                num(1) = 1676
                num(2) = 1677
                num1(0) = 1695
                num1(1) = 1696
                num1(2) = 1697
                num1(3) = 1698

            End If
            If a = 2 Then
                c = "3) "
                num(0) = 1679
                num(1) = 1680
                num(2) = 1681
                num1(0) = 1699
                num1(1) = 1700
                num1(2) = 1701
                num1(3) = 1702

            End If
            If a = 3 Then
                c = "4) "
                num(0) = 1683
                num(1) = 1684
                num(2) = 1685
                num1(0) = 1703
                num1(1) = 1704
                num1(2) = 1705
                num1(3) = 1706

            End If
            If a = 4 Then
                c = "5) "
                num(0) = 1687
                num(1) = 1688
                num(2) = 1689
                num1(0) = 1707
                num1(1) = 1708
                num1(2) = 1709
                num1(3) = 1710
            End If

            FileGet(1, D(0), num(0))
            FileGet(1, D(1), num(1))
            FileGet(1, D(2), num(2))
            FileGet(1, bx(0), num1(0))
            FileGet(1, bx(1), num1(1))
            FileGet(1, bx(2), num1(2))
            FileGet(1, bx(3), num1(3))


            ' Four bytes of two decimal digits each, weighted from 10^6 down to 1, give up to
            ' eight digits; &H12, &H34, &H56, &H78 give 12,345,678.
            Dim dx As String = FormatNumber(CDbl(Hex(bx(0))) * 1000000 + CDbl(Hex(bx(1))) * 10000 + CDbl(Hex(bx(2))) * 100 + CDbl(Hex(bx(3))), 0)
            Dim cx As String = Chr(D(0)) & Chr(D(1)) & Chr(D(2))

            ' Pads the score to 10 characters so the rows line up.
            Do Until Len(dx) > 9
                dx = " " & dx
            Loop

            Console.WriteLine(c & cx & "   " & dx)
        Next

    End Sub

    Public Sub ccruise()

        Dim D(2) As Byte, c As String, num(2) As Integer, bx(3) As Byte, num1(3) As Integer
        c = ""

        ' Reads the same positions and decodes them the same way as cactjack; only the printed
        ' heading differs.
        For a = 0 To 4
            If a = 0 Then
                Console.WriteLine("CRUISE DIRECTORS")
                c = "1) "
                num(0) = 1671
                num(1) = 1672
                num(2) = 1673
                num1(0) = 1691
                num1(1) = 1692
                num1(2) = 1693
                num1(3) = 1694

            End If
            If a = 1 Then
                c = "2) "
                num(0) = 1675
                num(1) = 1676
                num(2) = 1677
                num1(0) = 1695
                num1(1) = 1696
                num1(2) = 1697
                num1(3) = 1698

            End If
            If a = 2 Then
                c = "3) "
                num(0) = 1679
                num(1) = 1680
                num(2) = 1681
                num1(0) = 1699
                num1(1) = 1700
                num1(2) = 1701
                num1(3) = 1702

            End If
            If a = 3 Then
                c = "4) "
                num(0) = 1683
                num(1) = 1684
                num(2) = 1685
                num1(0) = 1703
                num1(1) = 1704
                num1(2) = 1705
                num1(3) = 1706

            End If
            If a = 4 Then
                c = "5) "
                num(0) = 1687
                num(1) = 1688
                num(2) = 1689
                num1(0) = 1707
                num1(1) = 1708
                num1(2) = 1709
                num1(3) = 1710
            End If

            FileGet(1, D(0), num(0))
            FileGet(1, D(1), num(1))
            FileGet(1, D(2), num(2))
            FileGet(1, bx(0), num1(0))
            FileGet(1, bx(1), num1(1))
            FileGet(1, bx(2), num1(2))
            FileGet(1, bx(3), num1(3))


            Dim dx As String = FormatNumber(CDbl(Hex(bx(0))) * 1000000 + CDbl(Hex(bx(1))) * 10000 + CDbl(Hex(bx(2))) * 100 + CDbl(Hex(bx(3))), 0)
            Dim cx As String = Chr(D(0)) & Chr(D(1)) & Chr(D(2))

            Do Until Len(dx) > 9
                dx = " " & dx
            Loop

            Console.WriteLine(c & cx & "   " & dx)
        Next

    End Sub

    Public Sub smbmush()

        Dim D(2) As Byte, c As String, num(2) As Integer, bx(4) As Byte, num1(4) As Integer
        c = ""

        ' Five ranked rows laid out like sfight2 starting at 1677 and 1702, then a sixth row with
        ' initials at 297 to 299 and a single score byte at 1767.
        For a = 0 To 5
            If a = 0 Then
                Console.WriteLine("MARIO'S FRIENDS")
                c = "1) "
                num(0) = 1677
                num(1) = 1678
                num(2) = 1679
                num1(0) = 1702
                num1(1) = 1703
                num1(2) = 1704
                num1(3) = 1705
                num1(4) = 1706
            End If
            If a = 1 Then
                c = "2) "
                num(0) = 1682
                num(1) = 1683
                num(2) = 1684
                num1(0) = 1707
                num1(1) = 1708
                num1(2) = 1709
                num1(3) = 1710
                num1(4) = 1711
            End If
            If a = 2 Then
                c = "3) "
                num(0) = 1687
                num(1) = 1688
                num(2) = 1689
                num1(0) = 1712
                num1(1) = 1713
                num1(2) = 1714
                num1(3) = 1715
                num1(4) = 1716
            End If
            If a = 3 Then
                c = "4) "
                num(0) = 1692
                num(1) = 1693
                num(2) = 1694
                num1(0) = 1717
                num1(1) = 1718
                num1(2) = 1719
                num1(3) = 1720
                num1(4) = 1721
            End If
            If a = 4 Then
                c = "5) "
                num(0) = 1697
                num(1) = 1698
                num(2) = 1699
                num1(0) = 1722
                num1(1) = 1723
                num1(2) = 1724
                num1(3) = 1725
                num1(4) = 1726
            End If
            If a = 5 Then
                Console.WriteLine()
                Console.WriteLine("TICKET CHAMPION")
                c = ""
                num(0) = 297
                num(1) = 298
                num(2) = 299
                ' Only num1(0) is reset for the last row; num1(1) to num1(4) keep their pass-4
                ' positions, and the bytes read from them are ignored.
                num1(0) = 1767

            End If
            FileGet(1, D(0), num(0))
            FileGet(1, D(1), num(1))
            FileGet(1, D(2), num(2))
            FileGet(1, bx(0), num1(0))
            FileGet(1, bx(1), num1(1))
            FileGet(1, bx(2), num1(2))
            FileGet(1, bx(3), num1(3))
            FileGet(1, bx(4), num1(4))

            Dim dx As String = Chr(D(0)) & Chr(D(1)) & Chr(D(2))

            If a = 5 Then
                ' The single byte is printed as its two hex digits, so &H42 shows as 42, matching
                ' the two-digits-per-byte reading of the ranked scores.
                Console.WriteLine(dx & "   " & Hex(bx(0)))
            Else

                Dim ex As String = FormatNumber(CDbl(Hex(bx(0))) * 100000000 + CDbl(Hex(bx(1))) * 1000000 + CDbl(Hex(bx(2))) * 10000 + CDbl(Hex(bx(3))) * 100 + CDbl(Hex(bx(4))), 0)


                Do Until Len(ex) > 12
                    ex = " " & ex
                Loop

                Console.WriteLine(c & dx & "   " & ex)

            End If
        Next
    End Sub

End Module
