' Prints score tables by reading single bytes from fixed positions in the file already open as
' file number 1. Each sub walks a fixed list of rows. For each row it sets where that row's name
' bytes and score bytes sit, reads them with FileGet and writes one console line. Names come from
' turning each byte into a character. Scores come from five bytes whose hex digits are read as
' decimal digit pairs, then formatted with group separators and right-aligned to 13 characters.
' The subs share no state; each depends only on the caller having opened file number 1 before the
' call.
Partial Module Module1

#Region "LOTR"
    ''' <summary>
    ''' Prints six rows: an unranked first row, four ranked rows prefixed "#1 " to "#4 ", and a
    ''' final timed row. Each pass sets the position arrays first, then reads, then formats, so the
    ''' positions for a row must be in place before that pass's FileGet calls.
    ''' </summary>
    Public Sub lotr()
        ' Prefix written before the name. It is set in every row block, so a rank label never
        ' carries into an unranked row.
        Dim a As String = ""
        ' Byte positions of the ten name characters for the current row. Each is passed to FileGet
        ' as its record number, and each call fills one slot of rcrd.
        Dim rcrdlctn(9) As Int32
        ' Because the target is a Byte, each FileGet call fetches exactly one byte into the slot
        ' with the same index as its position.
        Dim rcrd(9) As Byte
        ' Rebuilt by concatenation on every pass, so no letters from an earlier row remain. Chr
        ' maps each byte through the current code page, and a zero byte becomes a NUL character
        ' rather than being dropped.
        Dim listofnames As String
        Dim arrayoflocations(4) As Int32
        ' Score bytes read from arrayoflocations. The ranked rows use all five; the timed row uses
        ' only the first two.
        Dim bytelocations(4) As Byte
        ' Zero-padding prefixes for minutes, seconds and centiseconds in the timed row.
        Dim arrayofscores(2) As String
        ' Each byte's Hex text is multiplied by a power of 100, which converts that text to a
        ' number. Bytes 0x00,0x12,0x34,0x56,0x78 give 12*1000000 + 34*10000 + 56*100 + 78 =
        ' 12345678, formatted as 12,345,678. Every hex digit must be 0-9 for that conversion to
        ' succeed.
        Dim ameliorator As String
        Dim minutes As Int32
        Dim seconds As Int32
        Dim centiseconds As Int32
        ' A two-byte count of hundredths of a second, split below into minutes, seconds and
        ' centiseconds.
        Dim totalcentiseconds As Int32

        'Ring
        For i = 0 To 5
            ' The If blocks test i against distinct values, so each pass loads positions for
            ' exactly one row. The name positions run in consecutive blocks of ten, from 5662 for
            ' the first row up to 5711 for the fourth ranked row.
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                a = ""
                rcrdlctn(0) = 5662
                rcrdlctn(1) = 5663
                rcrdlctn(2) = 5664
                rcrdlctn(3) = 5665
                rcrdlctn(4) = 5666
                rcrdlctn(5) = 5667
                rcrdlctn(6) = 5668
                rcrdlctn(7) = 5669
                rcrdlctn(8) = 5670
                rcrdlctn(9) = 5671
                ' Score positions sit below the name positions and step by five per row: 5597,
                ' 5602, 5607, 5612 and 5617 are the first score bytes of the five rows.
                arrayoflocations(0) = 5597
                arrayoflocations(1) = 5598
                arrayoflocations(2) = 5599
                arrayoflocations(3) = 5600
                arrayoflocations(4) = 5601
            End If
            ' Only this row and the timed row print a blank line first, which splits the output
            ' into three sections.
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                a = "#1 "
                rcrdlctn(0) = 5672
                rcrdlctn(1) = 5673
                rcrdlctn(2) = 5674
                rcrdlctn(3) = 5675
                rcrdlctn(4) = 5676
                rcrdlctn(5) = 5677
                rcrdlctn(6) = 5678
                rcrdlctn(7) = 5679
                rcrdlctn(8) = 5680
                rcrdlctn(9) = 5681
                arrayoflocations(0) = 5602
                arrayoflocations(1) = 5603
                arrayoflocations(2) = 5604
                arrayoflocations(3) = 5605
                arrayoflocations(4) = 5606
            End If
            If i = 2 Then
                a = "#2 "
                rcrdlctn(0) = 5682
                rcrdlctn(1) = 5683
                rcrdlctn(2) = 5684
                rcrdlctn(3) = 5685
                rcrdlctn(4) = 5686
                rcrdlctn(5) = 5687
                rcrdlctn(6) = 5688
                rcrdlctn(7) = 5689
                rcrdlctn(8) = 5690
                rcrdlctn(9) = 5691
                arrayoflocations(0) = 5607
                arrayoflocations(1) = 5608
                arrayoflocations(2) = 5609
                arrayoflocations(3) = 5610
                arrayoflocations(4) = 5611
            End If
            If i = 3 Then
                a = "#3 "
                rcrdlctn(0) = 5692
                rcrdlctn(1) = 5693
                rcrdlctn(2) = 5694
                rcrdlctn(3) = 5695
                rcrdlctn(4) = 5696
                rcrdlctn(5) = 5697
                rcrdlctn(6) = 5698
                rcrdlctn(7) = 5699
                rcrdlctn(8) = 5700
                rcrdlctn(9) = 5701
                arrayoflocations(0) = 5612
                arrayoflocations(1) = 5613
                arrayoflocations(2) = 5614
                arrayoflocations(3) = 5615
                arrayoflocations(4) = 5616
            End If
            If i = 4 Then
                a = "#4 "
                rcrdlctn(0) = 5702
                rcrdlctn(1) = 5703
                rcrdlctn(2) = 5704
                rcrdlctn(3) = 5705
                rcrdlctn(4) = 5706
                rcrdlctn(5) = 5707
                rcrdlctn(6) = 5708
                rcrdlctn(7) = 5709
                rcrdlctn(8) = 5710
                rcrdlctn(9) = 5711
                arrayoflocations(0) = 5617
                arrayoflocations(1) = 5618
                arrayoflocations(2) = 5619
                arrayoflocations(3) = 5620
                arrayoflocations(4) = 5621
            End If
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("DESTROY RING CHAMPION")
                a = ""
                ' Only three name positions and two score positions are reassigned here. The other
                ' slots keep the fourth ranked row's positions from the previous pass, so those
                ' FileGet calls still run, but the timed branch never uses their bytes.
                rcrdlctn(0) = 5714
                rcrdlctn(1) = 5715
                rcrdlctn(2) = 5716
                arrayoflocations(0) = 5712
                arrayoflocations(1) = 5713
            End If

            'Read in the values
            FileGet(1, rcrd(0), rcrdlctn(0))
            FileGet(1, rcrd(1), rcrdlctn(1))
            FileGet(1, rcrd(2), rcrdlctn(2))
            FileGet(1, rcrd(3), rcrdlctn(3))
            FileGet(1, rcrd(4), rcrdlctn(4))
            FileGet(1, rcrd(5), rcrdlctn(5))
            FileGet(1, rcrd(6), rcrdlctn(6))
            FileGet(1, rcrd(7), rcrdlctn(7))
            FileGet(1, rcrd(8), rcrdlctn(8))
            FileGet(1, rcrd(9), rcrdlctn(9))
            ' The score bytes are read after the name bytes. Order does not affect the result,
            ' because every call names its own position.
            FileGet(1, bytelocations(0), arrayoflocations(0))
            FileGet(1, bytelocations(1), arrayoflocations(1))
            FileGet(1, bytelocations(2), arrayoflocations(2))
            FileGet(1, bytelocations(3), arrayoflocations(3))
            FileGet(1, bytelocations(4), arrayoflocations(4))

            ' The timed row is handled on its own and leaves the loop. It never reaches the
            ' ten-letter name and digit-pair score formatting below.
            If i = 5 Then
                ' A three-character name built from the first three bytes only.
                listofnames = Chr(rcrd(0)) & Chr(rcrd(1)) & Chr(rcrd(2))
                ' The two score bytes form a big-endian 16-bit count, so the value runs from 0 to
                ' 65535. For example, bytes 26 and 43 give 26*256+43 = 6699.
                totalcentiseconds = bytelocations(0) * 256 + bytelocations(1)
                ' Integer division splits the count. For 6699, 6699\6000 = 1 minute,
                ' (6699-6000)\100 = 6 seconds, and 6699-6000-600 = 99 centiseconds. At the top of
                ' the range minutes reach 65535\6000 = 10.
                minutes = totalcentiseconds \ 6000
                seconds = (totalcentiseconds - minutes * 6000) \ 100
                centiseconds = totalcentiseconds - minutes * 6000 - seconds * 100
                ' Each part below 10 gets a leading "0" so the text keeps a fixed width: the
                ' example above prints as 01:06.99. Minutes of 10 print without a prefix.
                If minutes < 10 Then
                    arrayofscores(0) = "0"
                Else
                    arrayofscores(0) = ""
                End If
                If seconds < 10 Then
                    arrayofscores(1) = "0"
                Else
                    arrayofscores(1) = ""
                End If
                If centiseconds < 10 Then
                    arrayofscores(2) = "0"
                Else
                    arrayofscores(2) = ""
                End If
                ' The name and time are joined with " - ", unlike the three-space separator the
                ' ranked rows use.
                Console.WriteLine(listofnames & " - " & arrayofscores(0) & minutes & ":" & arrayofscores(1) & seconds & "." & arrayofscores(2) & centiseconds)
                ' Leaving the loop here skips the rank formatting. Since i = 5 is the loop's last
                ' value, this also ends the sub.
                Exit For
            End If

            'Append letters
            listofnames = Chr(rcrd(0)) & Chr(rcrd(1)) & Chr(rcrd(2)) & Chr(rcrd(3)) & Chr(rcrd(4)) & Chr(rcrd(5)) & Chr(rcrd(6)) & Chr(rcrd(7)) & Chr(rcrd(8)) & Chr(rcrd(9))

            'Add an ameliorator
            ameliorator = FormatNumber((Hex(bytelocations(0)) * 100000000) + (Hex(bytelocations(1)) * 1000000) + (Hex(bytelocations(2)) * 10000) + (Hex(bytelocations(3)) * 100) + Hex(bytelocations(4)), 0)

            'Find the longest score and expand until that is found
            Do Until Len(ameliorator) > 12
                ' Left-pads with spaces until the text is 13 characters long, which right-aligns
                ' the scores. 12,345,678 has 10 characters and gets three spaces; 9,999,999,999
                ' already has 13 and gets none. FormatNumber uses the current culture's group
                ' separator, so widths follow that culture.
                ameliorator = " " & ameliorator
            Loop

            'Write the values
            Console.WriteLine(a & listofnames & "   " & ameliorator)
        Next
    End Sub
#End Region

#Region "S.Simpson Pro"
    ''' <summary>
    ''' Prints the same five rows as the first five passes of lotr, reading the same byte positions,
    ''' with ten-character names and digit-pair scores. It has no timed row, so the loop ends after
    ''' the fourth ranked row.
    ''' </summary>
    Public Sub simpprty()
        ' Empty for the unranked first row; "#1 " to "#4 " for the ranked rows.
        Dim a As String = ""
        Dim rcrdlctn(9) As Int32
        Dim rcrd(9) As Byte
        Dim listofnames As String
        Dim arrayoflocations(4) As Int32
        Dim bytelocations(4) As Byte
        ' Score text built as in lotr: each of five bytes supplies two decimal digits from its hex
        ' form, weighted by 100000000, 1000000, 10000, 100 and 1.
        Dim ameliorator As String

        'Ring
        For i = 0 To 4
            ' The i tests are exclusive, so each pass loads one row. Only i = 0 and i = 1 print a
            ' header line, and i = 1 prints a blank line before its header.
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                a = ""
                rcrdlctn(0) = 5662
                rcrdlctn(1) = 5663
                rcrdlctn(2) = 5664
                rcrdlctn(3) = 5665
                rcrdlctn(4) = 5666
                rcrdlctn(5) = 5667
                rcrdlctn(6) = 5668
                rcrdlctn(7) = 5669
                rcrdlctn(8) = 5670
                rcrdlctn(9) = 5671
                arrayoflocations(0) = 5597
                arrayoflocations(1) = 5598
                arrayoflocations(2) = 5599
                arrayoflocations(3) = 5600
                arrayoflocations(4) = 5601
            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                a = "#1 "
                rcrdlctn(0) = 5672
                rcrdlctn(1) = 5673
                rcrdlctn(2) = 5674
                rcrdlctn(3) = 5675
                rcrdlctn(4) = 5676
                rcrdlctn(5) = 5677
                rcrdlctn(6) = 5678
                rcrdlctn(7) = 5679
                rcrdlctn(8) = 5680
                rcrdlctn(9) = 5681
                ' The ranked rows' score blocks follow the first row's block at 5597 in steps of
                ' five.
                arrayoflocations(0) = 5602
                arrayoflocations(1) = 5603
                arrayoflocations(2) = 5604
                arrayoflocations(3) = 5605
                arrayoflocations(4) = 5606
            End If
            If i = 2 Then
                a = "#2 "
                rcrdlctn(0) = 5682
                rcrdlctn(1) = 5683
                rcrdlctn(2) = 5684
                rcrdlctn(3) = 5685
                rcrdlctn(4) = 5686
                rcrdlctn(5) = 5687
                rcrdlctn(6) = 5688
                rcrdlctn(7) = 5689
                rcrdlctn(8) = 5690
                rcrdlctn(9) = 5691
                arrayoflocations(0) = 5607
                arrayoflocations(1) = 5608
                arrayoflocations(2) = 5609
                arrayoflocations(3) = 5610
                arrayoflocations(4) = 5611
            End If
            If i = 3 Then
                a = "#3 "
                rcrdlctn(0) = 5692
                rcrdlctn(1) = 5693
                rcrdlctn(2) = 5694
                rcrdlctn(3) = 5695
                rcrdlctn(4) = 5696
                rcrdlctn(5) = 5697
                rcrdlctn(6) = 5698
                rcrdlctn(7) = 5699
                rcrdlctn(8) = 5700
                rcrdlctn(9) = 5701
                arrayoflocations(0) = 5612
                arrayoflocations(1) = 5613
                arrayoflocations(2) = 5614
                arrayoflocations(3) = 5615
                arrayoflocations(4) = 5616
            End If
            If i = 4 Then
                a = "#4 "
                rcrdlctn(0) = 5702
                rcrdlctn(1) = 5703
                rcrdlctn(2) = 5704
                rcrdlctn(3) = 5705
                rcrdlctn(4) = 5706
                rcrdlctn(5) = 5707
                rcrdlctn(6) = 5708
                rcrdlctn(7) = 5709
                rcrdlctn(8) = 5710
                rcrdlctn(9) = 5711
                arrayoflocations(0) = 5617
                arrayoflocations(1) = 5618
                arrayoflocations(2) = 5619
                arrayoflocations(3) = 5620
                arrayoflocations(4) = 5621
            End If

            'Read in the values
            FileGet(1, rcrd(0), rcrdlctn(0))
            FileGet(1, rcrd(1), rcrdlctn(1))
            FileGet(1, rcrd(2), rcrdlctn(2))
            FileGet(1, rcrd(3), rcrdlctn(3))
            FileGet(1, rcrd(4), rcrdlctn(4))
            FileGet(1, rcrd(5), rcrdlctn(5))
            FileGet(1, rcrd(6), rcrdlctn(6))
            FileGet(1, rcrd(7), rcrdlctn(7))
            FileGet(1, rcrd(8), rcrdlctn(8))
            FileGet(1, rcrd(9), rcrdlctn(9))
            FileGet(1, bytelocations(0), arrayoflocations(0))
            FileGet(1, bytelocations(1), arrayoflocations(1))
            FileGet(1, bytelocations(2), arrayoflocations(2))
            FileGet(1, bytelocations(3), arrayoflocations(3))
            FileGet(1, bytelocations(4), arrayoflocations(4))

            'Append letters
            listofnames = Chr(rcrd(0)) & Chr(rcrd(1)) & Chr(rcrd(2)) & Chr(rcrd(3)) & Chr(rcrd(4)) & Chr(rcrd(5)) & Chr(rcrd(6)) & Chr(rcrd(7)) & Chr(rcrd(8)) & Chr(rcrd(9))

            'Add an ameliorator
            ameliorator = FormatNumber((Hex(bytelocations(0)) * 100000000) + (Hex(bytelocations(1)) * 1000000) + (Hex(bytelocations(2)) * 10000) + (Hex(bytelocations(3)) * 100) + Hex(bytelocations(4)), 0)

            'Find the longest score and expand until that is found
            Do Until Len(ameliorator) > 12
                ' The same 13-character right alignment as lotr. Text already longer than 12
                ' characters is left as it is.
                ameliorator = " " & ameliorator
            Loop

            'Write the values
            Console.WriteLine(a & listofnames & "   " & ameliorator)
        Next
    End Sub
