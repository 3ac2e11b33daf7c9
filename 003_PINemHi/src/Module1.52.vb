' Prints high-score tables as console text by reading single bytes at fixed positions of file
' number 1, which must already be open before any of these subs is called. Each sub steps a
' counter through a fixed list of entries. For each entry it loads ten name positions and up to
' four score positions into arrays, reads one byte from each, cuts the name at its first zero
' byte, and prints a score built from four bytes. In potc_600as some entries print a single byte
' or the name alone instead. The subs share no state and differ only in the positions read and the
' headings printed. Option Strict Off permits the implicit Byte, Long and Double conversions used
' in the score arithmetic and string building.
Option Strict Off
Option Explicit On

Partial Module Module1
	
    ''' <summary>
    ''' Prints one grand champion entry and four ranked entries: counter 0 is the grand champion and
    ''' counters 1 to 4 are ranks #1 to #4, so the loop runs five times.
    ''' </summary>
    Public Sub wpt_140a()
        Dim i As Integer
        Dim InitScreen As Integer
        Dim Prefix As String
        Dim temp As String
        Dim temp2 As String
        ' Receives the ten name bytes of the current entry; every element is refilled by FileGet
        ' on each pass, so nothing carries over between entries.
        Dim bytea(9) As Byte
        ' nibble(0) is the most significant byte (weighted by 16777216) and nibble(3) the least
        ' (weighted by 1).
        Dim nibble(3) As Byte 'score value
        ' One read position per name character, always ten consecutive positions.
        Dim byte_add(9) As Integer
        ' Filled in descending order so that nibble(0), the high byte, comes from the highest
        ' position; the score is therefore stored least significant byte first.
        Dim nibble_add(3) As Integer 'offset to score value
        Prefix = ""
        InitScreen = 0
        Do While InitScreen <= 4
            ' The grand champion heading is printed once, with an empty prefix because this entry
            ' has no rank.
            If InitScreen = 0 Then
                System.Console.WriteLine("GRAND CHAMPION")
                Prefix = ""
                ' Entries in this table are 32 positions apart (12769, 12801, 12833, ...), and
                ' each score starts 24 positions after its name.
                byte_add(0) = 12769
                byte_add(1) = 12770
                byte_add(2) = 12771
                byte_add(3) = 12772
                byte_add(4) = 12773
                byte_add(5) = 12774
                byte_add(6) = 12775
                byte_add(7) = 12776
                byte_add(8) = 12777
                byte_add(9) = 12778
                ' The low byte nibble(3) comes from 12793 and the high byte nibble(0) from 12796.
                nibble_add(0) = 12796
                nibble_add(1) = 12795
                nibble_add(2) = 12794
                nibble_add(3) = 12793
            End If
            ' Only counter 1 prints a blank line and the HIGH SCORES heading, so ranks #2 to #4
            ' are listed directly beneath #1 without another heading.
            If InitScreen = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGH SCORES")
                Prefix = "#1 "
                byte_add(0) = 12801
                byte_add(1) = 12802
                byte_add(2) = 12803
                byte_add(3) = 12804
                byte_add(4) = 12805
                byte_add(5) = 12806
                byte_add(6) = 12807
                byte_add(7) = 12808
                byte_add(8) = 12809
                byte_add(9) = 12810
                nibble_add(0) = 12828
                nibble_add(1) = 12827
                nibble_add(2) = 12826
                nibble_add(3) = 12825
            End If
            ' Rank #2 starts at 12833, which is rank #1's 12801 plus the 32-position stride.
            If InitScreen = 2 Then
                Prefix = "#2 "
                byte_add(0) = 12833
                byte_add(1) = 12834
                byte_add(2) = 12835
                byte_add(3) = 12836
                byte_add(4) = 12837
                byte_add(5) = 12838
                byte_add(6) = 12839
                byte_add(7) = 12840
                byte_add(8) = 12841
                byte_add(9) = 12842
                nibble_add(0) = 12860
                nibble_add(1) = 12859
                nibble_add(2) = 12858
                nibble_add(3) = 12857
            End If
            If InitScreen = 3 Then
                Prefix = "#3 "
                byte_add(0) = 12865
                byte_add(1) = 12866
                byte_add(2) = 12867
                byte_add(3) = 12868
                byte_add(4) = 12869
                byte_add(5) = 12870
                byte_add(6) = 12871
                byte_add(7) = 12872
                byte_add(8) = 12873
                byte_add(9) = 12874
                nibble_add(0) = 12892
                nibble_add(1) = 12891
                nibble_add(2) = 12890
                nibble_add(3) = 12889
            End If
            If InitScreen = 4 Then
                Prefix = "#4 "
                byte_add(0) = 12897
                byte_add(1) = 12898
                byte_add(2) = 12899
                byte_add(3) = 12900
                byte_add(4) = 12901
                byte_add(5) = 12902
                byte_add(6) = 12903
                byte_add(7) = 12904
                byte_add(8) = 12905
                byte_add(9) = 12906
                nibble_add(0) = 12924
                nibble_add(1) = 12923
                nibble_add(2) = 12922
                nibble_add(3) = 12921
            End If
            ' Each call reads one byte into a Byte element from the position given as the third
            ' argument. The calls are independent, so their order does not change the result.
            FileGet(1, bytea(0), byte_add(0))
            FileGet(1, bytea(1), byte_add(1))
            FileGet(1, bytea(2), byte_add(2))
            FileGet(1, bytea(3), byte_add(3))
            FileGet(1, bytea(4), byte_add(4))
            FileGet(1, bytea(5), byte_add(5))
            FileGet(1, bytea(6), byte_add(6))
            FileGet(1, bytea(7), byte_add(7))
            FileGet(1, bytea(8), byte_add(8))
            FileGet(1, bytea(9), byte_add(9))
            ' The four score bytes are read the same way as the name bytes, from the positions set
            ' for the current counter.
            FileGet(1, nibble(0), nibble_add(0))
            FileGet(1, nibble(1), nibble_add(1))
            FileGet(1, nibble(2), nibble_add(2))
            FileGet(1, nibble(3), nibble_add(3))
            ' Set to 1 once a zero byte is seen, and it stays 1 for the rest of the name.
            Dim bb As Integer
            bb = 0
            ' Zeroes every byte from the first zero byte onward, so anything after a terminator is
            ' dropped. For example, 65,66,0,67 becomes 65,66,0,0 and prints "AB" rather than
            ' "ABC".
            For i = 0 To 9
                If (bytea(i) = 0) Then
                    bb = 1
                End If
                If (bb = 1) Then
                    bytea(i) = 0
                End If
            Next
            ' Chr converts each byte to a character through the current ANSI code page; bytes 1 to
            ' 127 give plain ASCII.
            temp = Chr(bytea(0)) & Chr(bytea(1)) & Chr(bytea(2)) & Chr(bytea(3)) & Chr(bytea(4)) & Chr(bytea(5)) & Chr(bytea(6)) & Chr(bytea(7)) & Chr(bytea(8)) & Chr(bytea(9))
            ' Strips the zero characters left by the loop above; a name whose first byte is zero
            ' prints as an empty string.
            temp = Replace(temp, Chr(0), "")
            ' The Long constant widens nibble(0) so a top byte of 255 (4,278,190,080) cannot
            ' overflow Integer, and dividing by 1000 leaves exactly nibble(0)*16777216 as a
            ' Double. For example, bytes 1,2,3,4 give 16777216+131072+768+4 = 16909060, which
            ' prints as "16,909,060" under a culture that groups with commas.
            temp2 = FormatNumber((((nibble(0) * 16777216000) / 1000) + (nibble(1) * 65536) + (nibble(2) * 256) + nibble(3)), 0)
            ' Left-pads with spaces until the text is 15 characters long. For example,
            ' "16,909,060" (10 characters) gains 5 spaces, and longer text is left unchanged.
            Do While Len(temp2) <= 14
                temp2 = " " & temp2
            Loop
            ' Names are not padded, so a name shorter than ten characters shifts its score column
            ' left.
            System.Console.WriteLine(Prefix & temp & "   " & temp2)
            InitScreen = InitScreen + 1
        Loop
    End Sub

    ''' <summary>
    ''' Prints ten entries: a grand champion, ranks #1 to #4, three gauntlet champions, a pirate
    ''' king and a Davy Jones champion. The later entries use a different print format for their
    ''' score.
    ''' </summary>
    Public Sub potc_600as()
        Dim i As Integer
        Dim InitScreen As Integer
        Dim Prefix As String
        Dim temp As String
        Dim temp2 As String
        Dim bytea(9) As Byte
        Dim nibble(3) As Byte 'score value
        Dim byte_add(9) As Integer
        Dim nibble_add(3) As Integer 'offset to score value
        Prefix = ""
        InitScreen = 0
        ' The counter covers ten entries (0 to 9); the print format for each is chosen after the
        ' reads, by counter value.
        Do While InitScreen <= 9
            If InitScreen = 0 Then
                System.Console.WriteLine("GRAND CHAMPION")
                Prefix = ""
                ' Entries here are also 32 positions apart, starting at 10569, with each four-byte
                ' score 24 positions after its name.
                byte_add(0) = 10569
                byte_add(1) = 10570
                byte_add(2) = 10571
                byte_add(3) = 10572
                byte_add(4) = 10573
                byte_add(5) = 10574
                byte_add(6) = 10575
                byte_add(7) = 10576
                byte_add(8) = 10577
                byte_add(9) = 10578
                ' Read order matches the other tables: the high byte comes from 10596 and the low
                ' byte from 10593.
                nibble_add(0) = 10596
                nibble_add(1) = 10595
                nibble_add(2) = 10594
                nibble_add(3) = 10593
            End If
            ' Counter 1 prints the only HIGH SCORES heading; counters 2 to 4 reuse it.
            If InitScreen = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGH SCORES")
                Prefix = "#1 "
                byte_add(0) = 10601
                byte_add(1) = 10602
                byte_add(2) = 10603
                byte_add(3) = 10604
                byte_add(4) = 10605
                byte_add(5) = 10606
                byte_add(6) = 10607
                byte_add(7) = 10608
                byte_add(8) = 10609
                byte_add(9) = 10610
                nibble_add(0) = 10628
                nibble_add(1) = 10627
                nibble_add(2) = 10626
                nibble_add(3) = 10625
            End If
            If InitScreen = 2 Then
                Prefix = "#2 "
                byte_add(0) = 10633
                byte_add(1) = 10634
                byte_add(2) = 10635
                byte_add(3) = 10636
                byte_add(4) = 10637
                byte_add(5) = 10638
                byte_add(6) = 10639
                byte_add(7) = 10640
                byte_add(8) = 10641
                byte_add(9) = 10642
                nibble_add(0) = 10660
                nibble_add(1) = 10659
                nibble_add(2) = 10658
                nibble_add(3) = 10657
            End If
            If InitScreen = 3 Then
                Prefix = "#3 "
                byte_add(0) = 10665
                byte_add(1) = 10666
                byte_add(2) = 10667
                byte_add(3) = 10668
                byte_add(4) = 10669
                byte_add(5) = 10670
                byte_add(6) = 10671
                byte_add(7) = 10672
                byte_add(8) = 10673
                byte_add(9) = 10674
                nibble_add(0) = 10692
                nibble_add(1) = 10691
                nibble_add(2) = 10690
                nibble_add(3) = 10689
            End If
            If InitScreen = 4 Then
                Prefix = "#4 "
                byte_add(0) = 10697
                byte_add(1) = 10698
                byte_add(2) = 10699
                byte_add(3) = 10700
                byte_add(4) = 10701
                byte_add(5) = 10702
                byte_add(6) = 10703
                byte_add(7) = 10704
                byte_add(8) = 10705
                byte_add(9) = 10706
                nibble_add(0) = 10724
                nibble_add(1) = 10723
                nibble_add(2) = 10722
                nibble_add(3) = 10721
            End If
            ' Gauntlet entries set only nibble_add(0), giving a one-byte score 24 positions after
            ' the name (10785 = 10761 + 24). nibble_add(1) to (3) keep counter 4's positions, so
            ' those reads still happen but their results are not printed.
            If InitScreen = 5 Then
                System.Console.WriteLine()
                System.Console.WriteLine("GAUNTLET CHAMP 1")
                Prefix = ""
                byte_add(0) = 10761
                byte_add(1) = 10762
                byte_add(2) = 10763
                byte_add(3) = 10764
                byte_add(4) = 10765
                byte_add(5) = 10766
                byte_add(6) = 10767
                byte_add(7) = 10768
                byte_add(8) = 10769
                byte_add(9) = 10770
                nibble_add(0) = 10785
            End If
            ' Positioned 32 above gauntlet champion 1 (10793 = 10761 + 32).
            If InitScreen = 6 Then
                System.Console.WriteLine()
                System.Console.WriteLine("GAUNTLET CHAMP 2")
                Prefix = ""
                byte_add(0) = 10793
                byte_add(1) = 10794
                byte_add(2) = 10795
                byte_add(3) = 10796
                byte_add(4) = 10797
                byte_add(5) = 10798
                byte_add(6) = 10799
                byte_add(7) = 10800
                byte_add(8) = 10801
                byte_add(9) = 10802
                nibble_add(0) = 10817
            End If
            ' Positioned 32 above gauntlet champion 2; its one-byte score is at 10849.
            If InitScreen = 7 Then
                System.Console.WriteLine()
                System.Console.WriteLine("GAUNTLET CHAMP 3")
                Prefix = ""
                byte_add(0) = 10825
                byte_add(1) = 10826
                byte_add(2) = 10827
                byte_add(3) = 10828
                byte_add(4) = 10829
                byte_add(5) = 10830
                byte_add(6) = 10831
                byte_add(7) = 10832
                byte_add(8) = 10833
                byte_add(9) = 10834
                nibble_add(0) = 10849
            End If
            ' Its positions (10729 to 10738, score byte 10753) lie below the gauntlet entries, so
            ' the counter order does not follow file order.
            If InitScreen = 8 Then
                System.Console.WriteLine()
                System.Console.WriteLine("PIRATE KING")
                Prefix = ""
                byte_add(0) = 10729
                byte_add(1) = 10730
                byte_add(2) = 10731
                byte_add(3) = 10732
                byte_add(4) = 10733
                byte_add(5) = 10734
                byte_add(6) = 10735
                byte_add(7) = 10736
                byte_add(8) = 10737
                byte_add(9) = 10738
                nibble_add(0) = 10753
            End If
            ' Sets no score positions, so all four score reads reuse the positions left by
            ' counters 8 and 4. Those bytes are ignored, because this entry prints only its name.
            If InitScreen = 9 Then
                System.Console.WriteLine()
                System.Console.WriteLine("DAVY JONES CHAMPION")
                Prefix = ""
                byte_add(0) = 10857
                byte_add(1) = 10858
                byte_add(2) = 10859
                byte_add(3) = 10860
                byte_add(4) = 10861
                byte_add(5) = 10862
                byte_add(6) = 10863
                byte_add(7) = 10864
                byte_add(8) = 10865
                byte_add(9) = 10866
            End If
            ' The same fourteen reads run for every counter, including those whose score bytes are
            ' never printed.
            FileGet(1, bytea(0), byte_add(0))
            FileGet(1, bytea(1), byte_add(1))
            FileGet(1, bytea(2), byte_add(2))
            FileGet(1, bytea(3), byte_add(3))
            FileGet(1, bytea(4), byte_add(4))
            FileGet(1, bytea(5), byte_add(5))
            FileGet(1, bytea(6), byte_add(6))
            FileGet(1, bytea(7), byte_add(7))
            FileGet(1, bytea(8), byte_add(8))
            FileGet(1, bytea(9), byte_add(9))
            FileGet(1, nibble(0), nibble_add(0))
            FileGet(1, nibble(1), nibble_add(1))
            FileGet(1, nibble(2), nibble_add(2))
            FileGet(1, nibble(3), nibble_add(3))
            Dim bb As Integer
            bb = 0
            ' Same terminator rule as the other tables: bytes after the first zero are cleared so
            ' the name ends there.
            For i = 0 To 9
                If (bytea(i) = 0) Then
                    bb = 1
                End If
                If (bb = 1) Then
                    bytea(i) = 0
                End If
            Next
            temp = Chr(bytea(0)) & Chr(bytea(1)) & Chr(bytea(2)) & Chr(bytea(3)) & Chr(bytea(4)) & Chr(bytea(5)) & Chr(bytea(6)) & Chr(bytea(7)) & Chr(bytea(8)) & Chr(bytea(9))
            temp = Replace(temp, Chr(0), "")
            ' Counters 5 to 8 print the single byte nibble(0) as a decimal from 0 to 255. For
            ' example, a name "AB" with byte 42 prints "AB   42 POINTS".
            If (InitScreen = 5 Or InitScreen = 6 Or InitScreen = 7 Or InitScreen = 8) Then
                System.Console.WriteLine(temp & "   " & nibble(0) & " POINTS")
            End If
            ' Counter 9 prints the trimmed name alone, with no score.
            If (InitScreen = 9) Then
                System.Console.WriteLine(temp)
            End If
            ' Only counters 0 to 4 build the four-byte score, so the gauntlet and single-name
            ' entries never go through FormatNumber.
            If (InitScreen = 0 Or InitScreen = 1 Or InitScreen = 2 Or InitScreen = 3 Or InitScreen = 4) Then
                ' Same weighting as elsewhere: nibble(0)*16777216 + nibble(1)*65536 +
                ' nibble(2)*256 + nibble(3), padded to 15 characters below.
                temp2 = FormatNumber((((nibble(0) * 16777216000) / 1000) + (nibble(1) * 65536) + (nibble(2) * 256) + nibble(3)), 0)
                Do While Len(temp2) <= 14
                    temp2 = " " & temp2
                Loop
                System.Console.WriteLine(Prefix & temp & "   " & temp2)
            End If
            InitScreen = InitScreen + 1
        Loop
    End Sub

    ''' <summary>
    ''' Prints a grand champion and ranks #1 to #4 for another table, with the same layout and
    ''' output format as wpt_140a but different positions.
    ''' </summary>
    Public Sub fg_1200al()
        Dim i As Integer
        Dim InitScreen As Integer
        Dim Prefix As String
        Dim temp As String
        Dim temp2 As String
        Dim bytea(9) As Byte
        Dim nibble(3) As Byte 'score value
        Dim byte_add(9) As Integer
        Dim nibble_add(3) As Integer 'offset to score value
        Prefix = ""
        InitScreen = 0
        Do While InitScreen <= 4
            If InitScreen = 0 Then
                System.Console.WriteLine("GRAND CHAMPION")
                Prefix = ""
                ' Names start at 11105 and step by 32 per entry; each score begins 24 positions
                ' after its name, at 11129 for this entry.
                byte_add(0) = 11105
                byte_add(1) = 11106
                byte_add(2) = 11107
                byte_add(3) = 11108
                byte_add(4) = 11109
                byte_add(5) = 11110
                byte_add(6) = 11111
                byte_add(7) = 11112
                byte_add(8) = 11113
                byte_add(9) = 11114
                ' The high byte is read from 11132 and the low byte from 11129.
                nibble_add(0) = 11132
                nibble_add(1) = 11131
                nibble_add(2) = 11130
                nibble_add(3) = 11129
            End If
            ' The HIGH SCORES heading and its blank line appear only before rank #1.
            If InitScreen = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGH SCORES")
                Prefix = "#1 "
                ' 11137 = 11105 + 32, the same entry stride as the other tables.
                byte_add(0) = 11137
                byte_add(1) = 11138
                byte_add(2) = 11139
                byte_add(3) = 11140
                byte_add(4) = 11141
                byte_add(5) = 11142
                byte_add(6) = 11143
                byte_add(7) = 11144
                byte_add(8) = 11145
                byte_add(9) = 11146
                nibble_add(0) = 11164
                nibble_add(1) = 11163
                nibble_add(2) = 11162
                nibble_add(3) = 11161
            End If
            If InitScreen = 2 Then
                Prefix = "#2 "
                byte_add(0) = 11169
                byte_add(1) = 11170
                byte_add(2) = 11171
                byte_add(3) = 11172
                byte_add(4) = 11173
                byte_add(5) = 11174
                byte_add(6) = 11175
                byte_add(7) = 11176
                byte_add(8) = 11177
                byte_add(9) = 11178
                nibble_add(0) = 11196
                nibble_add(1) = 11195
                nibble_add(2) = 11194
                nibble_add(3) = 11193
            End If
            If InitScreen = 3 Then
                Prefix = "#3 "
                byte_add(0) = 11201
                byte_add(1) = 11202
                byte_add(2) = 11203
                byte_add(3) = 11204
                byte_add(4) = 11205
                byte_add(5) = 11206
                byte_add(6) = 11207
                byte_add(7) = 11208
                byte_add(8) = 11209
                byte_add(9) = 11210
                nibble_add(0) = 11228
                nibble_add(1) = 11227
                nibble_add(2) = 11226
                nibble_add(3) = 11225
            End If
            If InitScreen = 4 Then
                Prefix = "#4 "
                byte_add(0) = 11233
                byte_add(1) = 11234
                byte_add(2) = 11235
                byte_add(3) = 11236
                byte_add(4) = 11237
                byte_add(5) = 11238
                byte_add(6) = 11239
                byte_add(7) = 11240
                byte_add(8) = 11241
                byte_add(9) = 11242
                nibble_add(0) = 11260
                nibble_add(1) = 11259
                nibble_add(2) = 11258
                nibble_add(3) = 11257
            End If
            ' Each read targets its own position, so these fourteen reads can run in any order.
            FileGet(1, bytea(0), byte_add(0))
            FileGet(1, bytea(1), byte_add(1))
            FileGet(1, bytea(2), byte_add(2))
            FileGet(1, bytea(3), byte_add(3))
            FileGet(1, bytea(4), byte_add(4))
            FileGet(1, bytea(5), byte_add(5))
            FileGet(1, bytea(6), byte_add(6))
            FileGet(1, bytea(7), byte_add(7))
            FileGet(1, bytea(8), byte_add(8))
            FileGet(1, bytea(9), byte_add(9))
            FileGet(1, nibble(0), nibble_add(0))
            FileGet(1, nibble(1), nibble_add(1))
            FileGet(1, nibble(2), nibble_add(2))
            FileGet(1, nibble(3), nibble_add(3))
            Dim bb As Integer
            bb = 0
            ' After this loop every byte past the first zero is zero, so Replace below leaves only
            ' the characters before the terminator.
            For i = 0 To 9
                If (bytea(i) = 0) Then
                    bb = 1
                End If
                If (bb = 1) Then
                    bytea(i) = 0
                End If
            Next
            temp = Chr(bytea(0)) & Chr(bytea(1)) & Chr(bytea(2)) & Chr(bytea(3)) & Chr(bytea(4)) & Chr(bytea(5)) & Chr(bytea(6)) & Chr(bytea(7)) & Chr(bytea(8)) & Chr(bytea(9))
            temp = Replace(temp, Chr(0), "")
            ' With bytes 0,0,1,0 the score is 256 and prints as "256" padded to 15 characters; a
            ' top byte above 127 still works because the product is computed as Long.
            temp2 = FormatNumber((((nibble(0) * 16777216000) / 1000) + (nibble(1) * 65536) + (nibble(2) * 256) + nibble(3)), 0)
            Do While Len(temp2) <= 14
                temp2 = " " & temp2
            Loop
            ' Ranked lines start with "#n " while the grand champion line has no prefix, so ranked
            ' names sit three columns to the right.
            System.Console.WriteLine(Prefix & temp & "   " & temp2)
            InitScreen = InitScreen + 1
        Loop
    End Sub
	
    ''' <summary>
    ''' Prints a grand champion and ranks #1 to #4 for one more table, again with the wpt_140a
    ''' layout and output but its own positions.
    ''' </summary>
    Public Sub wof_500()
        Dim i As Integer
        Dim InitScreen As Integer
        Dim Prefix As String
        Dim temp As String
        Dim temp2 As String
        Dim bytea(9) As Byte
        Dim nibble(3) As Byte 'score value
        Dim byte_add(9) As Integer
        Dim nibble_add(3) As Integer 'offset to score value
        Prefix = ""
        InitScreen = 0
        Do While InitScreen <= 4
            If InitScreen = 0 Then
                System.Console.WriteLine("GRAND CHAMPION")
                Prefix = ""
                ' Names start at 11697 and step by 32 per entry; each score sits 24 positions
                ' after its name, from 11721 to 11724 here.
                byte_add(0) = 11697
                byte_add(1) = 11698
                byte_add(2) = 11699
                byte_add(3) = 11700
                byte_add(4) = 11701
                byte_add(5) = 11702
                byte_add(6) = 11703
                byte_add(7) = 11704
                byte_add(8) = 11705
                byte_add(9) = 11706
                ' Descending positions place the byte at 11724 in the most significant slot and
                ' the byte at 11721 in the least.
                nibble_add(0) = 11724
                nibble_add(1) = 11723
                nibble_add(2) = 11722
                nibble_add(3) = 11721
            End If
            ' The blank line and HIGH SCORES heading are printed only once, at counter 1.
            If InitScreen = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGH SCORES")
                Prefix = "#1 "
                byte_add(0) = 11729
                byte_add(1) = 11730
                byte_add(2) = 11731
                byte_add(3) = 11732
                byte_add(4) = 11733
                byte_add(5) = 11734
                byte_add(6) = 11735
                byte_add(7) = 11736
                byte_add(8) = 11737
                byte_add(9) = 11738
                nibble_add(0) = 11756
                nibble_add(1) = 11755
                nibble_add(2) = 11754
                nibble_add(3) = 11753
            End If
            If InitScreen = 2 Then
                Prefix = "#2 "
                byte_add(0) = 11761
                byte_add(1) = 11762
                byte_add(2) = 11763
                byte_add(3) = 11764
                byte_add(4) = 11765
                byte_add(5) = 11766
                byte_add(6) = 11767
                byte_add(7) = 11768
                byte_add(8) = 11769
                byte_add(9) = 11770
                nibble_add(0) = 11788
                nibble_add(1) = 11787
                nibble_add(2) = 11786
                nibble_add(3) = 11785
            End If
            If InitScreen = 3 Then
                Prefix = "#3 "
                byte_add(0) = 11793
                byte_add(1) = 11794
                byte_add(2) = 11795
                byte_add(3) = 11796
                byte_add(4) = 11797
                byte_add(5) = 11798
                byte_add(6) = 11799
                byte_add(7) = 11800
                byte_add(8) = 11801
                byte_add(9) = 11802
                nibble_add(0) = 11820
                nibble_add(1) = 11819
                nibble_add(2) = 11818
                nibble_add(3) = 11817
            End If
            If InitScreen = 4 Then
                Prefix = "#4 "
                byte_add(0) = 11825
                byte_add(1) = 11826
                byte_add(2) = 11827
                byte_add(3) = 11828
                byte_add(4) = 11829
                byte_add(5) = 11830
                byte_add(6) = 11831
                byte_add(7) = 11832
                byte_add(8) = 11833
                byte_add(9) = 11834
                nibble_add(0) = 11852
                nibble_add(1) = 11851
                nibble_add(2) = 11850
                nibble_add(3) = 11849
            End If
            ' Name bytes for the current entry, read one position at a time.
            FileGet(1, bytea(0), byte_add(0))
            FileGet(1, bytea(1), byte_add(1))
            FileGet(1, bytea(2), byte_add(2))
            FileGet(1, bytea(3), byte_add(3))
            FileGet(1, bytea(4), byte_add(4))
            FileGet(1, bytea(5), byte_add(5))
            FileGet(1, bytea(6), byte_add(6))
            FileGet(1, bytea(7), byte_add(7))
            FileGet(1, bytea(8), byte_add(8))
            FileGet(1, bytea(9), byte_add(9))
            ' Score bytes, read from the descending positions set above for this counter.
            FileGet(1, nibble(0), nibble_add(0))
            FileGet(1, nibble(1), nibble_add(1))
            FileGet(1, nibble(2), nibble_add(2))
            FileGet(1, nibble(3), nibble_add(3))
            Dim bb As Integer
            bb = 0
            ' A zero anywhere ends the name, even at index 0, in which case the whole name is
            ' cleared.
            For i = 0 To 9
                If (bytea(i) = 0) Then
                    bb = 1
                End If
                If (bb = 1) Then
                    bytea(i) = 0
                End If
            Next
            temp = Chr(bytea(0)) & Chr(bytea(1)) & Chr(bytea(2)) & Chr(bytea(3)) & Chr(bytea(4)) & Chr(bytea(5)) & Chr(bytea(6)) & Chr(bytea(7)) & Chr(bytea(8)) & Chr(bytea(9))
            temp = Replace(temp, Chr(0), "")
            ' A score of all zero bytes prints as "0" preceded by 14 spaces.
            temp2 = FormatNumber((((nibble(0) * 16777216000) / 1000) + (nibble(1) * 65536) + (nibble(2) * 256) + nibble(3)), 0)
            Do While Len(temp2) <= 14
                temp2 = " " & temp2
            Loop
            ' Prints one line per counter value, so five lines follow the headings.
            System.Console.WriteLine(Prefix & temp & "   " & temp2)
            InitScreen = InitScreen + 1
        Loop
    End Sub

End Module
