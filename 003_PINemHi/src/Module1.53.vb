' Prints high-score tables to the console by reading single bytes from the file open as file
' number 1, which must already be open before any of these subs runs. Each sub walks a fixed list
' of table entries. For every entry, a branch on h loads ten name positions and four score
' positions; the sub then reads those bytes, cuts the name at its first zero byte, rebuilds the
' score from four bytes and writes one line. Entries sit 32 positions apart, with the name in
' bytes 0 to 9 and the score in bytes 24 to 27, least significant byte first. The three subs share
' no variables.
Imports System.Runtime.InteropServices
Imports PINemHi.PinMAME

Partial Module Module1

    ''' <summary>
    ''' Reads five entries: a grand champion at 11585, then four ranked scores at 11617, 11649,
    ''' 11681 and 11713, each 32 past the one before.
    ''' </summary>
    Sub ij4_210()

        ' Holds the ten raw name bytes of the current entry and is overwritten on every pass of h.
        Dim ClueWantPlayer(9) As Byte
        Dim ImAPlayer As String
        ' AddressPlayer and AddressScore are refilled only by the branch matching h. Every value
        ' the loop gives h needs its own branch; otherwise the positions from the previous pass
        ' would be read again.
        Dim AddressPlayer(9) As Integer
        ' Index 0 gets the most significant score byte, because it is read from the highest of the
        ' four score positions.
        Dim ScorePlayer(3) As Byte
        Dim AddressScore(3) As Integer
        ' Rank prefix printed before the name; it stays empty for the grand champion.
        Dim MePlayer As String
        Dim MeScore As String

        MePlayer = ""

        ' The headings print only at h = 0 and h = 1, so ranks 2 to 4 continue under the HIGH
        ' SCORES heading without a blank line.
        For h = 0 To 4

            If h = 0 Then
                System.Console.WriteLine("GRAND CHAMPION")
                MePlayer = ""
                ' Name bytes are offsets 0 to 9 of the entry that starts at 11585.
                AddressPlayer(0) = 11585
                AddressPlayer(1) = 11586
                AddressPlayer(2) = 11587
                AddressPlayer(3) = 11588
                AddressPlayer(4) = 11589
                AddressPlayer(5) = 11590
                AddressPlayer(6) = 11591
                AddressPlayer(7) = 11592
                AddressPlayer(8) = 11593
                AddressPlayer(9) = 11594
                ' Score positions run downward from 11612 to 11609 (offsets 27 to 24), so the byte
                ' stored first in the file becomes the least significant one.
                AddressScore(0) = 11612
                AddressScore(1) = 11611
                AddressScore(2) = 11610
                AddressScore(3) = 11609
            End If

            If h = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGH SCORES")
                MePlayer = "#1 "
                ' Same layout shifted by 32: name at 11617 to 11626, score at 11641 to 11644.
                AddressPlayer(0) = 11617
                AddressPlayer(1) = 11618
                AddressPlayer(2) = 11619
                AddressPlayer(3) = 11620
                AddressPlayer(4) = 11621
                AddressPlayer(5) = 11622
                AddressPlayer(6) = 11623
                AddressPlayer(7) = 11624
                AddressPlayer(8) = 11625
                AddressPlayer(9) = 11626
                AddressScore(0) = 11644
                AddressScore(1) = 11643
                AddressScore(2) = 11642
                AddressScore(3) = 11641

            End If

            If h = 2 Then
                MePlayer = "#2 "
                AddressPlayer(0) = 11649
                AddressPlayer(1) = 11650
                AddressPlayer(2) = 11651
                AddressPlayer(3) = 11652
                AddressPlayer(4) = 11653
                AddressPlayer(5) = 11654
                AddressPlayer(6) = 11655
                AddressPlayer(7) = 11656
                AddressPlayer(8) = 11657
                AddressPlayer(9) = 11658
                AddressScore(0) = 11676
                AddressScore(1) = 11675
                AddressScore(2) = 11674
                AddressScore(3) = 11673

            End If

            If h = 3 Then
                MePlayer = "#3 "
                AddressPlayer(0) = 11681
                AddressPlayer(1) = 11682
                AddressPlayer(2) = 11683
                AddressPlayer(3) = 11684
                AddressPlayer(4) = 11685
                AddressPlayer(5) = 11686
                AddressPlayer(6) = 11687
                AddressPlayer(7) = 11688
                AddressPlayer(8) = 11689
                AddressPlayer(9) = 11690
                AddressScore(0) = 11708
                AddressScore(1) = 11707
                AddressScore(2) = 11706
                AddressScore(3) = 11705

            End If

            If h = 4 Then
                MePlayer = "#4 "
                AddressPlayer(0) = 11713
                AddressPlayer(1) = 11714
                AddressPlayer(2) = 11715
                AddressPlayer(3) = 11716
                AddressPlayer(4) = 11717
                AddressPlayer(5) = 11718
                AddressPlayer(6) = 11719
                AddressPlayer(7) = 11720
                AddressPlayer(8) = 11721
                AddressPlayer(9) = 11722
                AddressScore(0) = 11740
                AddressScore(1) = 11739
                AddressScore(2) = 11738
                AddressScore(3) = 11737

            End If

            ' Each call reads one Byte from file 1 at the given position; the reads can be in any
            ' order because each one names its own position.
            FileGet(1, ClueWantPlayer(0), AddressPlayer(0))
            FileGet(1, ClueWantPlayer(1), AddressPlayer(1))
            FileGet(1, ClueWantPlayer(2), AddressPlayer(2))
            FileGet(1, ClueWantPlayer(3), AddressPlayer(3))
            FileGet(1, ClueWantPlayer(4), AddressPlayer(4))
            FileGet(1, ClueWantPlayer(5), AddressPlayer(5))
            FileGet(1, ClueWantPlayer(6), AddressPlayer(6))
            FileGet(1, ClueWantPlayer(7), AddressPlayer(7))
            FileGet(1, ClueWantPlayer(8), AddressPlayer(8))
            FileGet(1, ClueWantPlayer(9), AddressPlayer(9))

            FileGet(1, ScorePlayer(0), AddressScore(0))
            FileGet(1, ScorePlayer(1), AddressScore(1))
            FileGet(1, ScorePlayer(2), AddressScore(2))
            FileGet(1, ScorePlayer(3), AddressScore(3))

            ' Because the declaration has an initializer, SetHi goes back to 0 on every pass, so a
            ' terminator found in one entry does not blank the name of the next.
            Dim SetHi = 0
            ' Once a zero byte is seen, it and every later byte are forced to zero, so anything
            ' after the terminator is dropped. For example, bytes A, B, 0, C leave only AB.
            For i = 0 To 9
                If ClueWantPlayer(i) = 0 Then
                    SetHi = 1
                End If
                If SetHi = 1 Then
                    ClueWantPlayer(i) = 0
                End If
            Next

            ' Always ten characters; Chr of a byte above 127 depends on the current ANSI code
            ' page.
            ImAPlayer = Chr(ClueWantPlayer(0)) & Chr(ClueWantPlayer(1)) & Chr(ClueWantPlayer(2)) & _
            Chr(ClueWantPlayer(3)) & Chr(ClueWantPlayer(4)) & Chr(ClueWantPlayer(5)) & Chr(ClueWantPlayer(6)) & _
            Chr(ClueWantPlayer(7)) & Chr(ClueWantPlayer(8)) & Chr(ClueWantPlayer(9))
            ' Removing the zeros leaves the bytes before the first zero; an entry whose first byte
            ' is zero prints with an empty name.
            ImAPlayer = Replace(ImAPlayer, Chr(0), "")

            ' CLng(b0) * 16777216000 / 1000 equals b0 * 16777216 (2^24) as a Double, so the sum is
            ' b0·2^24 + b1·2^16 + b2·2^8 + b3. For example, bytes 0, 152, 150, 128 give 9961472 +
            ' 38400 + 128 = 10000000. FormatNumber with 0 digits adds the locale's group
            ' separators and no decimals.
            MeScore = FormatNumber(CLng(ScorePlayer(0)) * 16777216000 / 1000 + ScorePlayer(1) * 65536 + ScorePlayer(2) * 256 + ScorePlayer(3), 0)

            ' Left-pads to exactly 15 characters so scores right-align: "10,000,000" (10
            ' characters) gets five spaces. A string already 15 or longer is left as is.
            While (Len(MeScore) <= 14)
                MeScore = " " & MeScore
            End While

            ' Prints the prefix, the trimmed name, three spaces and the padded score.
            System.Console.WriteLine(MePlayer & ImAPlayer & "   " & MeScore)

        Next

    End Sub

    ''' <summary>
    ''' Reads eight entries in 32-byte steps from 11009: the grand champion, four ranked scores,
    ''' then three single champions, each under its own heading.
    ''' </summary>
    Sub bdk_294()

        Dim ClueWantPlayer(9) As Byte
        Dim ImAPlayer As String
        Dim AddressPlayer(9) As Integer
        Dim ScorePlayer(3) As Byte
        Dim AddressScore(3) As Integer
        Dim MePlayer As String
        Dim MeScore As String

        MePlayer = ""

        ' Entries 0 and 5 to 7 carry an empty prefix. Entries 1, 5, 6 and 7 start a new section
        ' with a blank line and a heading.
        For h = 0 To 7

            If h = 0 Then
                System.Console.WriteLine("GRAND CHAMPION")
                MePlayer = ""
                AddressPlayer(0) = 11009
                AddressPlayer(1) = 11010
                AddressPlayer(2) = 11011
                AddressPlayer(3) = 11012
                AddressPlayer(4) = 11013
                AddressPlayer(5) = 11014
                AddressPlayer(6) = 11015
                AddressPlayer(7) = 11016
                AddressPlayer(8) = 11017
                AddressPlayer(9) = 11018
                ' Score at offsets 27 down to 24 of the entry at 11009, i.e. 11036 to 11033.
                AddressScore(0) = 11036
                AddressScore(1) = 11035
                AddressScore(2) = 11034
                AddressScore(3) = 11033
            End If

            If h = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGH SCORES")
                MePlayer = "#1 "
                AddressPlayer(0) = 11041
                AddressPlayer(1) = 11042
                AddressPlayer(2) = 11043
                AddressPlayer(3) = 11044
                AddressPlayer(4) = 11045
                AddressPlayer(5) = 11046
                AddressPlayer(6) = 11047
                AddressPlayer(7) = 11048
                AddressPlayer(8) = 11049
                AddressPlayer(9) = 11050
                ' The first ranked entry sits 32 past the grand champion: name at 11041 to 11050,
                ' score at 11065 to 11068.
                AddressScore(0) = 11068
                AddressScore(1) = 11067
                AddressScore(2) = 11066
                AddressScore(3) = 11065

            End If

            If h = 2 Then
                MePlayer = "#2 "
                AddressPlayer(0) = 11073
                AddressPlayer(1) = 11074
                AddressPlayer(2) = 11075
                AddressPlayer(3) = 11076
                AddressPlayer(4) = 11077
                AddressPlayer(5) = 11078
                AddressPlayer(6) = 11079
                AddressPlayer(7) = 11080
                AddressPlayer(8) = 11081
                AddressPlayer(9) = 11082
                AddressScore(0) = 11100
                AddressScore(1) = 11099
                AddressScore(2) = 11098
                AddressScore(3) = 11097

            End If

            If h = 3 Then
                MePlayer = "#3 "
                AddressPlayer(0) = 11105
                AddressPlayer(1) = 11106
                AddressPlayer(2) = 11107
                AddressPlayer(3) = 11108
                AddressPlayer(4) = 11109
                AddressPlayer(5) = 11110
                AddressPlayer(6) = 11111
                AddressPlayer(7) = 11112
                AddressPlayer(8) = 11113
                AddressPlayer(9) = 11114
                AddressScore(0) = 11132
                AddressScore(1) = 11131
                AddressScore(2) = 11130
                AddressScore(3) = 11129

            End If

            If h = 4 Then
                MePlayer = "#4 "
                AddressPlayer(0) = 11137
                AddressPlayer(1) = 11138
                AddressPlayer(2) = 11139
                AddressPlayer(3) = 11140
                AddressPlayer(4) = 11141
                AddressPlayer(5) = 11142
                AddressPlayer(6) = 11143
                AddressPlayer(7) = 11144
                AddressPlayer(8) = 11145
                AddressPlayer(9) = 11146
                AddressScore(0) = 11164
                AddressScore(1) = 11163
                AddressScore(2) = 11162
                AddressScore(3) = 11161

            End If

            ' The special champions follow the ranked entries directly, at 11169, 11201 and 11233,
            ' and keep the same name and score offsets.
            If h = 5 Then
                System.Console.WriteLine()
                System.Console.WriteLine("BATMOBILE HURRY-UP CHAMPION")
                MePlayer = ""
                AddressPlayer(0) = 11169
                AddressPlayer(1) = 11170
                AddressPlayer(2) = 11171
                AddressPlayer(3) = 11172
                AddressPlayer(4) = 11173
                AddressPlayer(5) = 11174
                AddressPlayer(6) = 11175
                AddressPlayer(7) = 11176
                AddressPlayer(8) = 11177
                AddressPlayer(9) = 11178
                AddressScore(0) = 11196
                AddressScore(1) = 11195
                AddressScore(2) = 11194
                AddressScore(3) = 11193

            End If

            If h = 6 Then
                System.Console.WriteLine()
                System.Console.WriteLine("BAT SIGNAL CHALLENGE CHAMPION")
                MePlayer = ""
                AddressPlayer(0) = 11201
                AddressPlayer(1) = 11202
                AddressPlayer(2) = 11203
                AddressPlayer(3) = 11204
                AddressPlayer(4) = 11205
                AddressPlayer(5) = 11206
                AddressPlayer(6) = 11207
                AddressPlayer(7) = 11208
                AddressPlayer(8) = 11209
                AddressPlayer(9) = 11210
                AddressScore(0) = 11228
                AddressScore(1) = 11227
                AddressScore(2) = 11226
                AddressScore(3) = 11225

            End If

            If h = 7 Then
                System.Console.WriteLine()
                System.Console.WriteLine("GOTHAM CITY CHAMPION")
                MePlayer = ""
                AddressPlayer(0) = 11233
                AddressPlayer(1) = 11234
                AddressPlayer(2) = 11235
                AddressPlayer(3) = 11236
                AddressPlayer(4) = 11237
                AddressPlayer(5) = 11238
                AddressPlayer(6) = 11239
                AddressPlayer(7) = 11240
                AddressPlayer(8) = 11241
                AddressPlayer(9) = 11242
                AddressScore(0) = 11260
                AddressScore(1) = 11259
                AddressScore(2) = 11258
                AddressScore(3) = 11257

            End If

            ' Reads the ten name bytes of the entry chosen by h from file 1.
            FileGet(1, ClueWantPlayer(0), AddressPlayer(0))
            FileGet(1, ClueWantPlayer(1), AddressPlayer(1))
            FileGet(1, ClueWantPlayer(2), AddressPlayer(2))
            FileGet(1, ClueWantPlayer(3), AddressPlayer(3))
            FileGet(1, ClueWantPlayer(4), AddressPlayer(4))
            FileGet(1, ClueWantPlayer(5), AddressPlayer(5))
            FileGet(1, ClueWantPlayer(6), AddressPlayer(6))
            FileGet(1, ClueWantPlayer(7), AddressPlayer(7))
            FileGet(1, ClueWantPlayer(8), AddressPlayer(8))
            FileGet(1, ClueWantPlayer(9), AddressPlayer(9))

            ' Reads the four score bytes highest position first, so ScorePlayer(0) ends up most
            ' significant.
            FileGet(1, ScorePlayer(0), AddressScore(0))
            FileGet(1, ScorePlayer(1), AddressScore(1))
            FileGet(1, ScorePlayer(2), AddressScore(2))
            FileGet(1, ScorePlayer(3), AddressScore(3))

            ' Reset on each pass by the initializer, so each name is trimmed independently.
            Dim SetHi = 0
            ' Forces every byte from the first zero onward to zero; with no zero byte, all ten
            ' characters are kept.
            For i = 0 To 9
                If ClueWantPlayer(i) = 0 Then
                    SetHi = 1
                End If
                If SetHi = 1 Then
                    ClueWantPlayer(i) = 0
                End If
            Next

            ImAPlayer = Chr(ClueWantPlayer(0)) & Chr(ClueWantPlayer(1)) & Chr(ClueWantPlayer(2)) & _
            Chr(ClueWantPlayer(3)) & Chr(ClueWantPlayer(4)) & Chr(ClueWantPlayer(5)) & Chr(ClueWantPlayer(6)) & _
            Chr(ClueWantPlayer(7)) & Chr(ClueWantPlayer(8)) & Chr(ClueWantPlayer(9))
            ' Drops the zeroed tail, leaving the name as stored up to its terminator.
            ImAPlayer = Replace(ImAPlayer, Chr(0), "")

            ' Same four-byte rebuild as above: bytes 1, 0, 0, 0 give 1 × 16777216 = 16777216,
            ' shown as "16,777,216" where the locale groups with commas.
            MeScore = FormatNumber(CLng(ScorePlayer(0)) * 16777216000 / 1000 + ScorePlayer(1) * 65536 + ScorePlayer(2) * 256 + ScorePlayer(3), 0)

            ' Pads "16,777,216" (10 characters) with five spaces to reach the 15-character column.
            While (Len(MeScore) <= 14)
                MeScore = " " & MeScore
            End While

            ' One line per entry; the heading for each section was printed in its branch before
            ' the reads.
            System.Console.WriteLine(MePlayer & ImAPlayer & "   " & MeScore)

        Next

    End Sub

    ''' <summary>
    ''' Same eight-entry layout as bdk_294, but based at 10569, which is 440 lower. Entries start at
    ''' 10569, 10601, 10633, 10665, 10697, 10729, 10761 and 10793.
    ''' </summary>
    Sub bdk_240()

        Dim ClueWantPlayer(9) As Byte
        Dim ImAPlayer As String
        Dim AddressPlayer(9) As Integer
        Dim ScorePlayer(3) As Byte
        Dim AddressScore(3) As Integer
        Dim MePlayer As String
        Dim MeScore As String

        MePlayer = ""

        ' Like bdk_294, every value from 0 to 7 has a matching branch below. Adding an entry means
        ' raising the bound and adding a branch together.
        For h = 0 To 7

            If h = 0 Then
                System.Console.WriteLine("GRAND CHAMPION")
                MePlayer = ""
                AddressPlayer(0) = 10569
                AddressPlayer(1) = 10570
                AddressPlayer(2) = 10571
                AddressPlayer(3) = 10572
                AddressPlayer(4) = 10573
                AddressPlayer(5) = 10574
                AddressPlayer(6) = 10575
                AddressPlayer(7) = 10576
                AddressPlayer(8) = 10577
                AddressPlayer(9) = 10578
                ' Score occupies 10593 to 10596 and is read top down, from offset 27 to offset 24.
                AddressScore(0) = 10596
                AddressScore(1) = 10595
                AddressScore(2) = 10594
                AddressScore(3) = 10593
            End If

            If h = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGH SCORES")
                MePlayer = "#1 "
                AddressPlayer(0) = 10601
                AddressPlayer(1) = 10602
                AddressPlayer(2) = 10603
                AddressPlayer(3) = 10604
                AddressPlayer(4) = 10605
                AddressPlayer(5) = 10606
                AddressPlayer(6) = 10607
                AddressPlayer(7) = 10608
                AddressPlayer(8) = 10609
                AddressPlayer(9) = 10610
                ' The first ranked entry starts at 10601: name at 10601 to 10610, score at 10625
                ' to 10628.
                AddressScore(0) = 10628
                AddressScore(1) = 10627
                AddressScore(2) = 10626
                AddressScore(3) = 10625

            End If

            If h = 2 Then
                MePlayer = "#2 "
                AddressPlayer(0) = 10633
                AddressPlayer(1) = 10634
                AddressPlayer(2) = 10635
                AddressPlayer(3) = 10636
                AddressPlayer(4) = 10637
                AddressPlayer(5) = 10638
                AddressPlayer(6) = 10639
                AddressPlayer(7) = 10640
                AddressPlayer(8) = 10641
                AddressPlayer(9) = 10642
                AddressScore(0) = 10660
                AddressScore(1) = 10659
                AddressScore(2) = 10658
                AddressScore(3) = 10657

            End If

            If h = 3 Then
                MePlayer = "#3 "
                AddressPlayer(0) = 10665
                AddressPlayer(1) = 10666
                AddressPlayer(2) = 10667
                AddressPlayer(3) = 10668
                AddressPlayer(4) = 10669
                AddressPlayer(5) = 10670
                AddressPlayer(6) = 10671
                AddressPlayer(7) = 10672
                AddressPlayer(8) = 10673
                AddressPlayer(9) = 10674
                AddressScore(0) = 10692
                AddressScore(1) = 10691
                AddressScore(2) = 10690
                AddressScore(3) = 10689

            End If

            If h = 4 Then
                MePlayer = "#4 "
                AddressPlayer(0) = 10697
                AddressPlayer(1) = 10698
                AddressPlayer(2) = 10699
                AddressPlayer(3) = 10700
                AddressPlayer(4) = 10701
                AddressPlayer(5) = 10702
                AddressPlayer(6) = 10703
                AddressPlayer(7) = 10704
                AddressPlayer(8) = 10705
                AddressPlayer(9) = 10706
                AddressScore(0) = 10724
                AddressScore(1) = 10723
                AddressScore(2) = 10722
                AddressScore(3) = 10721

            End If

            ' The special-champion sections start here; each entry prints without a rank prefix
            ' after a blank line and its heading.
            If h = 5 Then
                System.Console.WriteLine()
                System.Console.WriteLine("BATMOBILE HURRY-UP CHAMPION")
                MePlayer = ""
                AddressPlayer(0) = 10729
                AddressPlayer(1) = 10730
                AddressPlayer(2) = 10731
                AddressPlayer(3) = 10732
                AddressPlayer(4) = 10733
                AddressPlayer(5) = 10734
                AddressPlayer(6) = 10735
                AddressPlayer(7) = 10736
                AddressPlayer(8) = 10737
                AddressPlayer(9) = 10738
                AddressScore(0) = 10756
                AddressScore(1) = 10755
                AddressScore(2) = 10754
                AddressScore(3) = 10753

            End If

            If h = 6 Then
                System.Console.WriteLine()
                System.Console.WriteLine("BAT SIGNAL CHALLENGE CHAMPION")
                MePlayer = ""
                AddressPlayer(0) = 10761
                AddressPlayer(1) = 10762
                AddressPlayer(2) = 10763
                AddressPlayer(3) = 10764
                AddressPlayer(4) = 10765
                AddressPlayer(5) = 10766
                AddressPlayer(6) = 10767
                AddressPlayer(7) = 10768
                AddressPlayer(8) = 10769
                AddressPlayer(9) = 10770
                AddressScore(0) = 10788
                AddressScore(1) = 10787
                AddressScore(2) = 10786
                AddressScore(3) = 10785

            End If

            ' The last entry, 10793, ends its score at 10820.
            If h = 7 Then
                System.Console.WriteLine()
                System.Console.WriteLine("GOTHAM CITY CHAMPION")
                MePlayer = ""
                AddressPlayer(0) = 10793
                AddressPlayer(1) = 10794
                AddressPlayer(2) = 10795
                AddressPlayer(3) = 10796
                AddressPlayer(4) = 10797
                AddressPlayer(5) = 10798
                AddressPlayer(6) = 10799
                AddressPlayer(7) = 10800
                AddressPlayer(8) = 10801
                AddressPlayer(9) = 10802
                AddressScore(0) = 10820
                AddressScore(1) = 10819
                AddressScore(2) = 10818
                AddressScore(3) = 10817

            End If

            ' Ten single-byte reads from file 1 at the name positions chosen above.
            FileGet(1, ClueWantPlayer(0), AddressPlayer(0))
            FileGet(1, ClueWantPlayer(1), AddressPlayer(1))
            FileGet(1, ClueWantPlayer(2), AddressPlayer(2))
            FileGet(1, ClueWantPlayer(3), AddressPlayer(3))
            FileGet(1, ClueWantPlayer(4), AddressPlayer(4))
            FileGet(1, ClueWantPlayer(5), AddressPlayer(5))
            FileGet(1, ClueWantPlayer(6), AddressPlayer(6))
            FileGet(1, ClueWantPlayer(7), AddressPlayer(7))
            FileGet(1, ClueWantPlayer(8), AddressPlayer(8))
            FileGet(1, ClueWantPlayer(9), AddressPlayer(9))

            ' Highest position first, so index 0 is the most significant byte.
            FileGet(1, ScorePlayer(0), AddressScore(0))
            FileGet(1, ScorePlayer(1), AddressScore(1))
            FileGet(1, ScorePlayer(2), AddressScore(2))
            FileGet(1, ScorePlayer(3), AddressScore(3))

            ' SetHi restarts at 0 for this entry because the initializer runs on each pass.
            Dim SetHi = 0
            ' After the first zero byte, the remaining bytes are zeroed, so trailing data in the
            ' name field never reaches the output.
            For i = 0 To 9
                If ClueWantPlayer(i) = 0 Then
                    SetHi = 1
                End If
                If SetHi = 1 Then
                    ClueWantPlayer(i) = 0
                End If
            Next

            ImAPlayer = Chr(ClueWantPlayer(0)) & Chr(ClueWantPlayer(1)) & Chr(ClueWantPlayer(2)) & _
            Chr(ClueWantPlayer(3)) & Chr(ClueWantPlayer(4)) & Chr(ClueWantPlayer(5)) & Chr(ClueWantPlayer(6)) & _
            Chr(ClueWantPlayer(7)) & Chr(ClueWantPlayer(8)) & Chr(ClueWantPlayer(9))
            ' With the zeros removed, the name can be anywhere from 0 to 10 characters long.
            ImAPlayer = Replace(ImAPlayer, Chr(0), "")

            ' The division by 1000 returns a Double, which FormatNumber rounds to whole digits.
            ' The largest possible value, bytes 255, 255, 255, 255, is 4294967295, or
            ' "4,294,967,295" at 13 characters.
            MeScore = FormatNumber(CLng(ScorePlayer(0)) * 16777216000 / 1000 + ScorePlayer(1) * 65536 + ScorePlayer(2) * 256 + ScorePlayer(3), 0)

            ' Even the largest score stays under 15 characters, so this loop always adds at least
            ' two spaces.
            While (Len(MeScore) <= 14)
                MeScore = " " & MeScore
            End While

            ' Output format matches the other two subs, so all three tables line up the same way.
            System.Console.WriteLine(MePlayer & ImAPlayer & "   " & MeScore)

        Next

    End Sub

End Module