#End Region

#Region "Bop to Level 7"
    ''' <summary>
    ''' Prints 25 rows built from three-character names and five-byte scores. Twenty club rows come
    ''' first, and any whose score equals 1,000,000,000 is skipped. A grand champion row and four
    ''' ranked rows labelled "1) " to "4) " follow.
    ''' </summary>
    Public Sub bop_l7()
        Dim a As String = ""
        ' Only three name positions per row here, unlike the ten-character names in the other
        ' subs.
        Dim rcrdlctn(2) As Int32
        Dim rcrd(2) As Byte
        Dim listofnames As String
        ' Five score positions per row, read into bytelocations and weighted as two-digit groups
        ' like the other subs.
        Dim arrayoflocations(4) As Int32
        Dim bytelocations(4) As Byte
        Dim ameliorator As String

        'Ring
        For z = 0 To 24
            ' Rows 0-19 each take eight consecutive positions: three name bytes, then five score
            ' bytes. Row z starts at 7970 + 8*z, so row 1 starts at 7978 and row 19 at 8122. Only
            ' row 0 prints the club header.
            If z = 0 Then
                Console.WriteLine("BILLIONAIRE CLUB MEMBERS")
                a = ""
                rcrdlctn(0) = 7970
                rcrdlctn(1) = 7971
                rcrdlctn(2) = 7972
                arrayoflocations(0) = 7973
                arrayoflocations(1) = 7974
                arrayoflocations(2) = 7975
                arrayoflocations(3) = 7976
                arrayoflocations(4) = 7977
            End If
            If z = 1 Then
                a = ""
                rcrdlctn(0) = 7978
                rcrdlctn(1) = 7979
                rcrdlctn(2) = 7980
                arrayoflocations(0) = 7981
                arrayoflocations(1) = 7982
                arrayoflocations(2) = 7983
                arrayoflocations(3) = 7984
                arrayoflocations(4) = 7985
            End If
            If z = 2 Then
                a = ""
                rcrdlctn(0) = 7986
                rcrdlctn(1) = 7987
                rcrdlctn(2) = 7988
                arrayoflocations(0) = 7989
                arrayoflocations(1) = 7990
                arrayoflocations(2) = 7991
                arrayoflocations(3) = 7992
                arrayoflocations(4) = 7993
            End If
            If z = 3 Then
                a = ""
                rcrdlctn(0) = 7994
                rcrdlctn(1) = 7995
                rcrdlctn(2) = 7996
                arrayoflocations(0) = 7997
                arrayoflocations(1) = 7998
                arrayoflocations(2) = 7999
                arrayoflocations(3) = 8000
                arrayoflocations(4) = 8001
            End If
            If z = 4 Then
                a = ""
                rcrdlctn(0) = 8002
                rcrdlctn(1) = 8003
                rcrdlctn(2) = 8004
                arrayoflocations(0) = 8005
                arrayoflocations(1) = 8006
                arrayoflocations(2) = 8007
                arrayoflocations(3) = 8008
                arrayoflocations(4) = 8009
            End If
            If z = 5 Then
                a = ""
                rcrdlctn(0) = 8010
                rcrdlctn(1) = 8011
                rcrdlctn(2) = 8012
                arrayoflocations(0) = 8013
                arrayoflocations(1) = 8014
                arrayoflocations(2) = 8015
                arrayoflocations(3) = 8016
                arrayoflocations(4) = 8017
            End If
            If z = 6 Then
                a = ""
                rcrdlctn(0) = 8018
                rcrdlctn(1) = 8019
                rcrdlctn(2) = 8020
                arrayoflocations(0) = 8021
                arrayoflocations(1) = 8022
                arrayoflocations(2) = 8023
                arrayoflocations(3) = 8024
                arrayoflocations(4) = 8025
            End If
            If z = 7 Then
                a = ""
                rcrdlctn(0) = 8026
                rcrdlctn(1) = 8027
                rcrdlctn(2) = 8028
                arrayoflocations(0) = 8029
                arrayoflocations(1) = 8030
                arrayoflocations(2) = 8031
                arrayoflocations(3) = 8032
                arrayoflocations(4) = 8033
            End If
            If z = 8 Then
                a = ""
                rcrdlctn(0) = 8034
                rcrdlctn(1) = 8035
                rcrdlctn(2) = 8036
                arrayoflocations(0) = 8037
                arrayoflocations(1) = 8038
                arrayoflocations(2) = 8039
                arrayoflocations(3) = 8040
                arrayoflocations(4) = 8041
            End If
            If z = 9 Then
                a = ""
                rcrdlctn(0) = 8042
                rcrdlctn(1) = 8043
                rcrdlctn(2) = 8044
                arrayoflocations(0) = 8045
                arrayoflocations(1) = 8046
                arrayoflocations(2) = 8047
                arrayoflocations(3) = 8048
                arrayoflocations(4) = 8049
            End If
            If z = 10 Then
                a = ""
                rcrdlctn(0) = 8050
                rcrdlctn(1) = 8051
                rcrdlctn(2) = 8052
                arrayoflocations(0) = 8053
                arrayoflocations(1) = 8054
                arrayoflocations(2) = 8055
                arrayoflocations(3) = 8056
                arrayoflocations(4) = 8057
            End If
            If z = 11 Then
                a = ""
                rcrdlctn(0) = 8058
                rcrdlctn(1) = 8059
                rcrdlctn(2) = 8060
                arrayoflocations(0) = 8061
                arrayoflocations(1) = 8062
                arrayoflocations(2) = 8063
                arrayoflocations(3) = 8064
                arrayoflocations(4) = 8065
            End If
            If z = 12 Then
                a = ""
                rcrdlctn(0) = 8066
                rcrdlctn(1) = 8067
                rcrdlctn(2) = 8068
                arrayoflocations(0) = 8069
                arrayoflocations(1) = 8070
                arrayoflocations(2) = 8071
                arrayoflocations(3) = 8072
                arrayoflocations(4) = 8073
            End If
            If z = 13 Then
                a = ""
                rcrdlctn(0) = 8074
                rcrdlctn(1) = 8075
                rcrdlctn(2) = 8076
                arrayoflocations(0) = 8077
                arrayoflocations(1) = 8078
                arrayoflocations(2) = 8079
                arrayoflocations(3) = 8080
                arrayoflocations(4) = 8081
            End If
            If z = 14 Then
                a = ""
                rcrdlctn(0) = 8082
                rcrdlctn(1) = 8083
                rcrdlctn(2) = 8084
                arrayoflocations(0) = 8085
                arrayoflocations(1) = 8086
                arrayoflocations(2) = 8087
                arrayoflocations(3) = 8088
                arrayoflocations(4) = 8089
            End If
            If z = 15 Then
                a = ""
                rcrdlctn(0) = 8090
                rcrdlctn(1) = 8091
                rcrdlctn(2) = 8092
                arrayoflocations(0) = 8093
                arrayoflocations(1) = 8094
                arrayoflocations(2) = 8095
                arrayoflocations(3) = 8096
                arrayoflocations(4) = 8097
            End If
            If z = 16 Then
                a = ""
                rcrdlctn(0) = 8098
                rcrdlctn(1) = 8099
                rcrdlctn(2) = 8100
                arrayoflocations(0) = 8101
                arrayoflocations(1) = 8102
                arrayoflocations(2) = 8103
                arrayoflocations(3) = 8104
                arrayoflocations(4) = 8105
            End If
            If z = 17 Then
                a = ""
                rcrdlctn(0) = 8106
                rcrdlctn(1) = 8107
                rcrdlctn(2) = 8108
                arrayoflocations(0) = 8109
                arrayoflocations(1) = 8110
                arrayoflocations(2) = 8111
                arrayoflocations(3) = 8112
                arrayoflocations(4) = 8113
            End If
            If z = 18 Then
                a = ""
                rcrdlctn(0) = 8114
                rcrdlctn(1) = 8115
                rcrdlctn(2) = 8116
                arrayoflocations(0) = 8117
                arrayoflocations(1) = 8118
                arrayoflocations(2) = 8119
                arrayoflocations(3) = 8120
                arrayoflocations(4) = 8121
            End If
            If z = 19 Then
                a = ""
                rcrdlctn(0) = 8122
                rcrdlctn(1) = 8123
                rcrdlctn(2) = 8124
                arrayoflocations(0) = 8125
                arrayoflocations(1) = 8126
                arrayoflocations(2) = 8127
                arrayoflocations(3) = 8128
                arrayoflocations(4) = 8129
            End If
            ' The grand champion row comes from a separate, lower block, again with three name
            ' bytes followed by five score bytes.
            If z = 20 Then
                Console.WriteLine()
                Console.WriteLine("GRAND CHAMPION")
                a = ""
                rcrdlctn(0) = 7390
                rcrdlctn(1) = 7391
                rcrdlctn(2) = 7392
                arrayoflocations(0) = 7393
                arrayoflocations(1) = 7394
                arrayoflocations(2) = 7395
                arrayoflocations(3) = 7396
                arrayoflocations(4) = 7397
            End If
            If z = 21 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                ' Ranked rows 21-24 start at 7356 + 8*(z-21), each eight positions after the
                ' previous one. The last ends at 7387, before the grand champion block at 7390.
                a = "1) "
                rcrdlctn(0) = 7356
                rcrdlctn(1) = 7357
                rcrdlctn(2) = 7358
                arrayoflocations(0) = 7359
                arrayoflocations(1) = 7360
                arrayoflocations(2) = 7361
                arrayoflocations(3) = 7362
                arrayoflocations(4) = 7363
            End If
            If z = 22 Then
                a = "2) "
                rcrdlctn(0) = 7364
                rcrdlctn(1) = 7365
                rcrdlctn(2) = 7366
                arrayoflocations(0) = 7367
                arrayoflocations(1) = 7368
                arrayoflocations(2) = 7369
                arrayoflocations(3) = 7370
                arrayoflocations(4) = 7371
            End If
            If z = 23 Then
                a = "3) "
                rcrdlctn(0) = 7372
                rcrdlctn(1) = 7373
                rcrdlctn(2) = 7374
                arrayoflocations(0) = 7375
                arrayoflocations(1) = 7376
                arrayoflocations(2) = 7377
                arrayoflocations(3) = 7378
                arrayoflocations(4) = 7379
            End If
            If z = 24 Then
                a = "4) "
                rcrdlctn(0) = 7380
                rcrdlctn(1) = 7381
                rcrdlctn(2) = 7382
                arrayoflocations(0) = 7383
                arrayoflocations(1) = 7384
                arrayoflocations(2) = 7385
                arrayoflocations(3) = 7386
                arrayoflocations(4) = 7387
            End If

            'Read in the values
            FileGet(1, rcrd(0), rcrdlctn(0))
            FileGet(1, rcrd(1), rcrdlctn(1))
            FileGet(1, rcrd(2), rcrdlctn(2))
            ' All eight bytes are read for every row, including club rows that are then skipped.
            FileGet(1, bytelocations(0), arrayoflocations(0))
            FileGet(1, bytelocations(1), arrayoflocations(1))
            FileGet(1, bytelocations(2), arrayoflocations(2))
            FileGet(1, bytelocations(3), arrayoflocations(3))
            FileGet(1, bytelocations(4), arrayoflocations(4))

            ' Rows 20-24 always print. Club rows 0-19 take the Else branch, where a row can be
            ' skipped. Both branches build the name and score the same way.
            If z = 20 Or z = 21 Or z = 22 Or z = 23 Or z = 24 Then
                'Append letters
                listofnames = Chr(rcrd(0)) & Chr(rcrd(1)) & Chr(rcrd(2))

                'Add an ameliorator
                ameliorator = FormatNumber((Hex(bytelocations(0)) * 100000000) + (Hex(bytelocations(1)) * 1000000) + (Hex(bytelocations(2)) * 10000) + (Hex(bytelocations(3)) * 100) + Hex(bytelocations(4)), 0)

                'Find the longest score and expand until that is found
                Do Until Len(ameliorator) > 12
                    ' Right-aligns the score to 13 characters, as in the other subs.
                    ameliorator = " " & ameliorator
                Loop

                'Write the values
                Console.WriteLine(a & listofnames & "   " & ameliorator)
            Else
                'Append letters
                listofnames = Chr(rcrd(0)) & Chr(rcrd(1)) & Chr(rcrd(2))

                'Add an ameliorator
                ameliorator = FormatNumber((Hex(bytelocations(0)) * 100000000) + (Hex(bytelocations(1)) * 1000000) + (Hex(bytelocations(2)) * 10000) + (Hex(bytelocations(3)) * 100) + Hex(bytelocations(4)), 0)

                'If it isn't used, don't print it
                If ameliorator = 1000000000 Then
                    ' The formatted string is compared with a number, so its grouped digits are
                    ' first converted back to a number. The score is exactly 1,000,000,000 only
                    ' when the first byte's hex form is 10 and the other four bytes are zero. GoTo
                    ' jumps to the label just before Next, so the row prints nothing and the loop
                    ' moves to the next z.
                    GoTo Skip
                End If

                'Find the longest score and expand until that is found
                Do Until Len(ameliorator) > 12
                    ' Club rows that pass the check get the same 13-character right alignment
                    ' before printing.
                    ameliorator = " " & ameliorator
                Loop

                'Write the values
                Console.WriteLine(a & listofnames & "   " & ameliorator)
            End If
Skip:
        Next
    End Sub
#End Region

End Module
