' Reads high-score tables from the file open as number 1 and prints them to the console, with one
' routine per table layout. Each routine walks a fixed list of rows. For each row it sets ten
' absolute byte positions for the name and five for the score, pulls those bytes with FileGet,
' then decodes and prints one line. Scores are five bytes of two decimal digits each, rebuilt by
' reading each byte's hex spelling as a decimal number, grouped with FormatNumber and
' right-aligned to 13 characters. The caller must open the file before any routine runs, and every
' read names its own position, so no routine depends on where an earlier read left the file.
Partial Module Module1

    ''' <summary>
    ''' Prints ten ranked rows. Name records are ten bytes and score records five bytes, and both
    ''' tables are contiguous, so the row at index a reads its name from &amp;H14EB + 10·a and its
    ''' score from &amp;H1491 + 5·a. For example, row #3 (a = 2) reads its name from &amp;H14FF and
    ''' its score from &amp;H149B.
    ''' </summary>
    Sub monopoly()


        ' Raw name bytes of the current row, filled by FileGet; the array is reused across rows
        ' and all ten elements are overwritten on each pass.
        Dim emm(9) As Byte
        Dim s$

        Dim sm$
        ' Raw score bytes, most significant pair first; each byte is expected to hold two decimal
        ' digits.
        Dim hsm(4) As Byte
        ' Absolute file positions of the ten name bytes for the current row; the If blocks below
        ' set all ten before any read.
        Dim em(9) As Integer
        Dim hsem(4) As Integer

        ' sc$ holds the padded score text and sca$ the label chosen from the token byte.
        Dim sc$, sca$

        ReDim em(9)
        ReDim hsem(4)
        s$ = ""
        ' One pass per rank: the If blocks choose the positions and the rank label, and the reads
        ' and printing after them are shared by every rank.
        For a = 0 To 9
            ' The header is printed once, on the first pass only.
            If a = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                ' Rank labels are four characters wide, with two spaces after one-digit ranks, so
                ' "#10 " lines up with the rest.
                s$ = "#1  "
                em(0) = &H14EB
                em(1) = &H14EC
                em(2) = &H14ED
                em(3) = &H14EE
                em(4) = &H14EF
                em(5) = &H14F0
                em(6) = &H14F1
                em(7) = &H14F2
                em(8) = &H14F3
                em(9) = &H14F4
                hsem(0) = &H1491
                hsem(1) = &H1492
                hsem(2) = &H1493
                hsem(3) = &H1494
                hsem(4) = &H1495
            End If
            If a = 1 Then
                s$ = "#2  "
                em(0) = &H14F5
                em(1) = &H14F6
                em(2) = &H14F7
                em(3) = &H14F8
                em(4) = &H14F9
                em(5) = &H14FA
                em(6) = &H14FB
                em(7) = &H14FC
                em(8) = &H14FD
                em(9) = &H14FE
                hsem(0) = &H1496
                hsem(1) = &H1497
                hsem(2) = &H1498
                hsem(3) = &H1499
                hsem(4) = &H149A
            End If
            If a = 2 Then
                s$ = "#3  "
                em(0) = &H14FF
                em(1) = &H1500
                em(2) = &H1501
                em(3) = &H1502
                em(4) = &H1503
                em(5) = &H1504
                em(6) = &H1505
                em(7) = &H1506
                em(8) = &H1507
                em(9) = &H1508
                hsem(0) = &H149B
                hsem(1) = &H149C
                hsem(2) = &H149D
                hsem(3) = &H149E
                hsem(4) = &H149F
            End If
            If a = 3 Then
                s$ = "#4  "
                em(0) = &H1509
                em(1) = &H150A
                em(2) = &H150B
                em(3) = &H150C
                em(4) = &H150D
                em(5) = &H150E
                em(6) = &H150F
                em(7) = &H1510
                em(8) = &H1511
                em(9) = &H1512
                hsem(0) = &H14A0
                hsem(1) = &H14A1
                hsem(2) = &H14A2
                hsem(3) = &H14A3
                hsem(4) = &H14A4
            End If
            If a = 4 Then
                s$ = "#5  "
                em(0) = &H1513
                em(1) = &H1514
                em(2) = &H1515
                em(3) = &H1516
                em(4) = &H1517
                em(5) = &H1518
                em(6) = &H1519
                em(7) = &H151A
                em(8) = &H151B
                em(9) = &H151C
                hsem(0) = &H14A5
                hsem(1) = &H14A6
                hsem(2) = &H14A7
                hsem(3) = &H14A8
                hsem(4) = &H14A9
            End If
            If a = 5 Then
                s$ = "#6  "
                em(0) = &H151D
                em(1) = &H151E
                em(2) = &H151F
                em(3) = &H1520
                em(4) = &H1521
                em(5) = &H1522
                em(6) = &H1523
                em(7) = &H1524
                em(8) = &H1525
                em(9) = &H1526
                hsem(0) = &H14AA
                hsem(1) = &H14AB
                hsem(2) = &H14AC
                hsem(3) = &H14AD
                hsem(4) = &H14AE
            End If
            If a = 6 Then
                s$ = "#7  "
                em(0) = &H1527
                em(1) = &H1528
                em(2) = &H1529
                em(3) = &H152A
                em(4) = &H152B
                em(5) = &H152C
                em(6) = &H152D
                em(7) = &H152E
                em(8) = &H152F
                em(9) = &H1530
                hsem(0) = &H14AF
                hsem(1) = &H14B0
                hsem(2) = &H14B1
                hsem(3) = &H14B2
                hsem(4) = &H14B3
            End If
            If a = 7 Then
                s$ = "#8  "
                em(0) = &H1531
                em(1) = &H1532
                em(2) = &H1533
                em(3) = &H1534
                em(4) = &H1535
                em(5) = &H1536
                em(6) = &H1537
                em(7) = &H1538
                em(8) = &H1539
                em(9) = &H153A
                hsem(0) = &H14B4
                hsem(1) = &H14B5
                hsem(2) = &H14B6
                hsem(3) = &H14B7
                hsem(4) = &H14B8
            End If
            If a = 8 Then
                s$ = "#9  "
                em(0) = &H153B
                em(1) = &H153C
                em(2) = &H153D
                em(3) = &H153E
                em(4) = &H153F
                em(5) = &H1540
                em(6) = &H1541
                em(7) = &H1542
                em(8) = &H1543
                em(9) = &H1544
                hsem(0) = &H14B9
                hsem(1) = &H14BA
                hsem(2) = &H14BB
                hsem(3) = &H14BC
                hsem(4) = &H14BD
            End If
            If a = 9 Then
                s$ = "#10 "
                em(0) = &H1545
                em(1) = &H1546
                em(2) = &H1547
                em(3) = &H1548
                em(4) = &H1549
                em(5) = &H154A
                em(6) = &H154B
                em(7) = &H154C
                em(8) = &H154D
                em(9) = &H154E
                hsem(0) = &H14BE
                hsem(1) = &H14BF
                hsem(2) = &H14C0
                hsem(3) = &H14C1
                hsem(4) = &H14C2
            End If
            ' FileGet into a Byte reads exactly one byte at the given position of file 1; because
            ' the positions are absolute, the order of these reads does not matter.
            FileGet(1, emm(0), em(0))
            FileGet(1, emm(1), em(1))
            FileGet(1, emm(2), em(2))
            FileGet(1, emm(3), em(3))
            FileGet(1, emm(4), em(4))
            FileGet(1, emm(5), em(5))
            FileGet(1, emm(6), em(6))
            FileGet(1, emm(7), em(7))
            FileGet(1, emm(8), em(8))
            FileGet(1, emm(9), em(9))
            FileGet(1, hsm(0), hsem(0))
            FileGet(1, hsm(1), hsem(1))
            FileGet(1, hsm(2), hsem(2))
            FileGet(1, hsm(3), hsem(3))
            FileGet(1, hsm(4), hsem(4))

            ' A fourth name byte from 0 to 11 marks a three-character name followed by a token
            ' index instead of a ten-character name; since the byte is unsigned, this chain of
            ' tests equals emm(3) <= 11.
            If emm(3) = 0 Or emm(3) = 1 Or emm(3) = 2 Or emm(3) = 3 Or emm(3) = 4 Or emm(3) = 5 Or emm(3) = 6 _
            Or emm(3) = 7 Or emm(3) = 8 Or emm(3) = 9 Or emm(3) = 10 Or emm(3) = 11 Then
                ' Only the first three bytes form the name in this branch; bytes 4 to 9 are not
                ' printed.
                sm$ = (Chr(emm(0))) & (Chr(emm(1))) & (Chr(emm(2)))
                ' Hex turns each byte into its hex spelling, and multiplying that string coerces
                ' it to a number, so a byte &H45 counts as 45, not 69. Bytes 00 01 23 45 67 give
                ' 1·1,000,000 + 23·10,000 + 45·100 + 67 = 1,234,567, which FormatNumber with 0
                ' decimals shows using the regional digit grouping.
                sc$ = FormatNumber((Hex(hsm(0)) * 100000000) + (Hex(hsm(1)) * 1000000) + (Hex(hsm(2)) * 10000) + (Hex(hsm(3)) * 100) + Hex(hsm(4)), 0)
                ' Pads on the left until the text is 13 characters, right-aligning the column;
                ' "1,234,567" (9 characters) gains four spaces, and the largest value,
                ' 9,999,999,999, already fills all 13.
                Do Until Len(sc$) > 12
                    sc$ = " " & sc$
                Loop
                ' Cleared so the label always comes from this row's token; each label below is
                ' exactly 15 characters, which keeps the columns even.
                sca$ = ""
                If emm(3) = 0 Then sca$ = "BATTLESHIP     "
                If emm(3) = 1 Then sca$ = "THIMBLE        "
                If emm(3) = 2 Then sca$ = "SACK OF MONEY  "
                If emm(3) = 3 Then sca$ = "IRON           "
                If emm(3) = 4 Then sca$ = "CANNON         "
                If emm(3) = 5 Then sca$ = "DOG            "
                If emm(3) = 6 Then sca$ = "HORSE AND RIDER"
                If emm(3) = 7 Then sca$ = "SHOE           "
                If emm(3) = 8 Then sca$ = "TOP HAT        "
                If emm(3) = 9 Then sca$ = "WHEELBARROW    "
                If emm(3) = 10 Then sca$ = "RACECAR        "
                If emm(3) = 11 Then sca$ = "PLD LOGO       "
                ' Layout: rank, three-character name, three spaces, 13-character score, three
                ' spaces, token label.
                Console.WriteLine(s$ & sm$ & "   " & sc$ & "   " & sca$)
            Else
                ' Any other fourth byte means all ten bytes are name characters, printed as read
                ' with no substitution.
                sm$ = (Chr(emm(0))) & (Chr(emm(1))) & (Chr(emm(2))) & (Chr(emm(3))) & (Chr(emm(4))) & (Chr(emm(5)) _
                    & (Chr(emm(6))) & (Chr(emm(7))) & (Chr(emm(8))) & (Chr(emm(9))))
                sc$ = FormatNumber((Hex(hsm(0)) * 100000000) + (Hex(hsm(1)) * 1000000) + (Hex(hsm(2)) * 10000) + (Hex(hsm(3)) * 100) + Hex(hsm(4)), 0)
                Do Until Len(sc$) > 12
                    sc$ = " " & sc$
                Loop
                ' No label column on this path.
                Console.WriteLine(s$ & sm$ & "   " & sc$)
            End If
        Next a
    End Sub

    ''' <summary>
    ''' Prints a champion line followed by five ranked rows. The champion's three name bytes sit at
    ''' &amp;H174F, while its other name positions and its score positions repeat those of row #1;
    ''' only its three name bytes are printed. Ranked rows use ten-byte name records from &amp;H16D2
    ''' and five-byte score records from &amp;H1691. For example, #3 (a = 3) reads from &amp;H16E6
    ''' and &amp;H169B.
    ''' </summary>
    Sub playboys()

        Dim emm(9) As Byte
        Dim s$

        Dim sm$
        Dim hsm(4) As Byte
        Dim em(9) As Integer, hsem(4) As Integer
        Dim sc$
        ReDim em(9)
        ReDim hsem(4)
        s$ = ""
        ' a = 0 is the champion; a = 1 to 5 are ranks #1 to #5.
        For a = 0 To 5
            If a = 0 Then
                Console.WriteLine("PLAYBOY CHAMPION")
                ' The champion line has no rank prefix.
                s$ = ""
                em(0) = &H174F
                em(1) = &H1750
                em(2) = &H1751
                em(3) = &H16D5
                em(4) = &H16D6
                em(5) = &H16D7
                em(6) = &H16D8
                em(7) = &H16D9
                em(8) = &H16DA
                em(9) = &H16DB
                hsem(0) = &H1691
                hsem(1) = &H1692
                hsem(2) = &H1693
                hsem(3) = &H1694
                hsem(4) = &H1695
            End If
            If a = 1 Then
                ' A blank line and the header separate the champion from the ranked table and are
                ' printed once, before rank #1.
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                ' Rank prefixes here are three characters, since only one-digit ranks occur.
                s$ = "#1 "
                em(0) = &H16D2
                em(1) = &H16D3
                em(2) = &H16D4
                em(3) = &H16D5
                em(4) = &H16D6
                em(5) = &H16D7
                em(6) = &H16D8
                em(7) = &H16D9
                em(8) = &H16DA
                em(9) = &H16DB
                hsem(0) = &H1691
                hsem(1) = &H1692
                hsem(2) = &H1693
                hsem(3) = &H1694
                hsem(4) = &H1695
            End If
            If a = 2 Then
                s$ = "#2 "
                em(0) = &H16DC
                em(1) = &H16DD
                em(2) = &H16DE
                em(3) = &H16DF
                em(4) = &H16E0
                em(5) = &H16E1
                em(6) = &H16E2
                em(7) = &H16E3
                em(8) = &H16E4
                em(9) = &H16E5
                hsem(0) = &H1696
                hsem(1) = &H1697
                hsem(2) = &H1698
                hsem(3) = &H1699
                hsem(4) = &H169A
            End If
            If a = 3 Then
                s$ = "#3 "
                em(0) = &H16E6
                em(1) = &H16E7
                em(2) = &H16E8
                em(3) = &H16E9
                em(4) = &H16EA
                em(5) = &H16EB
                em(6) = &H16EC
                em(7) = &H16ED
                em(8) = &H16EE
                em(9) = &H16EF
                hsem(0) = &H169B
                hsem(1) = &H169C
                hsem(2) = &H169D
                hsem(3) = &H169E
                hsem(4) = &H169F
            End If
            If a = 4 Then
                s$ = "#4 "
                em(0) = &H16F0
                em(1) = &H16F1
                em(2) = &H16F2
                em(3) = &H16F3
                em(4) = &H16F4
                em(5) = &H16F5
                em(6) = &H16F6
                em(7) = &H16F7
                em(8) = &H16F8
                em(9) = &H16F9
                hsem(0) = &H16A0
                hsem(1) = &H16A1
                hsem(2) = &H16A2
                hsem(3) = &H16A3
                hsem(4) = &H16A4
            End If
            If a = 5 Then
                s$ = "#5 "
                em(0) = &H16FA
                em(1) = &H16FB
                em(2) = &H16FC
                em(3) = &H16FD
                em(4) = &H16FE
                em(5) = &H16FF
                em(6) = &H1700
                em(7) = &H1701
                em(8) = &H1702
                em(9) = &H1703
                hsem(0) = &H16A5
                hsem(1) = &H16A6
                hsem(2) = &H16A7
                hsem(3) = &H16A8
                hsem(4) = &H16A9
            End If
            ' Reads the fifteen bytes of the current row from their absolute positions in file 1.
            FileGet(1, emm(0), em(0))
            FileGet(1, emm(1), em(1))
            FileGet(1, emm(2), em(2))
            FileGet(1, emm(3), em(3))
            FileGet(1, emm(4), em(4))
            FileGet(1, emm(5), em(5))
            FileGet(1, emm(6), em(6))
            FileGet(1, emm(7), em(7))
            FileGet(1, emm(8), em(8))
            FileGet(1, emm(9), em(9))
            FileGet(1, hsm(0), hsem(0))
            FileGet(1, hsm(1), hsem(1))
            FileGet(1, hsm(2), hsem(2))
            FileGet(1, hsm(3), hsem(3))
            FileGet(1, hsm(4), hsem(4))

            ' The champion line is the three name bytes alone, with no score.
            If a = 0 Then
                sm$ = (Chr(emm(0))) & (Chr(emm(1))) & (Chr(emm(2)))
                Console.WriteLine(sm$)
            Else
                ' Tests the raw bytes before any substitution: when bytes 4 to 9 are all &H5B and
                ' byte 3 repeats byte 2, the entry is treated as three characters only. Moving
                ' this test after the replacement loops would change its outcome, since those
                ' loops rewrite &H5B.
                If emm(4) = &H5B _
                        And emm(5) = &H5B _
                        And emm(6) = &H5B _
                        And emm(7) = &H5B _
                        And emm(8) = &H5B _
                        And emm(9) = &H5B And _
                        emm(3) = emm(2) Then
                    Dim v As Integer
                    ' Only the first three bytes are cleaned here, with &H5B shown as a space.
                    For v = 0 To 2
                        If emm(v) = &H5B Then
                            emm(v) = &H20
                        End If
                    Next v
                    ' Seven spaces pad the three characters to ten, matching a full name's width
                    ' so the score column stays aligned.
                    sm$ = (Chr(emm(0))) & (Chr(emm(1))) & (Chr(emm(2))) & "       "
                Else
                    Dim v As Integer
                    ' Full ten-character name: every &H5B becomes a space, so the name keeps its
                    ' ten-character width.
                    For v = 0 To 9
                        If emm(v) = &H5B Then
                            emm(v) = &H20
                        End If
                    Next v
                    sm$ = (Chr(emm(0))) & (Chr(emm(1))) & (Chr(emm(2))) & (Chr(emm(3))) & (Chr(emm(4))) & (Chr(emm(5)) _
                        & (Chr(emm(6))) & (Chr(emm(7))) & (Chr(emm(8))) & (Chr(emm(9))))
                End If
                ' Same score decoding and 13-character right alignment as above; for example,
                ' bytes 00 00 00 12 50 give 12·100 + 50 = 1,250.
                sc$ = FormatNumber((Hex(hsm(0)) * 100000000) + (Hex(hsm(1)) * 1000000) + (Hex(hsm(2)) * 10000) + (Hex(hsm(3)) * 100) + Hex(hsm(4)), 0)
                Do Until Len(sc$) > 12
                    sc$ = " " & sc$
                Loop
                ' Layout: three-character rank, ten-character name, three spaces, score.
                Console.WriteLine(s$ & sm$ & "   " & sc$)
            End If
        Next a
    End Sub

    ''' <summary>
    ''' Prints a champion line followed by four ranked rows, all with ten-character names and
    ''' scores. Names are contiguous ten-byte records starting at &amp;H1686 for the champion, and
    ''' scores are contiguous five-byte records starting at &amp;H1645. So the row at index a reads
    ''' its name from &amp;H1686 + 10·a and its score from &amp;H1645 + 5·a; #2 (a = 2) gives
    ''' &amp;H169A and &amp;H164F.
    ''' </summary>
    Sub rctycn()

        Dim emm(9) As Byte
        Dim s$

        Dim sm$
        Dim hsm(4) As Byte
        Dim em(9) As Integer, hsem(4) As Integer
        Dim sc$
        ReDim em(9)
        ReDim hsem(4)
        s$ = ""
        ' a = 0 is the champion with an empty prefix; a = 1 to 4 are ranks #1 to #4.
        For a = 0 To 4
            If a = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                s$ = ""
                em(0) = &H1686
                em(1) = &H1687
                em(2) = &H1688
                em(3) = &H1689
                em(4) = &H168A
                em(5) = &H168B
                em(6) = &H168C
                em(7) = &H168D
                em(8) = &H168E
                em(9) = &H168F
                hsem(0) = &H1645
                hsem(1) = &H1646
                hsem(2) = &H1647
                hsem(3) = &H1648
                hsem(4) = &H1649
            End If
            If a = 1 Then
                ' The blank line and header appear only between the champion and rank #1.
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                s$ = "#1 "
                em(0) = &H1690
                em(1) = &H1691
                em(2) = &H1692
                em(3) = &H1693
                em(4) = &H1694
                em(5) = &H1695
                em(6) = &H1696
                em(7) = &H1697
                em(8) = &H1698
                em(9) = &H1699
                hsem(0) = &H164A
                hsem(1) = &H164B
                hsem(2) = &H164C
                hsem(3) = &H164D
                hsem(4) = &H164E
            End If
            If a = 2 Then
                s$ = "#2 "
                em(0) = &H169A
                em(1) = &H169B
                em(2) = &H169C
                em(3) = &H169D
                em(4) = &H169E
                em(5) = &H169F
                em(6) = &H16A0
                em(7) = &H16A1
                em(8) = &H16A2
                em(9) = &H16A3
                hsem(0) = &H164F
                hsem(1) = &H1650
                hsem(2) = &H1651
                hsem(3) = &H1652
                hsem(4) = &H1653
            End If
            If a = 3 Then
                s$ = "#3 "
                em(0) = &H16A4
                em(1) = &H16A5
                em(2) = &H16A6
                em(3) = &H16A7
                em(4) = &H16A8
                em(5) = &H16A9
                em(6) = &H16AA
                em(7) = &H16AB
                em(8) = &H16AC
                em(9) = &H16AD
                hsem(0) = &H1654
                hsem(1) = &H1655
                hsem(2) = &H1656
                hsem(3) = &H1657
                hsem(4) = &H1658
            End If
            If a = 4 Then
                s$ = "#4 "
                em(0) = &H16AE
                em(1) = &H16AF
                em(2) = &H16B0
                em(3) = &H16B1
                em(4) = &H16B2
                em(5) = &H16B3
                em(6) = &H16B4
                em(7) = &H16B5
                em(8) = &H16B6
                em(9) = &H16B7
                hsem(0) = &H1659
                hsem(1) = &H165A
                hsem(2) = &H165B
                hsem(3) = &H165C
                hsem(4) = &H165D
            End If
            FileGet(1, emm(0), em(0))
            FileGet(1, emm(1), em(1))
            FileGet(1, emm(2), em(2))
            FileGet(1, emm(3), em(3))
            FileGet(1, emm(4), em(4))
            FileGet(1, emm(5), em(5))
            FileGet(1, emm(6), em(6))
            FileGet(1, emm(7), em(7))
            FileGet(1, emm(8), em(8))
            FileGet(1, emm(9), em(9))
            FileGet(1, hsm(0), hsem(0))
            FileGet(1, hsm(1), hsem(1))
            FileGet(1, hsm(2), hsem(2))
            FileGet(1, hsm(3), hsem(3))
            FileGet(1, hsm(4), hsem(4))

            ' Unlike the other routines, no byte is tested or replaced here: all ten bytes are
            ' printed as characters, the champion's included.
            sm$ = (Chr(emm(0))) & (Chr(emm(1))) & (Chr(emm(2))) & (Chr(emm(3))) & (Chr(emm(4))) & (Chr(emm(5)) _
                & (Chr(emm(6))) & (Chr(emm(7))) & (Chr(emm(8))) & (Chr(emm(9))))
            ' Same packed-decimal decoding, giving at most 9,999,999,999.
            sc$ = FormatNumber((Hex(hsm(0)) * 100000000) + (Hex(hsm(1)) * 1000000) + (Hex(hsm(2)) * 10000) + (Hex(hsm(3)) * 100) + Hex(hsm(4)), 0)
            Do Until Len(sc$) > 12
                sc$ = " " & sc$
            Loop
            ' The champion line has no prefix, so its name starts three columns to the left of the
            ' ranked names.
            Console.WriteLine(s$ & sm$ & "   " & sc$)


        Next a
    End Sub


End Module
