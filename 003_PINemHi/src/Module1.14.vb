' Prints score tables to the console from single bytes read at fixed positions of file number 1,
' which must already be open before any of these subs is called. Each sub walks a fixed list of
' entries. Each entry has three bytes of initials and four or five score bytes. For each entry the
' sub turns the initials into characters and each score byte's two hex digits into two decimal
' digits, then pads the result so scores line up. The subs share no state besides that open file;
' they differ in positions, headings, how initials are mapped, and special lines such as loop
' counts.
Partial Module Module1

    ''' <summary>
    ''' Prints one champion line and then four ranked lines, five in all. Each line is read fresh
    ''' from file 1.
    ''' </summary>
    Public Sub dd_l2()
        ' Both are Integer arrays (upper bounds 2 and 3 give three and four slots). They hold the
        ' file positions of the three initials and the four score bytes of the current entry.
        Dim name(2), values(3) As Integer

        ' Declared as Byte so that each FileGet below reads exactly one byte.
        Dim c(2) As Byte
        Dim cs As String
        Dim v(3) As Byte
        Dim vs As String

        ' Line prefix: empty for the champion, "1) " to "4) " for ranked entries.
        Dim text As String = ""

        ' Iteration 0 is the champion and iterations 1 to 4 are ranks 1 to 4, with the HIGHEST
        ' SCORES heading printed once before rank 1. Every branch sets all seven positions, so
        ' nothing from the previous entry leaks into the next.
        For loop1 = 0 To 4
            If loop1 = 0 Then
                Console.WriteLine("CHAMPION")
                text = ""
                name(0) = 1494
                name(1) = 1495
                name(2) = 1496

                values(0) = 1490
                values(1) = 1491
                values(2) = 1492
                values(3) = 1493
            End If
            If loop1 = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                text = "1) "
                name(0) = 1823
                name(1) = 1824
                name(2) = 1825

                values(0) = 1807
                values(1) = 1808
                values(2) = 1809
                values(3) = 1810
            End If
            If loop1 = 2 Then
                text = "2) "
                name(0) = 1826
                name(1) = 1827
                name(2) = 1828

                values(0) = 1811
                values(1) = 1812
                values(2) = 1813
                values(3) = 1814
            End If
            If loop1 = 3 Then
                text = "3) "
                name(0) = 1829
                name(1) = 1830
                name(2) = 1831

                values(0) = 1815
                values(1) = 1816
                values(2) = 1817
                values(3) = 1818
            End If
            If loop1 = 4 Then
                text = "4) "
                name(0) = 1832
                name(1) = 1833
                name(2) = 1834

                values(0) = 1819
                values(1) = 1820
                values(2) = 1821
                values(3) = 1822
            End If

            ' File number 1 must be open at this point. Each call fills a Byte from the given
            ' position, so seven single bytes are taken per entry.
            FileGet(1, c(0), name(0))
            FileGet(1, c(1), name(1))
            FileGet(1, c(2), name(2))
            FileGet(1, v(0), values(0))
            FileGet(1, v(1), values(1))
            FileGet(1, v(2), values(2))
            FileGet(1, v(3), values(3))

            ' Maps stored initials to character codes. A stored 0 becomes 32 (a space), and any
            ' other value is shifted by 54, e.g. 11 becomes 65, "A". A stored value above 201
            ' would overflow the Byte on the addition.
            For loop2 = 0 To 2
                If c(loop2) = 0 Then
                    c(loop2) = 32
                Else
                    c(loop2) += 54
                End If
            Next
            ' Each score byte carries two decimal digits in its two hex nibbles. Hex gives that
            ' digit text, the multiplication converts it to a number, and the weights place each
            ' pair. Example: bytes &H01 &H23 &H45 &H67 give 1*1000000 + 23*10000 + 45*100 + 67 =
            ' 1234567, which FormatNumber shows with no decimals and with culture grouping, e.g.
            ' "1,234,567". A nibble above 9 puts a letter in the hex text, which cannot convert.
            vs = FormatNumber(Hex(v(0)) * 1000000 + Hex(v(1)) * 10000 + Hex(v(2)) * 100 + Hex(v(3)), 0)
            cs = Chr(c(0)) + Chr(c(1)) + Chr(c(2))

            ' Left-pads until the text is 10 characters long so scores right-align, e.g.
            ' "1,234,567" gains one space. Longer text is left unchanged.
            While Len(vs) <= 9
                vs = " " & vs
            End While

            ' Three spaces separate the initials from the padded score.
            Console.WriteLine(text & cs & "   " & vs)
        Next loop1

    End Sub

    ''' <summary>
    ''' Same layout, heading order and decoding as dd_l2, but every entry is read from a different
    ''' set of positions in file 1.
    ''' </summary>
    Public Sub dd_p7()
        Dim name(2), values(3) As Integer

        Dim c(2) As Byte
        Dim cs As String
        Dim v(3) As Byte
        Dim vs As String

        Dim text As String = ""

        ' Iteration 0 is the champion. Iterations 1 to 4 are the ranked entries, and only rank 1
        ' prints the blank line and the HIGHEST SCORES heading.
        For loop1 = 0 To 4
            If loop1 = 0 Then
                Console.WriteLine("CHAMPION")
                text = ""
                name(0) = 3475
                name(1) = 3476
                name(2) = 3477

                values(0) = 3471
                values(1) = 3472
                values(2) = 3473
                values(3) = 3474
            End If
            If loop1 = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                text = "1) "
                name(0) = 3811
                name(1) = 3812
                name(2) = 3813

                values(0) = 3795
                values(1) = 3796
                values(2) = 3797
                values(3) = 3798
            End If
            If loop1 = 2 Then
                text = "2) "
                name(0) = 3814
                name(1) = 3815
                name(2) = 3816

                values(0) = 3799
                values(1) = 3800
                values(2) = 3801
                values(3) = 3802
            End If
            If loop1 = 3 Then
                text = "3) "
                name(0) = 3817
                name(1) = 3818
                name(2) = 3819

                values(0) = 3803
                values(1) = 3804
                values(2) = 3805
                values(3) = 3806
            End If
            If loop1 = 4 Then
                text = "4) "
                name(0) = 3820
                name(1) = 3821
                name(2) = 3822

                values(0) = 3807
                values(1) = 3808
                values(2) = 3809
                values(3) = 3810
            End If

            ' Seven one-byte reads from file 1, which must already be open.
            FileGet(1, c(0), name(0))
            FileGet(1, c(1), name(1))
            FileGet(1, c(2), name(2))
            FileGet(1, v(0), values(0))
            FileGet(1, v(1), values(1))
            FileGet(1, v(2), values(2))
            FileGet(1, v(3), values(3))

            ' Zero becomes a space and other bytes are shifted by 54 into letter codes, as in
            ' dd_l2.
            For loop2 = 0 To 2
                If c(loop2) = 0 Then
                    c(loop2) = 32
                Else
                    c(loop2) += 54
                End If
            Next
            ' Four score bytes, each read as two decimal digits through its hex text and weighted
            ' by 1000000, 10000, 100 and 1.
            vs = FormatNumber(Hex(v(0)) * 1000000 + Hex(v(1)) * 10000 + Hex(v(2)) * 100 + Hex(v(3)), 0)
            cs = Chr(c(0)) + Chr(c(1)) + Chr(c(2))

            ' Pads to a width of 10 characters so the ranked scores line up under the champion
            ' score.
            While Len(vs) <= 9
                vs = " " & vs
            End While

            Console.WriteLine(text & cs & "   " & vs)
        Next loop1

    End Sub

    ''' <summary>
    ''' Prints four ranked entries under one heading, then a separate loop champion line. Unlike the
    ''' dd subs, the initial bytes are used directly as character codes.
    ''' </summary>
    Public Sub bk2k_l4()
        Dim name(2), values(3) As Integer

        Dim c(2) As Byte
        Dim cs As String
        Dim v(3) As Byte
        Dim vs As String

        Dim text As String = ""

        ' Iterations 0 to 3 are ranks 1 to 4 and share the heading printed at iteration 0.
        ' Iteration 4 is the loop champion, which sets only values(0) because only that byte is
        ' shown for it.
        For loop1 = 0 To 4
            If loop1 = 0 Then
                Console.WriteLine("GREATEST HEROES")
                text = "1) "
                name(0) = 1804
                name(1) = 1805
                name(2) = 1806

                values(0) = 1788
                values(1) = 1789
                values(2) = 1790
                values(3) = 1791
            End If
            If loop1 = 1 Then
                text = "2) "
                name(0) = 1807
                name(1) = 1808
                name(2) = 1809

                values(0) = 1792
                values(1) = 1793
                values(2) = 1794
                values(3) = 1795
            End If
            If loop1 = 2 Then
                text = "3) "
                name(0) = 1810
                name(1) = 1811
                name(2) = 1812

                values(0) = 1796
                values(1) = 1797
                values(2) = 1798
                values(3) = 1799
            End If
            If loop1 = 3 Then
                text = "4) "
                name(0) = 1813
                name(1) = 1814
                name(2) = 1815

                values(0) = 1800
                values(1) = 1801
                values(2) = 1802
                values(3) = 1803
            End If
            If loop1 = 4 Then
                Console.WriteLine()
                Console.WriteLine("LOOP CHAMPION")
                text = ""
                name(0) = 1901
                name(1) = 1902
                name(2) = 1903

                values(0) = 1904
            End If

            ' All seven reads happen on every iteration, including the loop champion's.
            FileGet(1, c(0), name(0))
            FileGet(1, c(1), name(1))
            FileGet(1, c(2), name(2))
            FileGet(1, v(0), values(0))
            FileGet(1, v(1), values(1))
            FileGet(1, v(2), values(2))
            FileGet(1, v(3), values(3))

            ' No zero-to-space or +54 mapping here: each byte's value is the character code
            ' itself.
            cs = Chr(c(0)) + Chr(c(1)) + Chr(c(2))
            ' The loop champion shows only the hex text of its first byte, so &H25 prints as "25
            ' LOOPS", read as two decimal digits.
            If loop1 = 4 Then
                Console.WriteLine(text & cs & "   " & Hex(v(0)) & " LOOPS")
            Else
                ' Ranked scores use the same four-byte digit weighting as the dd subs.
                vs = FormatNumber(Hex(v(0)) * 1000000 + Hex(v(1)) * 10000 + Hex(v(2)) * 100 + Hex(v(3)), 0)
                ' Pads to 10 characters so the four ranked scores align.
                While Len(vs) <= 9
                    vs = " " & vs
                End While

                Console.WriteLine(text & cs & "   " & vs)
            End If
        Next loop1

    End Sub

    ''' <summary>
    ''' Reads the same positions and decodes them the same way as bk2k_l4. Its output differs only
    ''' in the first heading.
    ''' </summary>
    Public Sub bk2k_lg1()
        Dim name(2), values(3) As Integer

        Dim c(2) As Byte
        Dim cs As String
        Dim v(3) As Byte
        Dim vs As String

        Dim text As String = ""

        ' Iterations 0 to 3 are ranks 1 to 4, and iteration 4 adds the loop champion after a blank
        ' line.
        For loop1 = 0 To 4
            If loop1 = 0 Then
                Console.WriteLine("GROESSTE HELDEN")
                text = "1) "
                name(0) = 1804
                name(1) = 1805
                name(2) = 1806

                values(0) = 1788
                values(1) = 1789
                values(2) = 1790
                values(3) = 1791
            End If
            If loop1 = 1 Then
                text = "2) "
                name(0) = 1807
                name(1) = 1808
                name(2) = 1809

                values(0) = 1792
                values(1) = 1793
                values(2) = 1794
                values(3) = 1795
            End If
            If loop1 = 2 Then
                text = "3) "
                name(0) = 1810
                name(1) = 1811
                name(2) = 1812

                values(0) = 1796
                values(1) = 1797
                values(2) = 1798
                values(3) = 1799
            End If
            If loop1 = 3 Then
                text = "4) "
                name(0) = 1813
                name(1) = 1814
                name(2) = 1815

                values(0) = 1800
                values(1) = 1801
                values(2) = 1802
                values(3) = 1803
            End If
            If loop1 = 4 Then
                Console.WriteLine()
                Console.WriteLine("LOOP CHAMPION")
                text = ""
                name(0) = 1901
                name(1) = 1902
                name(2) = 1903

                values(0) = 1904
            End If

            FileGet(1, c(0), name(0))
            FileGet(1, c(1), name(1))
            FileGet(1, c(2), name(2))
            FileGet(1, v(0), values(0))
            FileGet(1, v(1), values(1))
            FileGet(1, v(2), values(2))
            FileGet(1, v(3), values(3))

            ' Initials are taken as raw character codes, with no remapping.
            cs = Chr(c(0)) + Chr(c(1)) + Chr(c(2))
            ' Only the first byte is shown for the loop champion, as hex text followed by "
            ' LOOPS".
            If loop1 = 4 Then
                Console.WriteLine(text & cs & "   " & Hex(v(0)) & " LOOPS")
            Else
                ' Ranked scores come from four two-digit bytes, padded below to 10 characters.
                vs = FormatNumber(Hex(v(0)) * 1000000 + Hex(v(1)) * 10000 + Hex(v(2)) * 100 + Hex(v(3)), 0)
                While Len(vs) <= 9
                    vs = " " & vs
                End While

                Console.WriteLine(text & cs & "   " & vs)
            End If
        Next loop1

    End Sub

    ''' <summary>
    ''' Prints seven entries: cannon ball champion, grand champion, four ranked highest scores, and
    ''' party champion. Scores are held in five bytes, giving up to ten digits.
    ''' </summary>
    Public Sub cv_14()
        ' values gets five slots (upper bound 4) for the five score bytes.
        Dim name(2), values(4) As Integer

        Dim c(2) As Byte
        Dim cs As String
        Dim v(4) As Byte
        Dim vs As String

        Dim text As String = ""

        ' Iteration 0 is the cannon ball champion, 1 the grand champion, 2 to 5 ranks 1 to 4
        ' (heading printed at 2), and 6 the party champion. Each branch prints its own heading
        ' where one is needed.
        For loop1 = 0 To 6
            If loop1 = 0 Then
                Console.WriteLine("CANNON BALL CHAMPION")
                text = ""
                name(0) = 5967
                name(1) = 5968
                name(2) = 5969

                values(0) = 5970
                values(1) = 5971
                values(2) = 5971
                values(3) = 5971
                values(4) = 5971
            End If
            If loop1 = 1 Then
                Console.WriteLine()
                Console.WriteLine("GRAND CHAMPION")
                text = ""
                name(0) = 7590
                name(1) = 7591
                name(2) = 7592

                values(0) = 7593
                values(1) = 7594
                values(2) = 7595
                values(3) = 7596
                values(4) = 7597
            End If
            If loop1 = 2 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                text = "1) "
                name(0) = 7556
                name(1) = 7557
                name(2) = 7558

                values(0) = 7559
                values(1) = 7560
                values(2) = 7561
                values(3) = 7562
                values(4) = 7563
            End If
            If loop1 = 3 Then
                text = "2) "
                name(0) = 7564
                name(1) = 7565
                name(2) = 7566

                values(0) = 7567
                values(1) = 7568
                values(2) = 7569
                values(3) = 7570
                values(4) = 7571
            End If
            If loop1 = 4 Then
                text = "3) "
                name(0) = 7572
                name(1) = 7573
                name(2) = 7574

                values(0) = 7575
                values(1) = 7576
                values(2) = 7577
                values(3) = 7578
                values(4) = 7579
            End If
            If loop1 = 5 Then
                text = "4) "
                name(0) = 7580
                name(1) = 7581
                name(2) = 7582

                values(0) = 7583
                values(1) = 7584
                values(2) = 7585
                values(3) = 7586
                values(4) = 7587
            End If
            If loop1 = 6 Then
                Console.WriteLine()
                Console.WriteLine("PARTY CHAMPION")
                text = ""
                name(0) = 5974
                name(1) = 5975
                name(2) = 5976

                values(0) = 5977
                values(1) = 5978
                values(2) = 5979
                values(3) = 5980
                values(4) = 5981
            End If

            ' Eight one-byte reads per entry: three initials and five score bytes.
            FileGet(1, c(0), name(0))
            FileGet(1, c(1), name(1))
            FileGet(1, c(2), name(2))
            FileGet(1, v(0), values(0))
            FileGet(1, v(1), values(1))
            FileGet(1, v(2), values(2))
            FileGet(1, v(3), values(3))
            FileGet(1, v(4), values(4))

            ' Initial bytes are used directly as character codes.
            cs = Chr(c(0)) + Chr(c(1)) + Chr(c(2))
            ' The cannon ball entry is printed from raw byte values, not hex digits, e.g. v(0)=2
            ' and v(1)=35 give 2*100+35 = 235. The multiplication widens to Integer, so it cannot
            ' overflow a Byte.
            If loop1 = 0 Then
                Console.WriteLine(text & cs & " - " & v(0) * 100 + v(1))
            Else
                ' Five two-digit bytes weighted from 100000000 down to 1, e.g. &H12 &H34 &H56 &H78
                ' &H90 give 1234567890, shown as "1,234,567,890" under comma grouping.
                vs = FormatNumber(Hex(v(0)) * 100000000 + Hex(v(1)) * 1000000 + Hex(v(2)) * 10000 + Hex(v(3)) * 100 + Hex(v(4)), 0)
                ' Pads to 13 characters, which a fully grouped ten-digit score already fills, so
                ' only shorter scores gain spaces.
                While Len(vs) <= 12
                    vs = " " & vs
                End While

                Console.WriteLine(text & cs & "   " & vs)
            End If
        Next loop1

    End Sub

    ''' <summary>
    ''' Same entries, positions and decoding as cv_14 without the final party champion, so it prints
    ''' six lines.
    ''' </summary>
    Public Sub cv_d52()
        Dim name(2), values(4) As Integer

        Dim c(2) As Byte
        Dim cs As String
        Dim v(4) As Byte
        Dim vs As String

        Dim text As String = ""

        ' Iteration 0 is the cannon ball champion, 1 the grand champion, and 2 to 5 the four
        ' ranked scores.
        For loop1 = 0 To 5
            If loop1 = 0 Then
                Console.WriteLine("CANNON BALL CHAMPION")
                text = ""
                name(0) = 5967
                name(1) = 5968
                name(2) = 5969

                values(0) = 5970
                values(1) = 5971
                values(2) = 5971
                values(3) = 5971
                values(4) = 5971
            End If
            If loop1 = 1 Then
                Console.WriteLine()
                Console.WriteLine("GRAND CHAMPION")
                text = ""
                name(0) = 7590
                name(1) = 7591
                name(2) = 7592

                values(0) = 7593
                values(1) = 7594
                values(2) = 7595
                values(3) = 7596
                values(4) = 7597
            End If
            If loop1 = 2 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                text = "1) "
                name(0) = 7556
                name(1) = 7557
                name(2) = 7558

                values(0) = 7559
                values(1) = 7560
                values(2) = 7561
                values(3) = 7562
                values(4) = 7563
            End If
            If loop1 = 3 Then
                text = "2) "
                name(0) = 7564
                name(1) = 7565
                name(2) = 7566

                values(0) = 7567
                values(1) = 7568
                values(2) = 7569
                values(3) = 7570
                values(4) = 7571
            End If
            If loop1 = 4 Then
                text = "3) "
                name(0) = 7572
                name(1) = 7573
                name(2) = 7574

                values(0) = 7575
                values(1) = 7576
                values(2) = 7577
                values(3) = 7578
                values(4) = 7579
            End If
            If loop1 = 5 Then
                text = "4) "
                name(0) = 7580
                name(1) = 7581
                name(2) = 7582

                values(0) = 7583
                values(1) = 7584
                values(2) = 7585
                values(3) = 7586
                values(4) = 7587
            End If

            ' All eight reads run for every entry, including the cannon ball champion, which uses
            ' only the first two score bytes.
            FileGet(1, c(0), name(0))
            FileGet(1, c(1), name(1))
            FileGet(1, c(2), name(2))
            FileGet(1, v(0), values(0))
            FileGet(1, v(1), values(1))
            FileGet(1, v(2), values(2))
            FileGet(1, v(3), values(3))
            FileGet(1, v(4), values(4))

            ' Raw bytes form the initials, with no remapping.
            cs = Chr(c(0)) + Chr(c(1)) + Chr(c(2))
            ' Only the cannon ball champion takes this plain decimal path, combining the first two
            ' bytes as hundreds and units.
            If loop1 = 0 Then
                Console.WriteLine(text & cs & " - " & v(0) * 100 + v(1))
            Else
                ' All other entries decode five hex-digit bytes into a number of up to ten digits.
                vs = FormatNumber(Hex(v(0)) * 100000000 + Hex(v(1)) * 1000000 + Hex(v(2)) * 10000 + Hex(v(3)) * 100 + Hex(v(4)), 0)
                ' Right-aligns to 13 characters so grand champion and ranked scores line up.
                While Len(vs) <= 12
                    vs = " " & vs
                End While

                Console.WriteLine(text & cs & "   " & vs)
            End If
        Next loop1

    End Sub

End Module
