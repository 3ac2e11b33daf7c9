' Prints high-score tables by reading single bytes from file number 1, which must already be open,
' at fixed positions that differ per sub. Each sub walks a list of 32-byte entries. An entry holds
' ten name bytes at offsets 0 to 9, cut at the first zero byte, and a four-byte little-endian
' score at offsets 24 to 27. The first five entries are printed as a grand champion and four
' ranked scores, right-aligned in a 15-character field. The remaining entries print only the byte
' at offset 24 as a count. The subs differ in their start position, in how many count entries
' follow and in the labels those entries carry.
Partial Module Module1

    ''' <summary>
    ''' Reads six entries from &amp;H2FF9. Entry 0 is the grand champion, entries 1 to 4 are ranked
    ''' #1 to #4, and entry 5 is the combo champion, whose count byte sits at &amp;H30B1.
    ''' </summary>
    Public Sub xmn_150()
        Dim MemLoc, I, J, K As Integer
        Dim TopName, OneName, Score As String
        ' BAdd holds the ten file positions of the current entry's name bytes, and TAdd the four
        ' positions of its score bytes, with TAdd(0) as the most significant byte. The ReDim calls
        ' below size them to match BVal and TVal.
        Dim BAdd(), TAdd() As Integer
        Dim BVal(9), TVal(3) As Byte

        ReDim BAdd(9)
        ReDim TAdd(3)

        TopName = ""

        ' MemLoc is a running position. Each score block leaves it at offset 24 of the entry it
        ' just set up, so the next block adds 8 to reach the next entry 32 bytes on.
        MemLoc = &H2FF9

        ' The index picks the branch, the heading and the TopName prefix. Only indices 1 to 4 get
        ' a rank prefix.
        For I = 0 To 5
            If I = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                TopName = ""
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                ' After BAdd(9), MemLoc is at offset 9, and adding 18 lands on offset 27, the
                ' highest score byte. For this first entry that is &H2FF9 + 27 = &H3014.
                MemLoc = MemLoc + 18

                ' Score positions are taken counting down, so TAdd(0) to TAdd(3) are offsets 27,
                ' 26, 25 and 24, and MemLoc finishes at offset 24. With TVal(0) weighted highest
                ' below, the four bytes are read as a little-endian number.
                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If

            If I = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                TopName = "#1 "
                ' Adding 8 to offset 24 of the previous entry reaches the start of the next one.
                ' Here &H2FF9 + 24 = &H3011, plus 8 gives &H3019 for the #1 name.
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If

            If I = 2 Then

                TopName = "#2 "
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc

                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If
            If I = 3 Then
                TopName = "#3 "
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If
            If I = 4 Then
                TopName = "#4 "
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If
            If I = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                TopName = ""
                ' Entry 5 starts at &H3099, which is 32 bytes after entry 4 at &H3079.
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                ' Only the byte at offset 24 is set, at &H3099 + &H18 = &H30B1. TAdd(1) to TAdd(3)
                ' still hold entry 4's score positions, so those bytes are read again but are not
                ' printed for this entry.
                TAdd(0) = &H30B1
                'so the record didn't really end but since I don't know how to interpret it the rest of the bytes for this one is not shown
            End If
            ' Each call reads one byte at the given position of file number 1 into the matching
            ' array element. These reads must come after the address setup above, because BAdd and
            ' TAdd are overwritten on every pass.
            FileGet(1, BVal(0), BAdd(0))
            FileGet(1, BVal(1), BAdd(1))
            FileGet(1, BVal(2), BAdd(2))
            FileGet(1, BVal(3), BAdd(3))
            FileGet(1, BVal(4), BAdd(4))
            FileGet(1, BVal(5), BAdd(5))
            FileGet(1, BVal(6), BAdd(6))
            FileGet(1, BVal(7), BAdd(7))
            FileGet(1, BVal(8), BAdd(8))
            FileGet(1, BVal(9), BAdd(9))
            FileGet(1, TVal(0), TAdd(0))
            FileGet(1, TVal(1), TAdd(1))
            FileGet(1, TVal(2), TAdd(2))
            FileGet(1, TVal(3), TAdd(3))

            ' J becomes 1 at the first zero byte and stays 1, so that byte and every later one is
            ' zeroed. For example, bytes 65, 0, 66 become 65, 0, 0 and print as one letter rather
            ' than with a stray character after the terminator.
            J = 0
            For K = 0 To 9
                If BVal(K) = 0 Then
                    J = 1
                End If
                If J = 1 Then
                    BVal(K) = 0
                End If
            Next K

            ' Chr maps each byte through the current ANSI code page, so bytes above 127 may show
            ' as different characters on systems with other code pages.
            OneName = Chr(BVal(0)) & Chr(BVal(1)) & Chr(BVal(2)) & Chr(BVal(3)) & Chr(BVal(4)) & Chr(BVal(5)) & Chr(BVal(6)) & Chr(BVal(7)) & Chr(BVal(8)) & Chr(BVal(9))

            ' Removing Chr(0) drops the zeroed tail, leaving a name of 0 to 10 characters. An
            ' entry whose first byte is zero prints an empty name.
            OneName = Replace(OneName, Chr(0), "")
            If I = 5 Then
                ' The combo line shows a single byte, so the count printed is always between 0 and
                ' 255.
                Console.WriteLine(OneName & "   " & TVal(0) & " COMBOS")
            End If
            If I = 0 Or I = 1 Or I = 2 Or I = 3 Or I = 4 Then
                ' 16777216000 / 1000 equals 16777216, which is 2 to the 24th, so TVal(0) is the
                ' top byte. The / operator yields a Double, so sums up to 4294967295 are computed
                ' without Integer overflow. For example, bytes 0, 1, &H86, &HA0 give 65536 + 34304
                ' + 160 = 100000. With zero decimals and digit grouping, that formats as 100,000
                ' in a locale using commas.
                Score = FormatNumber(TVal(0) * 16777216000 / 1000 + TVal(1) * 65536 + TVal(2) * 256 + TVal(3), 0)
                ' Spaces are prepended until the string passes 14 characters, which right-aligns
                ' scores in a 15-character column. A formatted score that is already longer is
                ' left unchanged.
                Do Until Len(Score) > 14
                    Score = " " & Score
                Loop
                ' Ranked lines carry a "#n " prefix while the grand champion's TopName is empty.
                ' Names are not padded, so score columns line up only when the names have equal
                ' length.
                Console.WriteLine(TopName & OneName & "   " & Score)
            End If
        Next I
    End Sub

    ''' <summary>
    ''' Performs the same walk as xmn_150 but from &amp;H3001. The score entries sit at &amp;H3001,
    ''' &amp;H3021, &amp;H3041, &amp;H3061 and &amp;H3081, and the combo entry is at &amp;H30A1.
    ''' </summary>
    Public Sub xmn_151h()
        Dim MemLoc, I, J, K As Integer
        Dim TopName, OneName, Score As String
        Dim BAdd(), TAdd() As Integer
        Dim BVal(9), TVal(3) As Byte

        ReDim BAdd(9)
        ReDim TAdd(3)

        TopName = ""

        MemLoc = &H3001

        For I = 0 To 5
            If I = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                TopName = ""
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                ' Adding 18 reaches offset 27 of the first entry: &H3001 + 27 = &H301C.
                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If

            If I = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                TopName = "#1 "
                ' MemLoc is at offset 24 of entry 0, &H3001 + 24 = &H3019, and adding 8 gives
                ' &H3021 for the #1 name.
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If

            If I = 2 Then

                TopName = "#2 "
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc

                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If
            If I = 3 Then
                TopName = "#3 "
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If
            If I = 4 Then
                TopName = "#4 "
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If
            If I = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                TopName = ""
                ' Entry 5 begins at &H30A1, which is 32 bytes after entry 4 at &H3081.
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                ' &H30A1 + 24 = &H30B9 is the combo count byte. The other three TAdd slots keep
                ' entry 4's score positions.
                TAdd(0) = &H30B9
                'so the record didn't really end but since I don't know how to interpret it the rest of the bytes for this one is not shown
            End If
            ' These are the same fourteen single-byte reads as in xmn_150. If a read raises an
            ' error, the sub stops, and the lines already written stay on the console.
            FileGet(1, BVal(0), BAdd(0))
            FileGet(1, BVal(1), BAdd(1))
            FileGet(1, BVal(2), BAdd(2))
            FileGet(1, BVal(3), BAdd(3))
            FileGet(1, BVal(4), BAdd(4))
            FileGet(1, BVal(5), BAdd(5))
            FileGet(1, BVal(6), BAdd(6))
            FileGet(1, BVal(7), BAdd(7))
            FileGet(1, BVal(8), BAdd(8))
            FileGet(1, BVal(9), BAdd(9))
            FileGet(1, TVal(0), TAdd(0))
            FileGet(1, TVal(1), TAdd(1))
            FileGet(1, TVal(2), TAdd(2))
            FileGet(1, TVal(3), TAdd(3))

            ' If BVal(0) is zero, all ten bytes become zero and the printed name is empty.
            J = 0
            For K = 0 To 9
                If BVal(K) = 0 Then
                    J = 1
                End If
                If J = 1 Then
                    BVal(K) = 0
                End If
            Next K

            OneName = Chr(BVal(0)) & Chr(BVal(1)) & Chr(BVal(2)) & Chr(BVal(3)) & Chr(BVal(4)) & Chr(BVal(5)) & Chr(BVal(6)) & Chr(BVal(7)) & Chr(BVal(8)) & Chr(BVal(9))

            OneName = Replace(OneName, Chr(0), "")
            If I = 5 Then
                Console.WriteLine(OneName & "   " & TVal(0) & " COMBOS")
            End If
            If I = 0 Or I = 1 Or I = 2 Or I = 3 Or I = 4 Then
                ' This is the same little-endian decode. Bytes 0, 0, 1, 0 give 256, and bytes 0,
                ' &HFF, &HFF, &HFF give 16777215.
                Score = FormatNumber(TVal(0) * 16777216000 / 1000 + TVal(1) * 65536 + TVal(2) * 256 + TVal(3), 0)
                ' A score of 256 formats as three characters and gains twelve spaces to reach 15.
                Do Until Len(Score) > 14
                    Score = " " & Score
                Loop
                Console.WriteLine(TopName & OneName & "   " & Score)
            End If
        Next I
    End Sub

    ''' <summary>
    ''' Walks eight entries from &amp;H2E71. The first five are scored entries as in the other subs,
    ''' followed by combo, warp and medals entries that each show a single count byte.
    ''' </summary>
    Public Sub st_161()
        Dim MemLoc, I, J, K As Integer
        Dim TopName, OneName, Score As String
        Dim BAdd(), TAdd() As Integer
        Dim BVal(9), TVal(3) As Byte

        ReDim BAdd(9)
        ReDim TAdd(3)

        TopName = ""

        ' Scored entries sit at &H2E71, &H2E91, &H2EB1, &H2ED1 and &H2EF1, and the combo entry is
        ' at &H2F11.
        MemLoc = &H2E71

        ' The bound of 7 covers the two extra count entries. A pass with no matching branch would
        ' reread the previous entry's positions, so the bound must match the branches below.
        For I = 0 To 7
            If I = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                TopName = ""
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                ' Adding 18 reaches offset 27: &H2E71 + 27 = &H2E8C.
                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If

            If I = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                TopName = "#1 "
                ' From offset 24 of entry 0, &H2E71 + 24 = &H2E89, adding 8 gives &H2E91.
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If

            If I = 2 Then

                TopName = "#2 "
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc

                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If
            If I = 3 Then
                TopName = "#3 "
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If
            If I = 4 Then
                TopName = "#4 "
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                MemLoc = MemLoc + 18

                TAdd(0) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(1) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(2) = MemLoc
                MemLoc = MemLoc - 1
                TAdd(3) = MemLoc
            End If
            If I = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                TopName = ""
                MemLoc = MemLoc + 8
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                ' &H2F11 + 24 = &H2F29 is the combo count byte. Unlike the score branches, this
                ' branch leaves MemLoc at offset 9 of the entry.
                TAdd(0) = &H2F29
            End If
            If I = 6 Then
                Console.WriteLine()
                Console.WriteLine("WARP CHAMPION")
                TopName = ""
                ' Because MemLoc stops at offset 9, 23 rather than 8 is added to reach the next
                ' entry: &H2F11 + 9 + 23 = &H2F31.
                MemLoc = MemLoc + 23
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                ' &H2F31 + 24 = &H2F49 is the warp count byte. TAdd(1) to TAdd(3) still point at
                ' entry 4's score bytes.
                TAdd(0) = &H2F49
            End If
            If I = 7 Then
                Console.WriteLine()
                Console.WriteLine("MEDALS CHAMPION")
                TopName = ""
                ' MemLoc is again at offset 9 of the warp entry, &H2F3A, and adding 23 gives
                ' &H2F51.
                MemLoc = MemLoc + 23
                BAdd(0) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(1) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(2) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(3) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(4) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(5) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(6) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(7) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(8) = MemLoc
                MemLoc = MemLoc + 1
                BAdd(9) = MemLoc
                ' &H2F51 + 24 = &H2F69 is the medals count byte.
                TAdd(0) = &H2F69
            End If
            ' Every pass reads all fourteen bytes from file number 1, including the three score
            ' positions that the count entries inherit but do not print.
            FileGet(1, BVal(0), BAdd(0))
            FileGet(1, BVal(1), BAdd(1))
            FileGet(1, BVal(2), BAdd(2))
            FileGet(1, BVal(3), BAdd(3))
            FileGet(1, BVal(4), BAdd(4))
            FileGet(1, BVal(5), BAdd(5))
            FileGet(1, BVal(6), BAdd(6))
            FileGet(1, BVal(7), BAdd(7))
            FileGet(1, BVal(8), BAdd(8))
            FileGet(1, BVal(9), BAdd(9))
            FileGet(1, TVal(0), TAdd(0))
            FileGet(1, TVal(1), TAdd(1))
            FileGet(1, TVal(2), TAdd(2))
            FileGet(1, TVal(3), TAdd(3))

            ' This truncates the name at its first zero byte, so trailing bytes after a terminator
            ' never reach the output.
            J = 0
            For K = 0 To 9
                If BVal(K) = 0 Then
                    J = 1
                End If
                If J = 1 Then
                    BVal(K) = 0
                End If
            Next K

            OneName = Chr(BVal(0)) & Chr(BVal(1)) & Chr(BVal(2)) & Chr(BVal(3)) & Chr(BVal(4)) & Chr(BVal(5)) & Chr(BVal(6)) & Chr(BVal(7)) & Chr(BVal(8)) & Chr(BVal(9))

            OneName = Replace(OneName, Chr(0), "")
            ' Entries 5, 6 and 7 each print only TVal(0), one byte from 0 to 255, labelled by
            ' index.
            If I = 5 Then
                Console.WriteLine(OneName & "   " & TVal(0) & " COMBOS")
            End If
            If I = 6 Then
                Console.WriteLine(OneName & "   " & TVal(0) & " WARPS")
            End If
            If I = 7 Then
                Console.WriteLine(OneName & "   " & TVal(0) & " MEDALS")
            End If
            ' Only the five scored entries decode all four bytes. For entries 5 to 7, TVal(1) to
            ' TVal(3) hold bytes from entry 4's positions and are ignored.
            If I = 0 Or I = 1 Or I = 2 Or I = 3 Or I = 4 Then
                ' The decode is the same as in the other subs. Bytes 1, 0, 0, 0 give 16777216,
                ' showing that TVal(0) alone contributes 2 to the 24th.
                Score = FormatNumber(TVal(0) * 16777216000 / 1000 + TVal(1) * 65536 + TVal(2) * 256 + TVal(3), 0)
                ' This pads to a 15-character column, so 16,777,216 (ten characters) gains five
                ' leading spaces.
                Do Until Len(Score) > 14
                    Score = " " & Score
                Loop
                Console.WriteLine(TopName & OneName & "   " & Score)
            End If
        Next I
    End Sub

End Module
