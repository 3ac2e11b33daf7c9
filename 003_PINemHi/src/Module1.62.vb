' Prints a table of 20 named entries read byte by byte from fixed positions in file number 1,
' which the caller must already have opened. Each pass of the loop first fills the ten name
' positions in I0 and the four value positions in I1 by stepping the running position I2. Every
' block therefore starts from where the previous block left I2, so the blocks must run in order
' from 0 to 19. The shared code after the blocks fetches the bytes with FileGet, cuts the name at
' its first zero byte and combines the four value bytes with the most significant first. Entry 5
' prints one byte followed by COMBOS, and every other entry prints a right-aligned number, with a
' rank prefix only for entries 1 to 4.
Partial Module Module1

    Public Sub acd_168h()
        ' Entry index from 0 to 19; it selects which position block runs and which way the line is
        ' printed.
        Dim NDHI As Integer
        Dim I2 As Integer
        ' Rank prefix printed before the name: "#1 " to "#4 " for entries 1 to 4, empty for all
        ' the others.
        Dim T3 As String
        ' Raw name bytes, one for each position in I0; a zero byte marks the end of the name.
        Dim N1(9) As Byte
        Dim T0 As String
        ' Value bytes. N4(0) comes from the highest position and is used as the most significant
        ' byte, so the file holds the value with its lowest byte first.
        Dim N4(3) As Byte
        ' Ten consecutive file positions for the name bytes of the current entry.
        Dim I0(9) As Integer
        ' Four file positions for the value bytes, filled in descending order so that I1(3) is the
        ' lowest address.
        Dim I1(3) As Integer
        T3 = ""
        ' Running file position. Each block advances it from where the previous block stopped, so
        ' reordering or skipping a block would shift every later entry.
        I2 = 14045
        Dim nm As String
        ' Exactly one of the If blocks below matches each index, and then the shared
        ' read-and-print code runs for that entry.
        For NDHI = 0 To 19
            If NDHI = 0 Then 'GRAND CHAMPION
                ' Section headers are printed only for entries 0, 1 and 5 to 19; entries 2 to 4
                ' carry on under the HIGH SCORES header.
                Console.WriteLine("GRAND CHAMPION")
                T3 = ""
                ' Entry 0 name bytes are at 14045 to 14054.
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                ' Jumps 18 past the last name byte to the top value byte. For entry 0 this is
                ' 14054 + 18 = 14072, so the values are read from 14072 down to 14069 and I2 is
                ' left at 14069.
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 1 Then 'HIGH SCORES
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                T3 = "#1 "
                ' Adding 12 to the lowest value byte gives the next name start, a stride of 36
                ' bytes per entry. Entry 1 starts at 14069 + 12 = 14081 and its values sit at
                ' 14105 to 14108. The 14 bytes between name and value and the 8 bytes after the
                ' value are never read.
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            ' Entries 2 to 4 use the same stride, so their names start at 14117, 14153 and 14189.
            If NDHI = 2 Then
                T3 = "#2 "
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 3 Then
                T3 = "#3 "
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 4 Then
                T3 = "#4 "
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 5 Then 'COMBO CHAMPION
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                T3 = ""
                ' Entry 5 name runs from 14213 + 12 = 14225 to 14234, and I2 is left at 14234
                ' because no stepped value block follows.
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                ' Only the first value position is set, to &H37A9 (14249). I1(1) to I1(3) keep
                ' entry 4's positions, and only N4(0) is printed for this entry.
                I1(0) = &H37A9
            End If
            If NDHI = 6 Then 'BACK IN BLACK CHAMPION
                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")
                T3 = ""
                ' Adding 27 from the last name byte makes up for the +18 and -3 that entry 5
                ' skipped, keeping the 36-byte stride: 14234 + 27 = 14261 = 14225 + 36.
                I2 = I2 + 27
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 7 Then 'FOR THOSE ABOUT TO ROCK
                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK")
                T3 = ""
                ' From here on each entry repeats the standard step, so entry 7's name starts at
                ' 14285 + 12 = 14297.
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 8 Then 'HELL AINT A BAD PLACE TO BE CHAMPION
                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
                T3 = ""
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 9 Then 'HELLS BELLS CHAMPION
                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")
                T3 = ""
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 10 Then 'HIGHWAY TO HELL CHAMPION
                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")
                T3 = ""
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 11 Then 'LET THERE BE ROCK CHAMPION
                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")
                T3 = ""
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 12 Then 'ROCK N ROLL TRAIN CHAMPION
                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
                T3 = ""
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 13 Then 'THUNDERSTRUCK CHAMPION
                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")
                T3 = ""
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 14 Then 'T.N.T. CHAMPION
                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")
                T3 = ""
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 15 Then 'WAR MACHINE CHAMPION
                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")
                T3 = ""
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 16 Then 'WHOLE LOTTA ROSIE CHAMPION
                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
                T3 = ""
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 17 Then 'YOU SHOOK ME ALL NIGHT LONG CHAMPION
                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
                T3 = ""
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 18 Then 'SONG JACKPOT CHAMPION
                Console.WriteLine()
                Console.WriteLine("SONG JACKPOT CHAMPION")
                T3 = ""
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            If NDHI = 19 Then 'ENCORE CHAMPION
                Console.WriteLine()
                Console.WriteLine("ENCORE CHAMPION")
                T3 = ""
                ' Final entry: name at 14729 to 14738, value bytes at 14753 to 14756.
                I2 = I2 + 12
                I0(0) = I2
                I2 = I2 + 1
                I0(1) = I2
                I2 = I2 + 1
                I0(2) = I2
                I2 = I2 + 1
                I0(3) = I2
                I2 = I2 + 1
                I0(4) = I2
                I2 = I2 + 1
                I0(5) = I2
                I2 = I2 + 1
                I0(6) = I2
                I2 = I2 + 1
                I0(7) = I2
                I2 = I2 + 1
                I0(8) = I2
                I2 = I2 + 1
                I0(9) = I2
                I2 = I2 + 18
                I1(0) = I2
                I2 = I2 - 1
                I1(1) = I2
                I2 = I2 - 1
                I1(2) = I2
                I2 = I2 - 1
                I1(3) = I2
            End If
            ' Each call reads one byte at the given absolute position into the matching N1
            ' element.
            FileGet(1, N1(0), I0(0))
            FileGet(1, N1(1), I0(1))
            FileGet(1, N1(2), I0(2))
            FileGet(1, N1(3), I0(3))
            FileGet(1, N1(4), I0(4))
            FileGet(1, N1(5), I0(5))
            FileGet(1, N1(6), I0(6))
            FileGet(1, N1(7), I0(7))
            FileGet(1, N1(8), I0(8))
            FileGet(1, N1(9), I0(9))
            ' N4(0) is read from I1(0), the highest of the four addresses, which matches its use
            ' as the top byte below.
            FileGet(1, N4(0), I1(0))
            FileGet(1, N4(1), I1(1))
            FileGet(1, N4(2), I1(2))
            FileGet(1, N4(3), I1(3))
            ' Scan index over the ten name bytes, reset to 0 just below for every entry.
            Dim NQX As Integer
            ' Latch that is set once a zero byte is seen. The initializer resets it to 0 on each
            ' pass, so a terminator found in one entry does not carry into the next.
            Dim NQY As Integer = 0
            NQX = 0
