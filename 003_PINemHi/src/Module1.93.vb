' Prints leaderboard tables read from fixed byte positions of the file already open as file number
' 1. Each sub walks a run of 32-byte records. From each record it reads a ten-byte name at the
' start and either a four-byte score or a one-byte count about 24 bytes in. The running position
' variable carries each record's start into the next block, so the per-index blocks inside the
' loop depend on running in index order. The shared read, trim and print code after those blocks
' uses whatever positions the current block left in the arrays. Neither sub opens or closes the
' file, so the caller must have file number 1 open before calling either one.
Partial Module Module1

    ''' <summary>
    ''' Reads eight records starting at position 11985 (&amp;H2ED1). Records 0 to 4 carry a
    ''' four-byte score and are printed as ranked lines. Records 5 to 7 carry a single-byte counter
    ''' and are printed with a unit word.
    ''' </summary>
    Public Sub st_162h()
        ' One byte per element, filled by one FileGet each, so any name bytes beyond the tenth are
        ' never read.
        Dim cname(9) As Byte
        ' Score bytes land here most significant first, because iStart2 is filled with positions
        ' that count downward.
        Dim cWinners(3) As Byte
        Dim sWinners As String
        Dim sName As String
        Dim iStart(9) As Integer
        Dim iStart2(3) As Integer
        Dim order As String
        ' Cursor holding a file position. Each block leaves it at a known offset inside the
        ' current record, and the next block's jump assumes that offset.
        Dim tempPos As Integer

        order = ""
        tempPos = &H2ED1
        ' Each pass reads one record. The index chooses the block that sets the positions and
        ' caption, and the index is then checked again below to pick the output format.
        For i = 0 To 7
            'grand champion
            If (i = 0) Then
                Console.WriteLine("GRAND CHAMPION")
                order = ""

                ' Name bytes sit at record start +0 to +9. After these steps tempPos points at
                ' start+9 (11994 here).
                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                ' Jumps from start+9 to start+27, the highest byte of the score: 11994+18 = 12012.
                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                ' Positions run downward, from 12012 to 12009. cWinners(0) therefore gets the byte
                ' at start+27 and cWinners(3) the byte at start+24, which means the score is
                ' stored low byte first. tempPos is left at start+24.
                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            '01st place
            If (i = 1) Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                order = "#1 "
                ' From start+24 of the previous record, +8 reaches the next record's start:
                ' 12009+8 = 12017 = 11985+32.
                tempPos = tempPos + 8

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            '02st place
            If (i = 2) Then
                order = "#2 "
                ' Same 32-byte stride, so this record starts at 12049.
                tempPos = tempPos + 8

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            '03st place
            If (i = 3) Then
                order = "#3 "
                tempPos = tempPos + 8

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            '04st place
            If (i = 4) Then
                order = "#4 "
                ' This record starts at 12113. The block leaves tempPos at 12137 (start+24), which
                ' the combo block below relies on.
                tempPos = tempPos + 8

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            'combo pin
            If (i = 5) Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                order = ""

                ' 12137+8 = 12145, the start of the first counter record.
                tempPos = tempPos + 8

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                ' Only one byte is read as the count, at the fixed position 12169 = 12145+24.
                ' iStart2(1) to iStart2(3) keep the positions set for index 4, so those bytes are
                ' still read into cWinners but are not printed for this entry.
                iStart2(0) = &H2F89
            End If

            If (i = 6) Then
                Console.WriteLine()
                Console.WriteLine("WARP CHAMPION")
                order = ""

                ' The combo block leaves tempPos at start+9 (12154), not start+24, so +23 is
                ' needed to reach the next record: 12154+23 = 12177 = 12145+32.
                tempPos = tempPos + 23

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                ' Count byte at 12201 = 12177+24.
                iStart2(0) = &H2FA9
            End If

            If (i = 7) Then
                Console.WriteLine()
                Console.WriteLine("MEDALS CHAMPION")
                order = ""

                ' 12186+23 = 12209, the next 32-byte record.
                tempPos = tempPos + 23

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                ' Count byte at 12233 = 12209+24.
                iStart2(0) = &H2FC9
            End If

            ' FileGet into a Byte reads a single byte at the given position. The VB runtime counts
            ' positions from 1, so position 11985 is zero-based offset 11984.
            FileGet(1, cname(0), iStart(0))
            FileGet(1, cname(1), iStart(1))
            FileGet(1, cname(2), iStart(2))
            FileGet(1, cname(3), iStart(3))
            FileGet(1, cname(4), iStart(4))
            FileGet(1, cname(5), iStart(5))
            FileGet(1, cname(6), iStart(6))
            FileGet(1, cname(7), iStart(7))
            FileGet(1, cname(8), iStart(8))
            FileGet(1, cname(9), iStart(9))

            ' All four score positions are read even for the counter entries, where only
            ' cWinners(0) is used.
            FileGet(1, cWinners(0), iStart2(0))
            FileGet(1, cWinners(1), iStart2(1))
            FileGet(1, cWinners(2), iStart2(2))
            FileGet(1, cWinners(3), iStart2(3))

            ' A VB local declared inside a loop keeps its value from the previous pass unless it
            ' is assigned. The reset below is needed, or one short name would blank every later
            ' name.
            Dim bEnd As Integer
            bEnd = 0
            ' Once a zero byte is seen, it and every byte after it are zeroed, so the name ends at
            ' its first terminator. For example, bytes A, B, 0, C, ... become "AB".
            For zz As Integer = 0 To 9
                If cname(zz) = 0 Then
                    bEnd = 1
                End If
                If bEnd = 1 Then
                    cname(zz) = 0
                End If
            Next

            ' Chr maps bytes above 127 through the system ANSI code page, so such names depend on
            ' the machine's regional settings.
            sName = Chr(cname(0)) & Chr(cname(1)) & Chr(cname(2)) & Chr(cname(3)) & Chr(cname(4)) & Chr(cname(5)) & Chr(cname(6)) & Chr(cname(7)) & Chr(cname(8)) & Chr(cname(9))
            ' Dropping the zeros lets short names print without trailing null characters.
            sName = Replace(sName, vbNullChar, "")
            ' Counter entries print the raw byte, so they can only show 0 to 255.
            If (i = 5) Then Console.WriteLine(sName & "   " & cWinners(0) & " COMBOS")
            If (i = 6) Then Console.WriteLine(sName & "   " & cWinners(0) & " WARPS")
            If (i = 7) Then Console.WriteLine(sName & "   " & cWinners(0) & " MEDALS")

            If (i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4) Then

                ' Builds the 32-bit value as b0*16777216 + b1*65536 + b2*256 + b3. CLng and the
                ' Long literal keep the top-byte product out of Integer range, and the / turns the
                ' sum into a Double. CInt(b1)*65536 peaks at 16711680, which fits an Integer. For
                ' example, bytes 0, 1, 2, 3 give 65536+512+3 = 66051, which prints as "66,051"
                ' with the locale's grouping separator.
                sWinners = FormatNumber((CLng(cWinners(0)) * 16777216000 / 1000) + (CInt(cWinners(1)) * 65536) + (cWinners(2) * 256) + cWinners(3), 0)
                ' Left-pads to 15 characters so the score column lines up right-aligned. A longer
                ' string is left as is.
                While Len(sWinners) <= 14
                    sWinners = " " & sWinners
                End While

                ' order is empty for the grand champion, so only the ranked entries get a "#n "
                ' prefix.
                Console.WriteLine(order & sName & "   " & sWinners)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Same record layout and reading steps as above, but the twelve records start at 11121
    ''' (&amp;H2B71). Ranks use a "1) " style prefix, records 5 to 7 are single-byte counters, and
    ''' records 8 to 11 are four-byte scores printed without padding.
    ''' </summary>
    Public Sub smanve_100()
        Dim cname(9) As Byte
        Dim cWinners(3) As Byte
        Dim sWinners As String
        Dim sName As String
        Dim iStart(9) As Integer
        Dim iStart2(3) As Integer
        Dim order As String
        Dim tempPos As Integer

        order = ""
        tempPos = &H2B71
        ' Index order matters here too, because every block continues from the tempPos that the
        ' previous block left.
        For i = 0 To 11
            'grand champion
            If (i = 0) Then
                Console.WriteLine("GRAND CHAMPION")
                order = ""

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                ' From start+9 (11130) to start+27 (11148), the high byte of the score.
                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            '01st place
            If (i = 1) Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                order = "1) "
                ' 32-byte stride: 11145+8 = 11153 = 11121+32.
                tempPos = tempPos + 8

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            '02st place
            If (i = 2) Then
                order = "2) "
                tempPos = tempPos + 8

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            '03st place
            If (i = 3) Then
                order = "3) "
                tempPos = tempPos + 8

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            '04st place
            If (i = 4) Then
                order = "4) "
                ' This record starts at 11249 and leaves tempPos at 11273 for the combo block.
                tempPos = tempPos + 8

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            'combo pin
            If (i = 5) Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                order = ""

                ' 11273+8 = 11281.
                tempPos = tempPos + 8

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                ' Count byte at 11305 = 11281+24. As above, iStart2(1) to iStart2(3) still hold
                ' the positions from index 4.
                iStart2(0) = &H2C29
            End If

            If (i = 6) Then
                Console.WriteLine()
                Console.WriteLine("BEST COMBO CHAMPION")
                order = ""

                ' tempPos is at start+9 (11290), so +23 reaches 11313 = 11281+32.
                tempPos = tempPos + 23

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                ' Count byte at 11339, which is 26 bytes past this record's start of 11313.
                iStart2(0) = &H2C4B
            End If

            If (i = 7) Then
                Console.WriteLine()
                Console.WriteLine("SPIDER CHAMPION")
                order = ""

                ' 11322+23 = 11345.
                tempPos = tempPos + 23

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                ' Count byte at 11369 = 11345+24.
                iStart2(0) = &H2C69
            End If

            If (i = 8) Then
                Console.WriteLine()
                Console.WriteLine("SPIDER SENSE CHAMPION")
                order = ""

                ' After a counter record tempPos sits at start+9 (11354), so +23 is again needed:
                ' 11377.
                tempPos = tempPos + 23

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                ' This entry has a full four-byte score, at 11401 to 11404. tempPos is left at
                ' start+24, so the next block uses +8 instead of +23.
                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            If (i = 9) Then
                Console.WriteLine()
                Console.WriteLine("BATTLE ROYALE CHAMPION")
                order = ""

                ' 11401+8 = 11409.
                tempPos = tempPos + 8

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            If (i = 10) Then
                Console.WriteLine()
                Console.WriteLine("SUPER HERO CHAMPION")
                order = ""

                ' Same +8 step from start+24. The record before this one, and this one, both carry
                ' four-byte scores.
                tempPos = tempPos + 8

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            If (i = 11) Then
                Console.WriteLine()
                Console.WriteLine("BEST BONUS CHAMPION")
                order = ""

                ' The last record starts 32 bytes after the previous one, and its score uses the
                ' same positions, +24 to +27.
                tempPos = tempPos + 8

                iStart(0) = tempPos
                tempPos = tempPos + 1
                iStart(1) = tempPos
                tempPos = tempPos + 1
                iStart(2) = tempPos
                tempPos = tempPos + 1
                iStart(3) = tempPos
                tempPos = tempPos + 1
                iStart(4) = tempPos
                tempPos = tempPos + 1
                iStart(5) = tempPos
                tempPos = tempPos + 1
                iStart(6) = tempPos
                tempPos = tempPos + 1
                iStart(7) = tempPos
                tempPos = tempPos + 1
                iStart(8) = tempPos
                tempPos = tempPos + 1
                iStart(9) = tempPos

                tempPos = tempPos + 18 'account for the "deadcode" area that we don't care about and then some.

                iStart2(0) = tempPos
                tempPos = tempPos - 1
                iStart2(1) = tempPos
                tempPos = tempPos - 1
                iStart2(2) = tempPos
                tempPos = tempPos - 1
                iStart2(3) = tempPos
            End If

            ' Same single-byte reads at 1-based positions from file number 1.
            FileGet(1, cname(0), iStart(0))
            FileGet(1, cname(1), iStart(1))
            FileGet(1, cname(2), iStart(2))
            FileGet(1, cname(3), iStart(3))
            FileGet(1, cname(4), iStart(4))
            FileGet(1, cname(5), iStart(5))
            FileGet(1, cname(6), iStart(6))
            FileGet(1, cname(7), iStart(7))
            FileGet(1, cname(8), iStart(8))
            FileGet(1, cname(9), iStart(9))

            FileGet(1, cWinners(0), iStart2(0))
            FileGet(1, cWinners(1), iStart2(1))
            FileGet(1, cWinners(2), iStart2(2))
            FileGet(1, cWinners(3), iStart2(3))

            ' Declared inside the loop, so it must be reset each pass for the same reason as in
            ' the sub above.
            Dim bEnd As Integer
            bEnd = 0
            For zz As Integer = 0 To 9
                If cname(zz) = 0 Then
                    bEnd = 1
                End If
                If bEnd = 1 Then
                    cname(zz) = 0
                End If
            Next

            ' Bytes after the first zero were zeroed above, and Replace then strips them.
            sName = Chr(cname(0)) & Chr(cname(1)) & Chr(cname(2)) & Chr(cname(3)) & Chr(cname(4)) & Chr(cname(5)) & Chr(cname(6)) & Chr(cname(7)) & Chr(cname(8)) & Chr(cname(9))
            sName = Replace(sName, vbNullChar, "")
            If (i = 5) Then Console.WriteLine(sName & "   " & cWinners(0) & " COMBOS")
            ' The count is printed with a "-WAY" suffix rather than a unit word.
            If (i = 6) Then Console.WriteLine(sName & "   " & cWinners(0) & "-WAY")
            If (i = 7) Then Console.WriteLine(sName & "   " & cWinners(0) & " SPIDERS")
            ' Entries 8 to 11 use the same four-byte combination as the ranked entries, but get no
            ' rank prefix and no left padding.
            If (i = 8 Or i = 9 Or i = 10 Or i = 11) Then
                sWinners = FormatNumber((CLng(cWinners(0)) * 16777216000 / 1000) + (CInt(cWinners(1)) * 65536) + (cWinners(2) * 256) + cWinners(3), 0)
                Console.WriteLine(sName & "   " & sWinners)
            End If

            If (i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4) Then

                ' Same value formula: for example, bytes 0, 0, 1, 0 give 256, printed as "256" and
                ' padded to 15 characters.
                sWinners = FormatNumber((CLng(cWinners(0)) * 16777216000 / 1000) + (CInt(cWinners(1)) * 65536) + (cWinners(2) * 256) + cWinners(3), 0)
                While Len(sWinners) <= 14
                    sWinners = " " & sWinners
                End While

                Console.WriteLine(order & sName & "   " & sWinners)
            End If

        Next

    End Sub

End Module
