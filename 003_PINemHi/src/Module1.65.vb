' Reads twenty high-score entries from file number 1, which must already be open, and prints them
' to the console under headings. On each pass of the loop, the Pos cursor is moved to one entry.
' That fills Adr with the ten byte positions of a name and LevAdr with the four byte positions of
' a score; FileGet then reads those bytes and the shared code formats them. Entries start 36 bytes
' apart from position 13781, and each pass starts from the Pos left by the pass before, so the
' passes must run in order. Entry 5 differs from the rest: it is printed as a one-byte combo count
' rather than a four-byte score.
Partial Module Module1
    ''' <summary>
    ''' Takes no arguments and returns nothing; the caller must have opened file number 1 before
    ''' calling, since every read goes through that number.
    ''' </summary>
    Public Sub acd_163()
        'LOAD HI SCORE -- GRAND CHAMPION
        Dim LevName(0 To 9) As Byte, i As Integer, tmp As String = "", Pos As Integer = 13781, LevName1 As String
        ' Adr receives ten consecutive name positions per entry; LevAdr receives four score
        ' positions in descending order, so that LevScor(0) ends up holding the most significant
        ' byte.
        Dim Adr(0 To 9) As Integer, LevAdr(0 To 3) As Integer, LevScor(0 To 3) As Byte

        ' fs selects the entry; exactly one If block below matches each value from 0 to 19 and
        ' sets tmp, the heading and the addresses before the shared read-and-print code.
        For fs = 0 To 19
            If fs = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                tmp = ""
                ' For entry 0 the name spans positions 13781 to 13790, with Pos advancing by one
                ' per byte.
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                ' Adding 18 to the last name position gives 13808, the top score byte; the score
                ' occupies 13805 to 13808, and positions 13791 to 13804 are never read.
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            ' The HIGH SCORES heading is printed once, before rank 1; the blocks for ranks 2 to 4
            ' print no heading, so their lines follow directly.
            If fs = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                ' tmp is the rank prefix printed before the name; only entries 1 to 4 set one, and
                ' every other block resets it to empty so an earlier prefix does not carry into
                ' later lines.
                tmp = "#1 "
                ' 13805 + 12 gives 13817, exactly 36 bytes after entry 0's name start; each block
                ' ends with Pos on its lowest score byte, so the same +12 keeps the 36-byte
                ' stride.
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 2 Then
                tmp = "#2 "
                ' Entry 2's name starts at 13841 + 12 = 13853, again 36 past entry 1.
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 3 Then
                tmp = "#3 "
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 4 Then
                tmp = "#4 "
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            ' Entry 5's name starts at 13949 + 12 = 13961 as usual, but its value is read from a
            ' separate fixed byte, not from a four-byte score after the name.
            If fs = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                tmp = ""
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                ' Unlike the other blocks, Pos is not advanced past the name here and stays at
                ' 13970, the last name byte; the +27 in the next block depends on this.
                Adr(9) = Pos
                LevAdr(0) = 13985
            End If
            If fs = 6 Then
                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")
                tmp = ""
                Pos = Pos + 27
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 7 Then
                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")
                tmp = ""
                ' From here each block repeats the standard layout: for a name starting at S, the
                ' name spans S to S+9 and the score spans S+24 to S+27, with S+27 as LevAdr(0).
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 8 Then
                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
                tmp = ""
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 9 Then
                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")
                tmp = ""
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 10 Then
                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")
                tmp = ""
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 11 Then
                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")
                tmp = ""
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 12 Then
                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
                tmp = ""
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 13 Then
                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")
                tmp = ""
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 14 Then
                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")
                tmp = ""
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 15 Then
                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")
                tmp = ""
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 16 Then
                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
                tmp = ""
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 17 Then
                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
                tmp = ""
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 18 Then
                Console.WriteLine()
                Console.WriteLine("SONG JACKPOT CHAMPION")
                tmp = ""
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If
            If fs = 19 Then
                Console.WriteLine()
                Console.WriteLine("ENCORE CHAMPION")
                tmp = ""
                ' The last entry's name starts at 13781 + 19 * 36 = 14465 and its score ends at
                ' 14492, the highest position this method reads.
                Pos = Pos + 12
                Adr(0) = Pos : Pos = Pos + 1
                Adr(1) = Pos : Pos = Pos + 1
                Adr(2) = Pos : Pos = Pos + 1
                Adr(3) = Pos : Pos = Pos + 1
                Adr(4) = Pos : Pos = Pos + 1
                Adr(5) = Pos : Pos = Pos + 1
                Adr(6) = Pos : Pos = Pos + 1
                Adr(7) = Pos : Pos = Pos + 1
                Adr(8) = Pos : Pos = Pos + 1
                Adr(9) = Pos : Pos = Pos + 18
                LevAdr(0) = Pos : Pos = Pos - 1
                LevAdr(1) = Pos : Pos = Pos - 1
                LevAdr(2) = Pos : Pos = Pos - 1
                LevAdr(3) = Pos
            End If

            ' Each FileGet reads one byte into a Byte element from the given position of file 1;
            ' these ten reads fetch the name bytes in order.
            FileGet(1, LevName(0), Adr(0))
            FileGet(1, LevName(1), Adr(1))
            FileGet(1, LevName(2), Adr(2))
            FileGet(1, LevName(3), Adr(3))
            FileGet(1, LevName(4), Adr(4))
            FileGet(1, LevName(5), Adr(5))
            FileGet(1, LevName(6), Adr(6))
            FileGet(1, LevName(7), Adr(7))
            FileGet(1, LevName(8), Adr(8))
            FileGet(1, LevName(9), Adr(9))
            ' The score bytes are read highest address first, following the order set in LevAdr;
            ' for entry 5 only the first of these is used.
            FileGet(1, LevScor(0), LevAdr(0))
            FileGet(1, LevScor(1), LevAdr(1))
            FileGet(1, LevScor(2), LevAdr(2))
            FileGet(1, LevScor(3), LevAdr(3))
            ' Because it is declared with an initializer inside the loop, ABC is reset to 0 on
            ' every pass, so a terminator found in one entry does not blank the next entry's name.
            Dim ABC As Integer = 0

            ' Once a zero byte is seen, it and every byte after it are forced to zero, so anything
            ' stored past the terminator is dropped: bytes 65, 66, 0, 67 become 65, 66, 0, 0.
            For i = 0 To 9
                If LevName(i) = 0 Then ABC = 1
                If ABC = 1 Then LevName(i) = 0
            Next
            ' Each of the ten bytes is turned into a character with Chr and concatenated, zeros
            ' included, so the string is always ten characters before the next step.
            LevName1 = CStr(Chr(LevName(0))) & CStr(Chr(LevName(1))) & CStr(Chr(LevName(2))) & CStr(Chr(LevName(3))) & CStr(Chr(LevName(4))) & CStr(Chr(LevName(5))) & CStr(Chr(LevName(6))) & CStr(Chr(LevName(7))) & CStr(Chr(LevName(8))) & CStr(Chr(LevName(9)))
            ' Removing Chr(0) leaves only the characters before the first zero, so the example
            ' above prints "AB"; an entry whose first byte is zero prints an empty name.
            LevName1 = Replace(LevName1, Chr(0), "")
            ' Entry 5 prints its single byte as a plain count from 0 to 255, with no padding.
            If fs = 5 Then Console.WriteLine(LevName1 & "   " & CStr(LevScor(0)) & " COMBOS")
            ' This condition covers every fs value except 5, so each entry prints exactly one line
            ' through one of the two branches.
            If fs = 0 Or fs = 1 Or fs = 2 Or fs = 3 Or fs = 4 Or fs = 6 Or fs = 7 Or fs = 8 _
            Or fs = 9 Or fs = 10 Or fs = 11 Or fs = 12 Or fs = 13 Or fs = 14 _
            Or fs = 15 Or fs = 16 Or fs = 17 Or fs = 18 Or fs = 19 Then
                ' Multiplying by 16777216000 and dividing by 1000 gives the weight 16777216
                ' (2^24), so the four bytes form an unsigned 32-bit value, computed as a Double.
                ' Bytes 0, 1, 2, 3 give 65536 + 512 + 3 = 66051, which FormatNumber with zero
                ' decimals and the current culture's separator turns into "66,051".
                Dim SScr As String = FormatNumber(LevScor(0) * 16777216000 / 1000 + LevScor(1) * 65536 + LevScor(2) * 256 + LevScor(3), 0)
                ' Spaces are added on the left until the text is at least 15 characters long, so
                ' "66,051" gains nine spaces and scores line up right-aligned; even the largest
                ' value, "4,294,967,295", is only 13 characters and gets padded.
                Do Until Len(SScr) > 14
                    SScr = " " & SScr
                Loop
                ' Each line is the rank prefix (empty outside ranks 1 to 4), the name, three
                ' spaces and the padded score.
                Console.WriteLine(CStr(tmp & LevName1 & "   " & SScr))
            End If
        Next
    End Sub

End Module
