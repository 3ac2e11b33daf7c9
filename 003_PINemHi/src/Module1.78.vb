Partial Module Module1

    ''' <summary>
    ''' This prints seven lists in a fixed order. Five name-and-score records are 32 bytes apart
    ''' from 11841, followed by two name-and-count records.
    ''' </summary>
    Sub st_150h()
        ' pos is a running byte position; each block moves it relative to where the previous block
        ' left it. Only 11841 here and the fixed counts at 12025 and 12057 are absolute.
        Dim pos As Integer
        Dim z As String
        ' s holds the ten byte positions of the current name and c the bytes read from them. Both
        ' are reused on every pass, so each block must set all ten entries of s.
        Dim s(0 To 9) As Integer
        Dim c(0 To 9) As Byte
        Dim x As String
        ' t holds the four score positions from highest address to lowest, and v gets the bytes in
        ' that order, so v(0) is the most significant byte. The count records set only t(0).
        Dim t(0 To 3) As Integer
        Dim v(0 To 3) As Byte
        ' z is printed in front of the name. It is empty for the champion lines and "#1 " to "#4 "
        ' for the ranked lines, and each block sets it again.
        z = ""
        pos = 11841
        Dim hss As String
        Dim list As Integer
        ' Each pass first chooses the positions for one record, then runs the shared
        ' read-and-print code at the bottom of the loop. Because pos is relative, the passes must
        ' run in this order for every step to land on a record.
        For list = 0 To 6
            ' The blocks are separate If statements, but list has one value per pass, so exactly
            ' one block runs each time.
            If list = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                z = ""
                ' The name is ten consecutive addresses, here 11841 through 11850, which leaves
                ' pos at 11850 (record+9).
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                ' The name sits at record+0..9 and the score at record+24..27. The score is stored
                ' lowest byte first, so t(0) takes the highest address (record+27) and t(3) the
                ' lowest (record+24). This leaves pos at record+24.
                pos = pos + 18
                ' 11850 + 18 = 11868, which is record+27, the first of the four score bytes read
                ' from high to low.
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 1 Then
                ' A blank line separates each group heading from the previous output; the first
                ' heading needs none.
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                z = "#1 "
                ' After a record, pos sits at record+24, so +8 reaches the next 32-byte record.
                ' For example, 11865 + 8 = 11873, which is 11841 + 32. Every later offset is
                ' relative, so reordering or removing a block shifts all of them.
                pos = pos + 8
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 2 Then
                z = "#2 "
                ' 11897 + 8 = 11905, the third record; its score bytes end with pos at 11929.
                pos = pos + 8
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 3 Then
                z = "#3 "
                ' 11929 + 8 = 11937, the fourth record.
                pos = pos + 8
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 4 Then
                z = "#4 "
                ' 11961 + 8 = 11969, the fifth record; pos ends at 11993, so the next +8 reaches
                ' 12001.
                pos = pos + 8
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                z = ""
                ' 11993 + 8 = 12001, the sixth record, read for its name only.
                pos = pos + 8
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                ' The combo count is a single byte at record+24, so only v(0) is printed and it
                ' tops out at 255. pos stays at record+9 because no score block is read, which is
                ' why the next step differs.
                t(0) = 12025
            End If
            If list = 6 Then
                Console.WriteLine()
                Console.WriteLine("WARP CHAMPION")
                z = ""
                ' From record+9, +23 reaches the next 32-byte record: 12010 + 23 = 12033, which is
                ' 12001 + 32.
                pos = pos + 23
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                ' The warp count is the single byte at record+24 (12033 + 24). It is the last
                ' record, so pos is not advanced.
                t(0) = 12057
            End If
            ' FileGet reads one byte per call from file number 1, so that file must already be
            ' open. In Binary mode the record number is a 1-based byte position, so every offset
            ' here counts from 1, not 0.
            FileGet(1, c(0), s(0))
            FileGet(1, c(1), s(1))
            FileGet(1, c(2), s(2))
            FileGet(1, c(3), s(3))
            FileGet(1, c(4), s(4))
            FileGet(1, c(5), s(5))
            FileGet(1, c(6), s(6))
            FileGet(1, c(7), s(7))
            FileGet(1, c(8), s(8))
            FileGet(1, c(9), s(9))
            ' The four reads run in t order, so a record whose score bytes are 4, 3, 2, 1 from
            ' record+24 upward gives v = 1, 2, 3, 4.
            FileGet(1, v(0), t(0))
            FileGet(1, v(1), t(1))
            FileGet(1, v(2), t(2))
            FileGet(1, v(3), t(3))
            ' These Dim statements have initializers inside the For loop, so i and j are reset to
            ' 0 on every pass. A terminator found in one record therefore does not blank the next
            ' record's name.
            Dim i As Integer = 0
            Dim j As Integer = 0
            ' Once the first zero byte is seen, every later byte is zeroed too. Without this,
            ' bytes after the terminator would leak into the printed name.
            For i = 0 To 9
                ' For example, bytes 65 66 0 67 0 ... become 65 66 0 0 0 ..., so the name prints
                ' as "AB" and the stray "C" after the terminator is dropped.
                If c(i) = 0 Then
                    j = 1
                End If
                If j = 1 Then
                    c(i) = 0
                End If
            Next

            'STRING MANIPULATION 
            x = Chr(c(0)) & Chr(c(1)) & Chr(c(2)) & Chr(c(3)) & Chr(c(4)) & Chr(c(5)) & Chr(c(6)) & Chr(c(7)) & Chr(c(8)) & Chr(c(9))
            ' All nulls are stripped, so an all-zero name prints as an empty string rather than
            ' ten null characters.
            x = Replace(x, vbNullChar, "")

            ' Only the two count records print this form. CStr gives the plain byte value, so a
            ' count byte of 12 prints as the name, three spaces, then "12 COMBOS".
            If list = 5 Then
                ' The count is printed without FormatNumber or padding, so these lines do not
                ' share the score column used for lists 0 to 4.
                Console.WriteLine(x & "   " & CStr(v(0)) & " COMBOS")
            End If
            If list = 6 Then
                ' 12033 is the last record read, and the loop ends after this line.
                Console.WriteLine(x & "   " & CStr(v(0)) & " WARPS")
            End If

            ' VB's Or does not short-circuit, so every comparison is evaluated. This has no effect
            ' because none of them has side effects. Lists 5 and 6 fall outside the test and print
            ' only their count line.
            If list = 0 Or list = 1 Or list = 2 Or list = 3 Or list = 4 Then
                ' v(0) is the most significant byte. CLng(v(0)) * 16777216000 / 1000 equals v(0) *
                ' 16777216, and the / makes the sum a Double. For bytes 1, 2, 3, 4 the value is
                ' 16777216 + 131072 + 768 + 4 = 16909060. The largest possible value, 4294967295,
                ' fits without overflow.
                hss = FormatNumber(CLng(v(0)) * 16777216000 / 1000 + v(1) * 65536 + v(2) * 256 + v(3), 0)
                ' The score is left-padded with spaces to 15 characters so the column lines up. A
                ' formatted string already longer than 14 characters is left as is.
                Do Until Len(hss) > 14
                    ' With a comma as group separator, 16909060 formats as "16,909,060" (10
                    ' characters), so five spaces are added. Zero formats as "0" and gets fourteen
                    ' spaces.
                    hss = Chr(32) & hss
                Loop
                ' The name is not padded, so the score column lines up only across names of equal
                ' length. For example, "#1 " + "AB" + three spaces + the 15-character score.
                Console.WriteLine(z & x & "   " & hss)
            End If

        Next
    End Sub

    ''' <summary>
    ''' This prints fifteen lists. Six records at 32-byte steps from 13921 end with the combo record
    ''' at 14081. Nine single-score records follow in 32-byte slots from 14113, read in a different
    ''' order from how they are stored, so the offsets jump back and forth.
    ''' </summary>
    Sub mtl_170()
        ' The variables play the same roles as in st_150h: pos steps relatively, s and c carry the
        ' ten name bytes, and t and v carry the four score bytes with v(0) most significant.
        Dim pos As Integer
        Dim z As String
        Dim s(0 To 9) As Integer
        Dim c(0 To 9) As Byte
        Dim x As String
        Dim t(0 To 3) As Integer
        Dim v(0 To 3) As Byte
        z = ""
        ' Lists 0 to 4 start at 13921, 13953, 13985, 14017 and 14049, 32 bytes apart. pos ends at
        ' 14073 before the combo block.
        pos = 13921
        Dim hss As String
        Dim list As Integer
        ' Each block's position depends on where the previous block left pos, so the order of the
        ' If blocks is the order of the reads, and changing one step moves every later record.
        For list = 0 To 14
            If list = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                z = ""
                ' The first name occupies 13921 through 13930, leaving pos at 13930 (record+9).
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                ' 13930 + 18 = 13948, record+27, the highest score byte.
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                z = "#1 "
                ' 13945 + 8 = 13953, the second record.
                pos = pos + 8
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 2 Then
                z = "#2 "
                ' 13977 + 8 = 13985, the third record.
                pos = pos + 8
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 3 Then
                z = "#3 "
                ' 14009 + 8 = 14017, the fourth record.
                pos = pos + 8
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 4 Then
                z = "#4 "
                ' 14041 + 8 = 14049, the fifth record; its score leaves pos at 14073.
                pos = pos + 8
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                z = ""
                ' 14073 + 8 = 14081, the combo record. In this block t(1) to t(3) keep list 4's
                ' addresses (14076 down to 14074); their bytes are read into v(1) to v(3) but not
                ' printed.
                pos = pos + 8
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                ' The count is the single byte at 14081 + 24. As in the other routine, pos is left
                ' at record+9.
                t(0) = 14105
            End If
            If list = 6 Then
                Console.WriteLine()
                Console.WriteLine("LADY JUSTICE CHAMPION")
                z = ""
                ' From the combo record's end at 14090, +23 reaches the slot at 14113. The +160
                ' then skips five slots to 14273.
                pos = pos + 23
                pos = pos + 160
                ' The nine slots from 14113 are read in this order: 14273, 14241, 14305, 14369,
                ' 14209, 14177, 14113, 14145, 14337. Each later jump is computed from the previous
                ' slot's record+24.
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                ' 14282 + 18 = 14300, record+27 of the slot at 14273. From here on every block
                ' sets all four t entries again.
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 7 Then
                Console.WriteLine()
                Console.WriteLine("FUEL CHAMPION")
                z = ""
                ' 14297 + 8 = 14305, the slot right after the one just read, before the step back.
                pos = pos + 8
                ' +8 would reach 14305; -64 steps back two slots to 14241.
                pos = pos - 64
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                ' 14250 + 18 = 14268, so pos ends at 14265 (record+24 of 14241).
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 8 Then
                Console.WriteLine()
                Console.WriteLine("SEEK & DESTROY CHAMPION")
                z = ""
                ' pos was 14265, so +8 lands on 14273.
                pos = pos + 8
                ' +8 reaches 14273, the record just read; +32 skips it to 14305.
                pos = pos + 32
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 9 Then
                Console.WriteLine()
                Console.WriteLine("BLACKENED CHAMPION")
                z = ""
                ' pos was 14329 after the slot at 14305, so +8 lands on 14337.
                pos = pos + 8

                ' This skips the slot at 14337, which is read last, and lands on 14369.
                pos = pos + 32
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 10 Then
                Console.WriteLine()
                Console.WriteLine("CRANK IT UP HIGHEST SCORES")
                ' The first heading is printed only here, ahead of this list and the four lists
                ' after it, which print only their own titles.
                Console.WriteLine("FOR WHOM THE BELL TOLLS")
                z = ""
                ' 14393 + 8 = 14401, one slot past the last one at 14369. The -192 below is
                ' counted from there.
                pos = pos + 8
                ' This goes back six slots to 14209.
                pos = pos - 192
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 11 Then
                Console.WriteLine()
                Console.WriteLine("FADE TO BLACK")
                z = ""
                ' 14233 + 8 = 14241, from which two slots back is 14177.
                pos = pos + 8
                ' This goes back two slots to 14177.
                pos = pos - 64
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 12 Then
                Console.WriteLine()
                Console.WriteLine("BATTERY")
                z = ""
                ' 14201 + 8 = 14209, from which three slots back is 14113.
                pos = pos + 8
                ' This goes back three slots to 14113, the first slot after the combo record.
                pos = pos - 96
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 13 Then
                Console.WriteLine()
                Console.WriteLine("ENTER SANDMAN")
                z = ""
                ' +8 alone reaches the adjacent slot at 14145.
                pos = pos + 8
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            If list = 14 Then
                Console.WriteLine()
                Console.WriteLine("THE END OF THE LINE")
                z = ""
                ' 14169 + 8 = 14177, from which five slots forward is 14337.
                pos = pos + 8
                ' This goes forward five slots to 14337, the slot skipped earlier.
                pos = pos + 160
                s(0) = pos
                pos = pos + 1
                s(1) = pos
                pos = pos + 1
                s(2) = pos
                pos = pos + 1
                s(3) = pos
                pos = pos + 1
                s(4) = pos
                pos = pos + 1
                s(5) = pos
                pos = pos + 1
                s(6) = pos
                pos = pos + 1
                s(7) = pos
                pos = pos + 1
                s(8) = pos
                pos = pos + 1
                s(9) = pos
                pos = pos + 18
                t(0) = pos
                pos = pos - 1
                t(1) = pos
                pos = pos - 1
                t(2) = pos
                pos = pos - 1
                t(3) = pos
            End If
            ' These reads need file number 1 to be open already, as in st_150h, and take byte
            ' positions counted from 1.
            FileGet(1, c(0), s(0))
            FileGet(1, c(1), s(1))
            FileGet(1, c(2), s(2))
            FileGet(1, c(3), s(3))
            FileGet(1, c(4), s(4))
            FileGet(1, c(5), s(5))
            FileGet(1, c(6), s(6))
            FileGet(1, c(7), s(7))
            FileGet(1, c(8), s(8))
            FileGet(1, c(9), s(9))
            FileGet(1, v(0), t(0))
            FileGet(1, v(1), t(1))
            FileGet(1, v(2), t(2))
            FileGet(1, v(3), t(3))
            ' As above, i and j start at 0 again on each pass, so each name is trimmed on its own.
            Dim i As Integer = 0
            Dim j As Integer = 0
            For i = 0 To 9
                If c(i) = 0 Then
                    j = 1
                End If
                If j = 1 Then
                    c(i) = 0
                End If
            Next

            'STRING MANIPULATION 
            x = Chr(c(0)) & Chr(c(1)) & Chr(c(2)) & Chr(c(3)) & Chr(c(4)) & Chr(c(5)) & Chr(c(6)) & Chr(c(7)) & Chr(c(8)) & Chr(c(9))
            x = Replace(x, vbNullChar, "")

            ' Only list 5 prints the count form here; every other list goes through the score
            ' branch below.
            If list = 5 Then
                Console.WriteLine(x & "   " & CStr(v(0)) & " COMBOS")
            End If


            ' List 5 is left out because its record holds a one-byte count, which is printed
            ' above, not a four-byte score.
            If list = 0 Or list = 1 Or list = 2 Or list = 3 Or list = 4 Or _
                list = 6 Or list = 7 Or list = 8 Or list = 9 Or list = 10 Or list = _
                11 Or list = 12 Or list = 13 Or list = 14 Then
                ' The score is built the same way as elsewhere: the highest address holds the most
                ' significant byte, and the result is weighted as v(0) * 16777216 + v(1) * 65536 +
                ' v(2) * 256 + v(3).
                hss = FormatNumber(CLng(v(0)) * 16777216000 / 1000 + v(1) * 65536 + v(2) * 256 + v(3), 0)
                ' The padding works as in st_150h: spaces are added until the string is 15
                ' characters long.
                Do Until Len(hss) > 14
                    hss = Chr(32) & hss
                Loop
                ' Only lists 1 to 4 have a prefix in z; every champion line starts directly with
                ' the name.
                Console.WriteLine(z & x & "   " & hss)
            End If


        Next
    End Sub

End Module
