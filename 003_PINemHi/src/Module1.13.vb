' Reads high-score tables out of the data open as file number 1 and prints them to the console,
' with one method per table layout. Each method runs a fixed loop. Every pass loads the byte
' positions of one entry into the position arrays, reads those bytes with FileGet, turns the
' initials bytes into characters and the score bytes into a grouped decimal number, and writes one
' padded line. Score bytes are packed decimal, so each byte's hex text is its two decimal digits.
' File number 1 must be open before any method is called. The methods share no state, and each
' read names its own position.
Partial Module Module1
    '''<summary>
    ''' Hi Scores for Monopoly
    ''' </summary>
    Public Sub fh_l3()
        ' One character code per initial for the current entry.
        Dim sarv2(2) As Byte    ' intials
        ' Five packed-decimal score bytes, most significant first, giving up to ten digits.
        Dim sarv(4) As Byte
        ' Positions passed to FileGet for the initials bytes; every pass overwrites them before
        ' the reads.
        Dim farv2(2) As Integer ' initials
        ' Positions of the score bytes, paired index for index with sarv.
        Dim farv(4) As Integer
        Dim ss As String, s2 As String, sa As String

        ss = ""

        ' Pass 0 is the grand champion and passes 1 to 4 are ranked entries; ss holds the rank
        ' prefix and is empty for the champion.
        For i = 0 To 4
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                ss = ""
                ' The champion's record is one contiguous eight-byte run, three initials then five
                ' score bytes, placed just past the end of the ranked block.
                farv2(0) = 7272
                farv2(1) = 7273
                farv2(2) = 7274
                farv(0) = 7275
                farv(1) = 7276
                farv(2) = 7277
                farv(3) = 7278
                farv(4) = 7279
            End If

            If i = 1 Then
                ' The blank line separates the champion from the ranked list; only pass 1 prints
                ' the heading, so passes 2 to 4 follow it directly.
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                ss = "1) "
                ' Each ranked entry is eight bytes, so entry n starts at 7238 + 8 × (n − 1): entry
                ' 2 at 7246, entry 4 at 7262, which ends at 7269.
                farv2(0) = 7238
                farv2(1) = 7239
                farv2(2) = 7240
                farv(0) = 7241
                farv(1) = 7242
                farv(2) = 7243
                farv(3) = 7244
                farv(4) = 7245
            End If

            If i = 2 Then
                ss = "2) "
                farv2(0) = 7246
                farv2(1) = 7247
                farv2(2) = 7248
                farv(0) = 7249
                farv(1) = 7250
                farv(2) = 7251
                farv(3) = 7252
                farv(4) = 7253
            End If

            If i = 3 Then
                ss = "3) "
                farv2(0) = 7254
                farv2(1) = 7255
                farv2(2) = 7256
                farv(0) = 7257
                farv(1) = 7258
                farv(2) = 7259
                farv(3) = 7260
                farv(4) = 7261
            End If

            If i = 4 Then
                ss = "4) "
                farv2(0) = 7262
                farv2(1) = 7263
                farv2(2) = 7264
                farv(0) = 7265
                farv(1) = 7266
                farv(2) = 7267
                farv(3) = 7268
                farv(4) = 7269
            End If

            ' Each FileGet reads into one Byte element from the position given as its third
            ' argument, so the reads do not depend on where the previous read stopped.
            FileGet(1, sarv2(0), farv2(0))
            FileGet(1, sarv2(1), farv2(1))
            FileGet(1, sarv2(2), farv2(2))

            FileGet(1, sarv(0), farv(0))
            FileGet(1, sarv(1), farv(1))
            FileGet(1, sarv(2), farv(2))
            FileGet(1, sarv(3), farv(3))
            FileGet(1, sarv(4), farv(4))

            ' Hex gives each byte's hex text, which for a packed-decimal byte equals its two
            ' decimal digits, and multiplying converts that text back to a number; the weights
            ' place each pair. Example: bytes 01 23 45 67 80 give 100000000 + 23000000 + 450000 +
            ' 6700 + 80, shown as 123,456,780 with no decimals.
            s2 = FormatNumber(Hex(sarv(0)) * 100000000.0 + Hex(sarv(1)) * 1000000.0 + Hex(sarv(2)) * 10000.0 + Hex(sarv(3)) * 100.0 + Hex(sarv(4)), 0)
            ' Chr maps each byte to one character, so a zero or control byte appears in the output
            ' as that raw character.
            sa = Chr(sarv2(0)) & Chr(sarv2(1)) & Chr(sarv2(2))
            ' Left-pads to 13 characters, the width of a ten-digit score with three group
            ' separators, so scores print right-aligned.
            While (Len(s2) <= 12)
                s2 = " " & s2
            End While
            ' Output is rank prefix, initials, three spaces and the padded score.
            Console.WriteLine(ss & sa & "   " & s2)
        Next i
    End Sub

    ''' <summary>
    ''' Hi Scores for Name In Lights HI
    ''' </summary>
    Public Sub fh_905h()
        Dim sarv2(2) As Byte    ' intials
        Dim sarv(4) As Byte
        Dim farv2(2) As Integer ' initials
        Dim farv(4) As Integer
        Dim ss As String, s2 As String, sa As String

        ss = ""

        ' Same structure as fh_l3; only the byte positions differ.
        For i = 0 To 4
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                ss = ""
                ' The champion record starts at 7310, two bytes past the fourth ranked entry,
                ' which ends at 7307.
                farv2(0) = 7310
                farv2(1) = 7311
                farv2(2) = 7312
                farv(0) = 7313
                farv(1) = 7314
                farv(2) = 7315
                farv(3) = 7316
                farv(4) = 7317
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                ss = "1) "
                ' Entry n begins at 7276 + 8 × (n − 1); every pass reassigns all eight positions,
                ' so nothing carries over from the previous pass.
                farv2(0) = 7276
                farv2(1) = 7277
                farv2(2) = 7278
                farv(0) = 7279
                farv(1) = 7280
                farv(2) = 7281
                farv(3) = 7282
                farv(4) = 7283
            End If

            If i = 2 Then
                ss = "2) "
                farv2(0) = 7284
                farv2(1) = 7285
                farv2(2) = 7286
                farv(0) = 7287
                farv(1) = 7288
                farv(2) = 7289
                farv(3) = 7290
                farv(4) = 7291
            End If

            If i = 3 Then
                ss = "3) "
                farv2(0) = 7292
                farv2(1) = 7293
                farv2(2) = 7294
                farv(0) = 7295
                farv(1) = 7296
                farv(2) = 7297
                farv(3) = 7298
                farv(4) = 7299
            End If

            If i = 4 Then
                ss = "4) "
                farv2(0) = 7300
                farv2(1) = 7301
                farv2(2) = 7302
                farv(0) = 7303
                farv(1) = 7304
                farv(2) = 7305
                farv(3) = 7306
                farv(4) = 7307
            End If

            ' Initials are read before the score, but each read carries its own position, so this
            ' order does not change which bytes are read.
            FileGet(1, sarv2(0), farv2(0))
            FileGet(1, sarv2(1), farv2(1))
            FileGet(1, sarv2(2), farv2(2))

            FileGet(1, sarv(0), farv(0))
            FileGet(1, sarv(1), farv(1))
            FileGet(1, sarv(2), farv(2))
            FileGet(1, sarv(3), farv(3))
            FileGet(1, sarv(4), farv(4))

            ' This relies on every nibble being 0 to 9; a nibble from A to F produces text such as
            ' "1A", which cannot convert to a number, so the conversion raises an exception.
            s2 = FormatNumber(Hex(sarv(0)) * 100000000.0 + Hex(sarv(1)) * 1000000.0 + Hex(sarv(2)) * 10000.0 + Hex(sarv(3)) * 100.0 + Hex(sarv(4)), 0)
            sa = Chr(sarv2(0)) & Chr(sarv2(1)) & Chr(sarv2(2))
            ' The loop runs while the length is at most 12, which yields 13 characters; a longer
            ' string is left unchanged.
            While (Len(s2) <= 12)
                s2 = " " & s2
            End While
            Console.WriteLine(ss & sa & "   " & s2)
        Next i
    End Sub


    ''' <summary>
    ''' Hi Scores for Judge Dredd pinball
    ''' Includes Regular and Super high scores
    ''' </summary>
    Public Sub jd_l7()
        Dim sarv2(2) As Byte    ' intials
        Dim sarv(4) As Byte
        Dim farv2(2) As Integer ' initials
        Dim farv(4) As Integer
        Dim ss As String, s2 As String, sa As String

        ss = ""

        ' Ten passes: 0 to 4 form the regular table and 5 to 9 the super table, each with a
        ' champion followed by four ranked entries.
        For i = 0 To 9
            If i = 0 Then
                Console.WriteLine("REGULAR GAME")
                Console.WriteLine("GRAND CHAMPION")
                ss = ""
                ' The regular champion sits at 7300 to 7307, right after the fourth ranked entry,
                ' which ends at 7297, using the same eight-byte record.
                farv2(0) = 7300
                farv2(1) = 7301
                farv2(2) = 7302
                farv(0) = 7303
                farv(1) = 7304
                farv(2) = 7305
                farv(3) = 7306
                farv(4) = 7307
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("REGULAR GAME")
                Console.WriteLine("HIGH SCORES")
                ss = "1) "
                ' Regular ranked entries start at 7266 and step by eight.
                farv2(0) = 7266
                farv2(1) = 7267
                farv2(2) = 7268
                farv(0) = 7269
                farv(1) = 7270
                farv(2) = 7271
                farv(3) = 7272
                farv(4) = 7273
            End If

            If i = 2 Then
                ss = "2) "
                farv2(0) = 7274
                farv2(1) = 7275
                farv2(2) = 7276
                farv(0) = 7277
                farv(1) = 7278
                farv(2) = 7279
                farv(3) = 7280
                farv(4) = 7281
            End If

            If i = 3 Then
                ss = "3) "
                farv2(0) = 7282
                farv2(1) = 7283
                farv2(2) = 7284
                farv(0) = 7285
                farv(1) = 7286
                farv(2) = 7287
                farv(3) = 7288
                farv(4) = 7289
            End If

            If i = 4 Then
                ss = "4) "
                farv2(0) = 7290
                farv2(1) = 7291
                farv2(2) = 7292
                farv(0) = 7293
                farv(1) = 7294
                farv(2) = 7295
                farv(3) = 7296
                farv(4) = 7297
            End If

            If i = 5 Then
                Console.WriteLine()
                ' Pass 5 opens the second table, so it prints a blank line and both headings, and
                ' ss is cleared so this champion gets no rank.
                Console.WriteLine("SUPER GAME")
                Console.WriteLine("GRAND CHAMPION")
                ss = ""
                ' The super table repeats the regular layout 614 bytes higher: its champion is at
                ' 7914 against 7300, and its entry 1 at 7880 against 7266.
                farv2(0) = 7914
                farv2(1) = 7915
                farv2(2) = 7916
                farv(0) = 7917
                farv(1) = 7918
                farv(2) = 7919
                farv(3) = 7920
                farv(4) = 7921
            End If

            If i = 6 Then
                Console.WriteLine()
                Console.WriteLine("SUPER GAME")
                Console.WriteLine("HIGH SCORES")
                ' Rank numbering restarts at 1 for the super table.
                ss = "1) "
                farv2(0) = 7880
                farv2(1) = 7881
                farv2(2) = 7882
                farv(0) = 7883
                farv(1) = 7884
                farv(2) = 7885
                farv(3) = 7886
                farv(4) = 7887
            End If

            If i = 7 Then
                ss = "2) "
                farv2(0) = 7888
                farv2(1) = 7889
                farv2(2) = 7890
                farv(0) = 7891
                farv(1) = 7892
                farv(2) = 7893
                farv(3) = 7894
                farv(4) = 7895
            End If

            If i = 8 Then
                ss = "3) "
                farv2(0) = 7896
                farv2(1) = 7897
                farv2(2) = 7898
                farv(0) = 7899
                farv(1) = 7900
                farv(2) = 7901
                farv(3) = 7902
                farv(4) = 7903
            End If

            If i = 9 Then
                ss = "4) "
                farv2(0) = 7904
                farv2(1) = 7905
                farv2(2) = 7906
                farv(0) = 7907
                farv(1) = 7908
                farv(2) = 7909
                farv(3) = 7910
                farv(4) = 7911
            End If

            ' Both tables share the reads and formatting; each pass differs only in positions and
            ' prefix.
            FileGet(1, sarv2(0), farv2(0))
            FileGet(1, sarv2(1), farv2(1))
            FileGet(1, sarv2(2), farv2(2))

            FileGet(1, sarv(0), farv(0))
            FileGet(1, sarv(1), farv(1))
            FileGet(1, sarv(2), farv(2))
            FileGet(1, sarv(3), farv(3))
            FileGet(1, sarv(4), farv(4))

            ' Hex of a zero byte is "0", not "00", which still counts as zero. Example: bytes 00
            ' 00 50 00 00 give 500,000.
            s2 = FormatNumber(Hex(sarv(0)) * 100000000.0 + Hex(sarv(1)) * 1000000.0 + Hex(sarv(2)) * 10000.0 + Hex(sarv(3)) * 100.0 + Hex(sarv(4)), 0)
            sa = Chr(sarv2(0)) & Chr(sarv2(1)) & Chr(sarv2(2))
            While (Len(s2) <= 12)
                s2 = " " & s2
            End While
            ' Both tables print rows in the same format, so columns align across them.
            Console.WriteLine(ss & sa & "   " & s2)
        Next i
    End Sub

    ''' <summary>
    ''' Hi Scores for Back To The Future
    ''' </summary>
    Public Sub bttf_a27()   '07/07/07 Fixed X23 ROM
        Dim sarv2(2) As Byte    ' intials
        ' Four score bytes, so these scores have at most eight digits.
        Dim sarv(3) As Byte
        Dim farv2(2) As Integer ' initials
        Dim farv(3) As Integer
        Dim ss As String, s2 As String, sa As String

        ss = ""

        ' Seven passes: the record holder, five ranked entries, then one entry whose layout
        ' differs from the others.
        For i = 0 To 6
            If i = 0 Then
                Console.WriteLine("WORLD RECORD")
                ss = ""
                ' Initials and scores sit in separate blocks. Entry k's initials start at 7629 +
                ' 3k and its score at 7585 + 4k, with k = 0 for the record; for example, entry 1
                ' uses 7632 and 7589.
                farv2(0) = 7629
                farv2(1) = 7630
                farv2(2) = 7631
                farv(0) = 7585
                farv(1) = 7586
                farv(2) = 7587
                farv(3) = 7588
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("TODAY'S HI-SCORE")
                ss = "1) "
                farv2(0) = 7632
                farv2(1) = 7633
                farv2(2) = 7634
                farv(0) = 7589
                farv(1) = 7590
                farv(2) = 7591
                farv(3) = 7592
            End If

            If i = 2 Then
                ss = "2) "
                farv2(0) = 7635
                farv2(1) = 7636
                farv2(2) = 7637
                farv(0) = 7593
                farv(1) = 7594
                farv(2) = 7595
                farv(3) = 7596
            End If

            If i = 3 Then
                ss = "3) "
                farv2(0) = 7638
                farv2(1) = 7639
                farv2(2) = 7640
                farv(0) = 7597
                farv(1) = 7598
                farv(2) = 7599
                farv(3) = 7600
            End If

            If i = 4 Then
                ss = "4) "
                farv2(0) = 7641
                farv2(1) = 7642
                farv2(2) = 7643
                farv(0) = 7601
                farv(1) = 7602
                farv(2) = 7603
                farv(3) = 7604
            End If

            If i = 5 Then
                ss = "5) "
                farv2(0) = 7644
                farv2(1) = 7645
                farv2(2) = 7646
                farv(0) = 7605
                farv(1) = 7606
                farv(2) = 7607
                farv(3) = 7608
            End If

            If i = 6 Then ' X23 version only
                Console.WriteLine()
                Console.WriteLine("LOOP BACK CHAMP")
                ss = ""
                ' Only farv(0) is reassigned here, so farv(1) to farv(3) keep pass 5's values 7606
                ' to 7608; those bytes are still read into sarv but not printed. Here the score
                ' byte, 5897, comes before its initials.
                farv2(0) = 5898
                farv2(1) = 5899
                farv2(2) = 5900
                farv(0) = 5897
            End If

            FileGet(1, sarv2(0), farv2(0))
            FileGet(1, sarv2(1), farv2(1))
            FileGet(1, sarv2(2), farv2(2))

            FileGet(1, sarv(0), farv(0))
            FileGet(1, sarv(1), farv(1))
            FileGet(1, sarv(2), farv(2))
            FileGet(1, sarv(3), farv(3))
            ' sa is built before the branch because both output forms use it.
            sa = Chr(sarv2(0)) & Chr(sarv2(1)) & Chr(sarv2(2))

            If i = 6 Then   ' Single byte
                ' Hex prints the byte's two packed digits directly, with no leading zero: a byte
                ' of &H07 prints "7" and a byte of &H25 prints "25".
                Console.WriteLine(sa & "   " & (Hex(sarv(0))))
            Else
                ' The weights 10^6, 10^4, 100 and 1 place the four byte pairs; bytes 12 34 56 78
                ' give 12,345,678.
                s2 = FormatNumber(Hex(sarv(0)) * 1000000.0 + Hex(sarv(1)) * 10000.0 + Hex(sarv(2)) * 100.0 + Hex(sarv(3)), 0)

                ' Pads to 10 characters, the width of an eight-digit score with two group
                ' separators.
                While (Len(s2) <= 9)
                    s2 = " " & s2
                End While
                ' The record line uses an empty ss, so it is unnumbered, while the entries get 1)
                ' to 5).
                Console.WriteLine(ss & sa & "   " & s2)
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Hi Scores for Back To The Future
    ''' </summary>
    Public Sub bttf_a20()   '07/07/07 Fixed X21 ROM
        Dim sarv2(2) As Byte    ' intials
        Dim sarv(3) As Byte
        Dim farv2(2) As Integer ' initials
        Dim farv(3) As Integer
        Dim ss As String, s2 As String, sa As String

        ss = ""

        ' Same seven-pass structure as bttf_a27; only the initials positions differ.
        For i = 0 To 6
            If i = 0 Then
                Console.WriteLine("WORLD RECORD")
                ss = ""
                ' The initials block starts eight positions lower, at 7621, still stepping by
                ' three; the score positions match bttf_a27, from 7585 in steps of four.
                farv2(0) = 7621
                farv2(1) = 7622
                farv2(2) = 7623
                farv(0) = 7585
                farv(1) = 7586
                farv(2) = 7587
                farv(3) = 7588
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("TODAY'S HI-SCORE")
                ss = "1) "
                farv2(0) = 7624
                farv2(1) = 7625
                farv2(2) = 7626
                farv(0) = 7589
                farv(1) = 7590
                farv(2) = 7591
                farv(3) = 7592
            End If

            If i = 2 Then
                ss = "2) "
                farv2(0) = 7627
                farv2(1) = 7628
                farv2(2) = 7629
                farv(0) = 7593
                farv(1) = 7594
                farv(2) = 7595
                farv(3) = 7596
            End If

            If i = 3 Then
                ss = "3) "
                farv2(0) = 7630
                farv2(1) = 7631
                farv2(2) = 7632
                farv(0) = 7597
                farv(1) = 7598
                farv(2) = 7599
                farv(3) = 7600
            End If

            If i = 4 Then
                ss = "4) "
                farv2(0) = 7633
                farv2(1) = 7634
                farv2(2) = 7635
                farv(0) = 7601
                farv(1) = 7602
                farv(2) = 7603
                farv(3) = 7604
            End If

            If i = 5 Then
                ss = "5) "
                farv2(0) = 7636
                farv2(1) = 7637
                farv2(2) = 7638
                farv(0) = 7605
                farv(1) = 7606
                farv(2) = 7607
                farv(3) = 7608
            End If


            If i = 6 Then ' X21 version only
                Console.WriteLine()
                Console.WriteLine("LOOP BACK CHAMP")
                ss = ""
                ' The single-byte entry uses the same positions as in bttf_a27, so farv(1) to
                ' farv(3) again keep the previous pass's values.
                farv2(0) = 5898
                farv2(1) = 5899
                farv2(2) = 5900
                farv(0) = 5897
            End If

            FileGet(1, sarv2(0), farv2(0))
            FileGet(1, sarv2(1), farv2(1))
            FileGet(1, sarv2(2), farv2(2))

            ' All four score positions are read on every pass, including the single-byte entry,
            ' where only the first byte is used.
            FileGet(1, sarv(0), farv(0))
            FileGet(1, sarv(1), farv(1))
            FileGet(1, sarv(2), farv(2))
            FileGet(1, sarv(3), farv(3))
            sa = Chr(sarv2(0)) & Chr(sarv2(1)) & Chr(sarv2(2))

            If i = 6 Then   ' Single byte
                Console.WriteLine(sa & "   " & (Hex(sarv(0))))
            Else
                ' Example with zeros: bytes 00 01 00 00 give 0 + 1 × 10000 + 0 + 0, shown as
                ' 10,000.
                s2 = FormatNumber(Hex(sarv(0)) * 1000000.0 + Hex(sarv(1)) * 10000.0 + Hex(sarv(2)) * 100.0 + Hex(sarv(3)), 0)

                ' Right-aligns to 10 characters; a shorter score gets more leading spaces.
                While (Len(s2) <= 9)
                    s2 = " " & s2
                End While
                Console.WriteLine(ss & sa & "   " & s2)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Hi Scores for Back To The Future (German version 2.7)
    ''' </summary>
    Public Sub bttf_g27()   '07/07/07 Fixed X23 ROM
        Dim sarv2(2) As Byte    ' intials
        Dim sarv(3) As Byte
        Dim farv2(2) As Integer ' initials
        Dim farv(3) As Integer
        Dim ss As String, s2 As String, sa As String

        ss = ""

        ' Byte positions are identical to bttf_a27; only the heading texts differ.
        For i = 0 To 6
            If i = 0 Then
                Console.WriteLine("WELT REKORD")
                ss = ""
                farv2(0) = 7629
                farv2(1) = 7630
                farv2(2) = 7631
                farv(0) = 7585
                farv(1) = 7586
                farv(2) = 7587
                farv(3) = 7588
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("TAGES REKORD")
                ss = "1) "
                ' The initials follow the rule 7629 + 3k and the score follows 7585 + 4k, as in
                ' bttf_a27.
                farv2(0) = 7632
                farv2(1) = 7633
                farv2(2) = 7634
                farv(0) = 7589
                farv(1) = 7590
                farv(2) = 7591
                farv(3) = 7592
            End If

            If i = 2 Then
                ss = "2) "
                farv2(0) = 7635
                farv2(1) = 7636
                farv2(2) = 7637
                farv(0) = 7593
                farv(1) = 7594
                farv(2) = 7595
                farv(3) = 7596
            End If

            If i = 3 Then
                ss = "3) "
                farv2(0) = 7638
                farv2(1) = 7639
                farv2(2) = 7640
                farv(0) = 7597
                farv(1) = 7598
                farv(2) = 7599
                farv(3) = 7600
            End If

            If i = 4 Then
                ss = "4) "
                farv2(0) = 7641
                farv2(1) = 7642
                farv2(2) = 7643
                farv(0) = 7601
                farv(1) = 7602
                farv(2) = 7603
                farv(3) = 7604
            End If

            If i = 5 Then
                ss = "5) "
                farv2(0) = 7644
                farv2(1) = 7645
                farv2(2) = 7646
                farv(0) = 7605
                farv(1) = 7606
                farv(2) = 7607
                farv(3) = 7608
            End If

            If i = 6 Then ' X23 version only
                Console.WriteLine()
                Console.WriteLine("LOOP BACK CHAMP")
                ss = ""
                ' Only farv(0) is reassigned here, so the three trailing score reads reuse pass
                ' 5's positions and their bytes are ignored.
                farv2(0) = 5898
                farv2(1) = 5899
                farv2(2) = 5900
                farv(0) = 5897
            End If

            FileGet(1, sarv2(0), farv2(0))
            FileGet(1, sarv2(1), farv2(1))
            FileGet(1, sarv2(2), farv2(2))

            ' These reads happen for every pass, before the branch chooses the output form.
            FileGet(1, sarv(0), farv(0))
            FileGet(1, sarv(1), farv(1))
            FileGet(1, sarv(2), farv(2))
            FileGet(1, sarv(3), farv(3))
            sa = Chr(sarv2(0)) & Chr(sarv2(1)) & Chr(sarv2(2))

            If i = 6 Then   ' Single byte
                Console.WriteLine(sa & "   " & (Hex(sarv(0))))
            Else
                ' FormatNumber takes its group separator from the current regional settings, so
                ' the separator character can vary between machines.
                s2 = FormatNumber(Hex(sarv(0)) * 1000000.0 + Hex(sarv(1)) * 10000.0 + Hex(sarv(2)) * 100.0 + Hex(sarv(3)), 0)

                ' The padding counts characters, so the column width holds only when the separator
                ' is a single character.
                While (Len(s2) <= 9)
                    s2 = " " & s2
                End While
                ' Output is prefix, initials, three spaces and the padded score.
                Console.WriteLine(ss & sa & "   " & s2)
            End If
        Next i
    End Sub

End Module
