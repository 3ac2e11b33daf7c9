' Prints a table of twenty scores to the console, read byte by byte from file number 1, which must
' already be open before acd_161 is called. The data is treated as twenty contiguous 32-byte
' records starting at position 13745. In each record, bytes at offsets 0 to 9 hold a name that
' ends at the first zero byte, and bytes at offsets 24 to 27 hold a four-byte score whose most
' significant byte is at offset 27. One running position moves from record to record, so each
' row's branch depends on where the previous branch left it. Row 5 differs: it reads one byte at
' offset 24 and prints it as a combo count instead of a score.
Partial Module Module1
    ''' <summary>
    ''' Works in three stages per row. A branch selected by the row number fills the position tables
    ''' and the label prefix, fourteen single-byte reads fetch the data, and the name is then
    ''' trimmed and the score formatted before one line is written. Rows 0, 1 and 5 to 19 first
    ''' write a blank line and a heading, so rows 2 to 4 appear under the HIGH SCORES heading
    ''' written for row 1.
    ''' </summary>
    Sub acd_161()

        ' Holds the ten name bytes of the current record. After the zero-flag pass, every byte
        ' from the first zero onward is also zero.
        Dim scoredisplay(9) As Byte
        ' Prefix written before the name: "#1 " to "#4 " for rows 1 to 4, and empty for every
        ' other row.
        Dim scoredisplaystring As String

        ' addscore holds the file positions of the ten name bytes. addscore_16 holds the four
        ' score-byte positions, highest byte first, and add_16 receives the bytes read from them
        ' in that same order.
        Dim addscore(9) As Integer
        Dim addscore_16(3) As Integer
        Dim add_16(3) As Byte

        ' Row selects one of the twenty records. Address is a cursor that is never reset inside
        ' the loop, so each branch adds an offset to the position where the branch before it
        ' stopped.
        Dim row, address As Integer

        scoredisplaystring = ""
        ' Position of the first name byte of the first record. Every later position is derived
        ' from it by fixed steps, so changing it moves the whole table.
        address = 13745

        ' For any value of row, exactly one of the twenty If blocks below matches. Their order
        ' therefore sets the order in which the cursor advances.
        For row = 0 To 19

            If row = 0 Then 'GRAND CHAMPION
                Console.WriteLine("GRAND CHAMPION")
                scoredisplaystring = ""
                ' Name bytes sit at consecutive positions, here 13745 to 13754.
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                ' The step of 18 jumps from offset 9 to offset 27 (13754 + 18 = 13772). The three
                ' decrements then fill offsets 27, 26, 25 and 24, so add_16(0) will be the most
                ' significant byte. The cursor ends at offset 24, position 13769.
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 1 Then ' HIGH SCORES
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                scoredisplaystring = "#1 "
                ' Adding 8 moves the cursor from offset 24 of the previous record to offset 0 of
                ' the next one. For example, 13769 + 8 = 13777 = 13745 + 32, which gives each
                ' record a stride of 32 bytes.
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            ' Rows 2 to 4 repeat the row 1 layout with no heading. Their records start at 13809,
            ' 13841 and 13873, and row 4 leaves the cursor at 13897.
            If row = 2 Then
                scoredisplaystring = "#2 "
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 3 Then
                scoredisplaystring = "#3 "
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 4 Then
                scoredisplaystring = "#4 "
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            ' From 13897, adding 8 puts this record's name at 13905 to 13914, the sixth 32-byte
            ' slot.
            If row = 5 Then 'COMBO CHAMPION
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                scoredisplaystring = ""
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                ' Position 13929 is 13905 + 24, offset 24 of this record, set directly rather than
                ' by stepping. The cursor therefore stays at offset 9 (13914), and addscore_16(1)
                ' to (3) keep the positions set by row 4.
                addscore_16(0) = 13929
            End If

            If row = 6 Then ' BACK IN BLACK
                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")
                scoredisplaystring = ""
                ' Adding 23 instead of 8 makes up for the cursor being left at offset 9 by row 5.
                ' 13914 + 23 = 13937 = 13905 + 32, so the 32-byte stride resumes from here.
                address = address + 23
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 7 Then ' FOR THOSE ABOUT TO ROCK
                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")
                scoredisplaystring = ""
                ' Rows 7 to 19 use the same +8 step as rows 1 to 4. The last record, row 19,
                ' starts at 13745 + 19 × 32 = 14353, and its score bytes are at 14377 to 14380.
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 8 Then ' HELL AINT A BAD PLACE TO BE CHAMPION
                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
                scoredisplaystring = ""
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 9 Then
                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")
                scoredisplaystring = ""
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 10 Then
                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")
                scoredisplaystring = ""
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 11 Then
                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")
                scoredisplaystring = ""
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 12 Then
                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
                scoredisplaystring = ""
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 13 Then
                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")
                scoredisplaystring = ""
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 14 Then
                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")
                scoredisplaystring = ""
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 15 Then
                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")
                scoredisplaystring = ""
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 16 Then
                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
                scoredisplaystring = ""
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 17 Then
                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
                scoredisplaystring = ""
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 18 Then
                Console.WriteLine()
                Console.WriteLine("SONG JACKPOT CHAMPION")
                scoredisplaystring = ""
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If

            If row = 19 Then
                Console.WriteLine()
                Console.WriteLine("ENCORE CHAMPION")
                scoredisplaystring = ""
                address = address + 8
                addscore(0) = address
                address = address + 1
                addscore(1) = address
                address = address + 1
                addscore(2) = address
                address = address + 1
                addscore(3) = address
                address = address + 1
                addscore(4) = address
                address = address + 1
                addscore(5) = address
                address = address + 1
                addscore(6) = address
                address = address + 1
                addscore(7) = address
                address = address + 1
                addscore(8) = address
                address = address + 1
                addscore(9) = address
                address = address + 18
                addscore_16(0) = address
                address = address - 1
                addscore_16(1) = address
                address = address - 1
                addscore_16(2) = address
                address = address - 1
                addscore_16(3) = address
            End If


            ' Each call reads one Byte, since the target variable is a Byte, from file number 1 at
            ' the position given as the third argument. All fourteen reads run for every row,
            ' including row 5.
            FileGet(1, scoredisplay(0), addscore(0))
            FileGet(1, scoredisplay(1), addscore(1))
            FileGet(1, scoredisplay(2), addscore(2))
            FileGet(1, scoredisplay(3), addscore(3))
            FileGet(1, scoredisplay(4), addscore(4))
            FileGet(1, scoredisplay(5), addscore(5))
            FileGet(1, scoredisplay(6), addscore(6))
            FileGet(1, scoredisplay(7), addscore(7))
            FileGet(1, scoredisplay(8), addscore(8))
            FileGet(1, scoredisplay(9), addscore(9))
            ' Fills the score bytes highest first, because addscore_16 was filled from offset 27
            ' downward.
            FileGet(1, add_16(0), addscore_16(0))
            FileGet(1, add_16(1), addscore_16(1))
            FileGet(1, add_16(2), addscore_16(2))
            FileGet(1, add_16(3), addscore_16(3))

            ' Because this Dim has an initializer, zero_flag is set back to 0 on every pass of the
            ' row loop. A zero byte in one record's name therefore does not blank the next
            ' record's name.
            Dim zero_flag As Integer = 0
            Dim zero As Integer

            ' Once a zero byte is seen, it and every later name byte are forced to zero. For
            ' example, bytes 65, 66, 0, 67 become 65, 66, 0, 0, so any leftover bytes after the
            ' terminator cannot appear in the output.
            For zero = 0 To 9

                If scoredisplay(zero) = 0 Then
                    zero_flag = 1
                End If

                If zero_flag = 1 Then
                    scoredisplay(zero) = 0
                End If

            Next zero

            Dim addscorestring As String


            ' Turns each byte into a character with Chr, so the result is always ten characters
            ' long, including any trailing Chr(0).
            addscorestring = Chr(scoredisplay(0)) & Chr(scoredisplay(1)) & Chr(scoredisplay(2)) & Chr(scoredisplay(3)) & Chr(scoredisplay(4)) & Chr(scoredisplay(5)) & Chr(scoredisplay(6)) & Chr(scoredisplay(7)) & Chr(scoredisplay(8)) & Chr(scoredisplay(9))
            ' Removing every Chr(0) leaves only the bytes before the first zero. In the example
            ' above, that gives "AB"; an all-zero name becomes an empty string.
            addscorestring = Replace(addscorestring, Chr(0), "")

            ' The combo record prints its one byte from offset 24 as a plain count, with no
            ' padding and no prefix.
            If row = 5 Then
                Console.WriteLine(addscorestring & "   " & add_16(0) & " COMBOS")
            End If

            ' Receives the formatted score for every row other than 5. It is assigned before each
            ' use, so no value carries over from one row to the next.
            Dim tad_16 As String

            ' This condition lists every row from 0 to 19 except 5. As a result, the combo record
            ' never prints a four-byte score line, and every other row prints exactly one.
            If row = 0 Or row = 1 Or row = 2 Or row = 3 Or row = 4 Or row = 6 Or row = 7 Or row = 8 Or row = 9 Or row = 10 Or row = 11 Or row = 12 Or row = 13 Or row = 14 Or row = 15 Or row = 16 Or row = 17 Or row = 18 Or row = 19 Then
                ' Multiplying by 16777216000 and dividing by 1000 scales the top byte by 2^24
                ' (16777216). The Long conversion keeps that product out of Integer range, and the
                ' division turns the sum into a Double. The lower bytes stay inside Integer: at
                ' most 255 × 65536 = 16711680. For bytes 0, 18, 52, 86 the value is 1179648 +
                ' 13312 + 86 = 1193046, which FormatNumber shows with no decimals and with the
                ' culture's digit grouping, for example 1,193,046.
                tad_16 = FormatNumber(CType(add_16(0), Long) * 16777216000 / 1000 + add_16(1) * 65536 + add_16(2) * 256 + add_16(3), 0)
                ' Left-pads with spaces until the text is 15 characters, so scores line up at the
                ' right. The largest possible value, 4294967295, formats as 13 characters with
                ' commas, so at least two spaces are added in that case.
                Do Until Len(tad_16) > 14
                    tad_16 = " " & tad_16
                Loop
                ' Writes the prefix, the trimmed name, three spaces and the right-aligned score on
                ' one line. A short name shifts the score column left, because the name itself is
                ' not padded.
                Console.WriteLine(scoredisplaystring & addscorestring & "   " & tad_16)
            End If
        Next
    End Sub
End Module