PINBALL_R167:
            ' After the first zero, every later byte is forced to zero, so anything stored past
            ' the terminator is dropped: the bytes 65, 66, 0, 67 become 65, 66, 0, 0.
            If N1(NQX) = 0 Then NQY = 1
            If NQY = 1 Then N1(NQX) = 0
            NQX = NQX + 1
            ' Loops for NQX from 0 to 9, covering all ten name bytes.
            If NQX <= 9 Then GoTo PINBALL_R167
            ' Each byte becomes one character through Chr, so a name with no zero byte keeps all
            ' ten characters.
            T0 = Chr(N1(0)) & Chr(N1(1)) & Chr(N1(2)) & Chr(N1(3)) & Chr(N1(4)) & Chr(N1(5)) & _
            Chr(N1(6)) & Chr(N1(7)) & Chr(N1(8)) & Chr(N1(9))
            ' Removing Chr(0) strips the zeroed tail, so a zero at the fourth byte leaves a
            ' three-character name and an all-zero name becomes an empty string.
            T0 = Replace(T0, Chr(0), "")
            ' For entry 5 only the single byte N4(0) is shown, as a plain count, so this value can
            ' only range from 0 to 255.
            If NDHI = 5 Then Console.WriteLine(T0 & "   " & N4(0) & " COMBOS")
            ' The condition lists every index except 5, so each pass prints exactly one line,
            ' either the COMBOS line above or this one.
            If NDHI = 0 Or NDHI = 1 Or NDHI = 2 Or NDHI = 3 Or _
            NDHI = 4 Or NDHI = 6 Or NDHI = 7 Or NDHI = 8 Or _
            NDHI = 9 Or NDHI = 10 Or NDHI = 11 Or NDHI = 12 Or _
            NDHI = 13 Or NDHI = 14 Or NDHI = 15 Or NDHI = 16 Or _
            NDHI = 17 Or NDHI = 18 Or NDHI = 19 Then
                ' Combines the bytes as an unsigned 32-bit value. The first term equals N4(0) *
                ' 16777216 and is computed as a Double after the division. For example, bytes 0,
                ' 1, 2, 3 give 65536 + 512 + 3 = 66051, which FormatNumber with zero decimals
                ' shows with the culture's grouping separators, such as 66,051.
                nm = FormatNumber((N4(0) * 16777216000 / 1000) + (N4(1) * 65536) + (N4(2) * 256) + N4(3), 0)
                ' Pads on the left until the text is at least 15 characters long, right-aligning
                ' the numbers; 66,051 has six characters and gets nine spaces.
                Do Until Len(nm) > 14
                    nm = " " & nm
                Loop
                ' Prints the rank prefix, the name, three spaces and then the padded value.
                Console.WriteLine(T3 & T0 + "   " + nm)
            End If
        Next NDHI
    End Sub

End Module
