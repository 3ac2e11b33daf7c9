' Prints high-score tables to the console by reading bytes at fixed positions from a file already
' open as file number 1. Each sub moves a running position counter through a hard-coded list of
' entries. For each entry it works out ten consecutive positions for a name and four positions for
' a score, prints any heading, reads those bytes with FileGet, cuts the name at its first zero
' byte and writes one line. Each entry's positions are offsets from where the previous entry left
' the counter, so the If blocks form a chain whose order must be kept. The two subs share the same
' decoding and formatting steps but use different start positions, record strides and entry lists.
Option Strict Off
Option Explicit On
Partial Module Module1
    ''' <summary>
    ''' Reads fifteen 36-byte records starting at position &amp;H3725 and prints the grand champion,
    ''' four ranked scores, a combo count and nine more named tables. The records for I = 6 to 14
    ''' are not read in storage order; the counter reaches them through signed jumps.
    ''' </summary>
    Public Sub mtl_180h()
        ' Despite its name, this is the running byte position in file 1, not a score. Its value
        ' carries over from one loop iteration to the next.
        Dim hi_score As Integer
        Dim name As String
        ' Positions of the ten name bytes for the current entry. Every If block fills this before
        ' the shared reads.
        Dim filepos() As Integer
        Dim initials(9) As Byte
        Dim player As String
        ' Positions of the four score bytes. fpos(0) is the last byte of the field and fpos(3) is
        ' the first.
        Dim fpos() As Integer
        ' score(0) gets the byte at fpos(0). Because the positions run downward, the four bytes
        ' are combined below as a little-endian value.
        Dim score(3) As Byte
        ReDim filepos(9)
        ReDim fpos(3)
        name = ""
        ' First name byte of the grand champion record. Every later position in this sub is an
        ' offset from here.
        hi_score = &H3725 'starting value
        Dim I As Integer
        Dim sscore As String
        ' Only one If block matches each I, and it sets filepos and fpos. The shared read and
        ' print code after the blocks then handles that entry.
        For I = 0 To 14
            If I = 0 Then
                ' The grand champion uses the start position as it is; every later block first
                ' moves the counter.
                Console.WriteLine("GRAND CHAMPION") : name = ""
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                ' With p as the first name byte, the name takes p to p+9, and this +18 moves to
                ' p+27, the last score byte. From 14117 (&H3725) the name is 14117 to 14126 and
                ' the score is 14141 to 14144.
                filepos(9) = hi_score : hi_score = hi_score + 18
                ' Counting down fills fpos with p+27, p+26, p+25 and p+24. It leaves the counter
                ' at p+24, which the next block relies on.
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 1 Then
                Console.WriteLine("")
                Console.WriteLine("HIGH SCORES") : name = "#1 "
                ' p+24 plus 12 gives p+36, so the ranked records lie 36 bytes apart: 14153, 14189,
                ' 14225 and 14261 for #1 to #4.
                hi_score = hi_score + 12
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 2 Then
                ' #2 to #4 repeat the same +12 step; only the rank prefix changes.
                name = "#2 "
                hi_score = hi_score + 12
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 3 Then
                name = "#3 "
                hi_score = hi_score + 12
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 4 Then
                name = "#4 "
                hi_score = hi_score + 12
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 5 Then
                Console.WriteLine("") : Console.WriteLine("COMBO CHAMPION") : name = ""
                ' The same +12 step reaches the sixth consecutive record, at p0+180 = 14297.
                hi_score = hi_score + 12
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                ' The combo count is one byte at a fixed position, &H37F1 = 14321, which is 24
                ' bytes into this record. fpos(1) to fpos(3) keep the values from the I = 4 entry,
                ' so those reads fetch bytes that are never printed. The counter stays at record
                ' start + 9 instead of + 24.
                filepos(9) = hi_score : fpos(0) = &H37F1
            End If
            If I = 6 Then
                Console.WriteLine("") : Console.WriteLine("LADY JUSTICE CHAMPION") : name = ""
                ' I = 5 left the counter at record start + 9, so adding 27 brings it back to the
                ' 36-byte stride. &HD8 = 216 then skips six more records and lands at p0+432,
                ' record slot 12. The following blocks reach slots 11, 13, 7, 10, 9, 6, 8 and 14
                ' in turn, so slots 6 to 14 are each read once.
                hi_score = hi_score + 27 '27 header bytes
                hi_score = hi_score + &HD8
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 7 Then
                Console.WriteLine("") : Console.WriteLine("FUEL CHAMPION") : name = ""
                hi_score = hi_score + 12 '3 bytes of data plus 9 for next record
                ' From p+24, adding 12 and subtracting 72 gives p-36, one slot back: slot 11.
                hi_score = hi_score - 72
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 8 Then
                Console.WriteLine("") : Console.WriteLine("SEEK & DESTROY CHAMPION") : name = ""
                hi_score = hi_score + 12 '3 bytes of data plus 9 for next record
                ' Net +48 from p+24 gives p+72, two slots forward: from slot 11 to slot 13.
                hi_score = hi_score + 36 'only defined for 1 player so advance to player 2
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 9 Then
                Console.WriteLine("") : Console.WriteLine("BLACKENED CHAMPION") : name = ""
                hi_score = hi_score + 12 '3 bytes of data plus 9 for next record
                ' Net -240 from p+24 gives p-216, six slots back: from slot 13 to slot 7.
                hi_score = hi_score - 252 'going back to first table at Fuel champion
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 10 Then
                Console.WriteLine("") : Console.WriteLine("CRANK IT UP HIGHEST SCORES") : Console.WriteLine("FOR WHOM THE BELL TOLLS") : name = ""
                hi_score = hi_score + 12 '3 bytes of data plus 9 for next record
                ' Net +84 from p+24 gives p+108, three slots forward: from slot 7 to slot 10.
                hi_score = hi_score + 72
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 11 Then
                Console.WriteLine("") : Console.WriteLine("FADE TO BLACK") : name = ""
                hi_score = hi_score + 12 '3 bytes of data plus 9 for next record
                ' Net -60 from p+24 gives p-36: from slot 10 to slot 9.
                hi_score = hi_score - 72 'back 2 lines up to get to first player
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 12 Then
                Console.WriteLine("") : Console.WriteLine("BATTERY") : name = ""
                hi_score = hi_score + 12 '3 bytes of data plus 9 for next record
                ' Net -132 from p+24 gives p-108: from slot 9 back to slot 6, the first slot after
                ' the combo record.
                hi_score = hi_score - 144
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 13 Then
                Console.WriteLine("") : Console.WriteLine("ENTER SANDMAN") : name = ""
                hi_score = hi_score + 12 '3 bytes of data plus 9 for next record
                ' Net +48 from p+24 gives p+72: from slot 6 to slot 8.
                hi_score = hi_score + 36 'only defined for first two players
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 14 Then
                Console.WriteLine("") : Console.WriteLine("THE END OF THE LINE") : name = ""
                hi_score = hi_score + 12 '3 bytes of data plus 9 for next record
                ' Net +192 from p+24 gives p+216: from slot 8 to slot 14, the highest record read,
                ' at p0 + 14 × 36 = 14621.
                hi_score = hi_score + 180 'different record type jump to final table
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            ' Each FileGet reads one Byte, because the target is a Byte element, from the given
            ' position of file 1. File 1 must be open before this sub is called.
            FileGet(1, initials(0), filepos(0))
            FileGet(1, initials(1), filepos(1))
            FileGet(1, initials(2), filepos(2))
            FileGet(1, initials(3), filepos(3))
            FileGet(1, initials(4), filepos(4))
            FileGet(1, initials(5), filepos(5))
            FileGet(1, initials(6), filepos(6))
            FileGet(1, initials(7), filepos(7))
            FileGet(1, initials(8), filepos(8))
            FileGet(1, initials(9), filepos(9))
            ' score(0) comes from the highest position, so it is the most significant byte in the
            ' formula below.
            FileGet(1, score(0), fpos(0))
            FileGet(1, score(1), fpos(1))
            FileGet(1, score(2), fpos(2))
            FileGet(1, score(3), fpos(3))
            Dim blank As Integer
            Dim z As Integer
            ' blank is reset for each entry. Once the first zero byte is found, blank stays set
            ' and every byte after it is cleared, so nothing past a terminator reaches the name.
            ' For example, bytes 'A', 'B', 0, 'C' give "AB".
            blank = 0
            For z = 0 To 9
                If initials(z) = 0 Then blank = 1
                If blank = 1 Then
                    initials(z) = 0
                End If
            Next
            ' Chr maps each byte through the current code page. Cleared bytes become Chr(0) and
            ' are removed on the next line.
            player = Chr(initials(0)) + Chr(initials(1)) + Chr(initials(2)) + Chr(initials(3)) + Chr(initials(4)) + Chr(initials(5)) + Chr(initials(6)) + Chr(initials(7)) + Chr(initials(8)) + Chr(initials(9))
            player = Replace(player, Chr(0), "")
            ' The combo entry prints only the single byte score(0) as a count, not a four-byte
            ' total.
            If I = 5 Then Console.WriteLine(player + "   " + CStr(score(0)) + " COMBOS")
            ' Every entry except I = 5 prints a four-byte score.
            If I = 0 Or I = 1 Or I = 2 Or I = 3 Or I = 4 Or I = 6 Or I = 7 Or I = 8 Or I = 9 Or I = 10 Or I = 11 Or I = 12 Or I = 13 Or I = 14 Then
                ' Computes score(0)·2^24 + score(1)·65536 + score(2)·256 + score(3). The literal
                ' 16777216000 is a Long, so the first product is done in Long and the division by
                ' 1000 gives a Double. For example, score(0) = 200 gives 3,355,443,200, which is
                ' beyond Integer range. Bytes 0, 1, 2, 3 give 66,051. FormatNumber uses zero
                ' decimals and groups digits by regional settings.
                sscore = FormatNumber(score(0) * 16777216000 / 1000 + score(1) * 65536 + score(2) * 256 + score(3), 0, , , )
                ' Left-pads with spaces until the text is at least 15 characters, so "66,051" gets
                ' nine leading spaces and the scores line up in a column. Longer text is left as
                ' it is.
                Do Until Len(sscore) > 14
                    sscore = " " + sscore
                Loop
                ' name holds the rank prefix for I = 1 to 4 and is empty for every other entry.
                Console.WriteLine(name + player + "   " + sscore)
            End If
        Next I
    End Sub
    ''' <summary>
    ''' Reads eight 32-byte records starting at position &amp;H2EC1, in storage order: the grand
    ''' champion, four ranked scores and three count-only entries.
    ''' </summary>
    Public Sub st_162()
        Dim hi_score As Integer
        Dim name As String
        Dim filepos() As Integer
        Dim initials(9) As Byte
        Dim player As String
        Dim fpos() As Integer
        Dim score(3) As Byte
        ReDim filepos(9)
        ReDim fpos(3)
        name = ""
        ' &H2EC1 is 11969. The records start at 11969, 12001, 12033, 12065, 12097, 12129, 12161
        ' and 12193.
        hi_score = &H2EC1 'starting value
        Dim I As Integer
        Dim sscore As String
        For I = 0 To 7
            If I = 0 Then
                Console.WriteLine("GRAND CHAMPION") : name = ""
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                ' As in mtl_180h, the score field is p+24 to p+27 from the name start p, with fpos
                ' holding the highest byte first.
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 1 Then
                Console.WriteLine("")
                Console.WriteLine("HIGH SCORES") : name = "#1 "
                ' p+24 plus 8 gives p+32, so records here are 32 bytes apart instead of 36.
                hi_score = hi_score + 8
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 2 Then
                name = "#2 "
                hi_score = hi_score + 8
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 3 Then
                name = "#3 "
                hi_score = hi_score + 8
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 4 Then
                name = "#4 "
                hi_score = hi_score + 8
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : hi_score = hi_score + 18
                fpos(0) = hi_score : hi_score = hi_score - 1
                fpos(1) = hi_score : hi_score = hi_score - 1
                fpos(2) = hi_score : hi_score = hi_score - 1
                fpos(3) = hi_score
            End If
            If I = 5 Then
                Console.WriteLine("") : Console.WriteLine("COMBO CHAMPION") : name = ""
                ' Reaches the sixth record, at 12129.
                hi_score = hi_score + 8
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                ' &H2F79 = 12153 is the record start 12129 + 24. The counter stays at 12138, which
                ' is start + 9. fpos(1) to fpos(3) still hold the I = 4 score positions.
                filepos(9) = hi_score : fpos(0) = &H2F79
            End If
            If I = 6 Then
                Console.WriteLine("") : Console.WriteLine("WARP CHAMPION") : name = ""
                ' Adding 23 to start + 9 gives start + 32, the next record at 12161. Its fixed
                ' count position, &H2F99 = 12185, is again start + 24.
                hi_score = hi_score + 23
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : fpos(0) = &H2F99
            End If
            If I = 7 Then
                Console.WriteLine("") : Console.WriteLine("MEDALS CHAMPION") : name = ""
                ' The same +23 step reaches 12193, and its count at &H2FB9 = 12217 is start + 24.
                hi_score = hi_score + 23
                filepos(0) = hi_score : hi_score = hi_score + 1
                filepos(1) = hi_score : hi_score = hi_score + 1
                filepos(2) = hi_score : hi_score = hi_score + 1
                filepos(3) = hi_score : hi_score = hi_score + 1
                filepos(4) = hi_score : hi_score = hi_score + 1
                filepos(5) = hi_score : hi_score = hi_score + 1
                filepos(6) = hi_score : hi_score = hi_score + 1
                filepos(7) = hi_score : hi_score = hi_score + 1
                filepos(8) = hi_score : hi_score = hi_score + 1
                filepos(9) = hi_score : fpos(0) = &H2FB9
            End If
            ' Byte-by-byte reads as in mtl_180h. File 1 must already be open.
            FileGet(1, initials(0), filepos(0))
            FileGet(1, initials(1), filepos(1))
            FileGet(1, initials(2), filepos(2))
            FileGet(1, initials(3), filepos(3))
            FileGet(1, initials(4), filepos(4))
            FileGet(1, initials(5), filepos(5))
            FileGet(1, initials(6), filepos(6))
            FileGet(1, initials(7), filepos(7))
            FileGet(1, initials(8), filepos(8))
            FileGet(1, initials(9), filepos(9))
            FileGet(1, score(0), fpos(0))
            FileGet(1, score(1), fpos(1))
            FileGet(1, score(2), fpos(2))
            FileGet(1, score(3), fpos(3))
            Dim blank As Integer
            Dim z As Integer
            blank = 0
            ' Clears everything from the first zero byte onward, so the name ends there.
            For z = 0 To 9
                If initials(z) = 0 Then blank = 1
                If blank = 1 Then
                    initials(z) = 0
                End If
            Next
            player = Chr(initials(0)) + Chr(initials(1)) + Chr(initials(2)) + Chr(initials(3)) + Chr(initials(4)) + Chr(initials(5)) + Chr(initials(6)) + Chr(initials(7)) + Chr(initials(8)) + Chr(initials(9))
            player = Replace(player, Chr(0), "")
            ' Entries 5 to 7 print only score(0), a single Byte, so each count shown is between 0
            ' and 255.
            If I = 5 Then Console.WriteLine(player + "   " + CStr(score(0)) + " COMBOS")
            If I = 6 Then Console.WriteLine(player + "   " + CStr(score(0)) + " WARPS")
            If I = 7 Then Console.WriteLine(player + "   " + CStr(score(0)) + " MEDALS")
            ' Four-byte scores are printed only for the grand champion and the four ranked
            ' entries.
            If I = 0 Or I = 1 Or I = 2 Or I = 3 Or I = 4 Then
                ' Same little-endian combination and Long-then-Double arithmetic as in mtl_180h.
                sscore = FormatNumber(score(0) * 16777216000 / 1000 + score(1) * 65536 + score(2) * 256 + score(3), 0, , , )
                ' Pads to at least 15 characters so the scores line up in a column.
                Do Until Len(sscore) > 14
                    sscore = " " + sscore
                Loop
                Console.WriteLine(name + player + "   " + sscore)
            End If
        Next I
    End Sub
End Module
