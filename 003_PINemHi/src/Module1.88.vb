' Reads twenty name-and-score entries from the already-open file number 1 and prints them to the
' console under fixed section headings. One running position, `line`, starts at &H37FD and is
' moved forward block by block, so each entry's ten name positions and four score positions depend
' on where the previous block left it. For each entry, the name bytes are cut at the first zero
' byte and joined into text. The four score bytes are combined into one grouped, right-aligned
' number. Entry 5 is the exception: it reads a single count byte from a fixed position and prints
' it with the word COMBOS instead of a score.
Partial Module Module1

    ''' <summary>
    ''' Takes no arguments and returns nothing; its only output is console text. File number 1 must
    ''' already be open before this is called, because every read goes through FileGet(1, ...). The
    ''' third FileGet argument is the position to read from; if the file is opened in Binary mode,
    ''' that is a 1-based byte offset.
    ''' </summary>
    Public Sub acd_170h()
        Dim score, col, line As Integer
        Dim LongStr As String

        ' LongByte receives the ten name bytes of the current entry, and LineNum holds the ten
        ' positions they are read from, one byte per position.
        Dim LongByte(9) As Byte
        Dim LongBCD As String
        Dim LineNum() As Integer

        ' ByteByte receives the four score bytes and ByteNum holds their positions. The positions
        ' are filled in descending order, so ByteByte(0) is read from the highest position and
        ' ByteByte(3) from the lowest.
        Dim ByteByte(3) As Byte
        Dim ByteNum() As Integer

        ReDim LineNum(9)
        ReDim ByteNum(3)
        ' LongStr is the prefix printed before the name; only entries 1 to 4 set it to a rank such
        ' as "#1 ", and every other entry clears it.
        LongStr = ""

        ' &H37FD is 14333, the first name position of entry 0. No later block resets `line`; each
        ' adds to whatever the previous block left. The blocks must therefore run in the order 0
        ' to 19, and changing one step shifts every entry after it.
        line = &H37FD
        Dim ScoreStr As String
        ' Each pass handles one entry: exactly one of the If blocks below sets that entry's
        ' positions (and heading, if any), then the shared reading and printing code runs.
        For i = 0 To 19

            ' Entry 0 uses the starting position as is, so its name occupies positions 14333
            ' through 14342.
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                LongStr = ""
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                ' Adding 18 to the tenth name position lands 27 past the first: 14342 + 18 =
                ' 14360. Walking down from there gives score positions 14360, 14359, 14358 and
                ' 14357, so the lowest score byte sits 24 past the name start. The block ends with
                ' `line` at that lowest position.
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            ' The "HIGH SCORES" heading is printed only once, here, so entries 2 to 4 appear
            ' beneath it without a heading of their own.
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                LongStr = "#1 "
                ' Adding 12 to where entry 0 left `line` (14357) gives 14369, exactly 36 past
                ' entry 0's name start of 14333. Because each block ends 24 past its name start
                ' and then adds 12, the same +12 keeps a 36-position stride between consecutive
                ' entries.
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            ' Entries 2, 3 and 4 repeat entry 1's steps, so their names start at 14405, 14441 and
            ' 14477, each 36 past the previous one.
            If i = 2 Then
                LongStr = "#2 "
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 3 Then
                LongStr = "#3 "
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 4 Then
                LongStr = "#4 "
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            ' Entry 4 left `line` at 14477 + 24 = 14501, so this entry's name starts at 14513 and
            ' runs through 14522.
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                LongStr = ""
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                ' &H38C9 is 14537, which is 24 past this entry's name start of 14513; that is the
                ' same offset the other entries use for their lowest score byte. Only ByteNum(0)
                ' changes here. ByteNum(1) to ByteNum(3) keep entry 4's positions (14503, 14502,
                ' 14501), and the bytes read from them are not printed for this entry. This block
                ' also skips the +18 and the downward walk, so `line` stays at 14522.
                ByteNum(0) = &H38C9
            End If

            If i = 6 Then
                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")
                LongStr = ""
                ' The step is 27 rather than 12 because entry 5 left `line` at its tenth name
                ' position instead of 24 past its name start. 14522 + 27 = 14549, which is 36 past
                ' entry 5's name start of 14513, so the regular stride resumes.
                line = line + 27
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            ' Entries 7 to 18 each add 12, just as entries 1 to 4 do, so their names start at
            ' 14585, 14621 and so on, up to 14549 + 12 × 36 = 14981 for entry 18.
            If i = 7 Then
                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK")
                LongStr = ""
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 8 Then
                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
                LongStr = ""
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 9 Then
                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")
                LongStr = ""
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 10 Then
                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")
                LongStr = ""
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 11 Then
                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")
                LongStr = ""
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 12 Then
                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
                LongStr = ""
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 13 Then
                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")
                LongStr = ""
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 14 Then
                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")
                LongStr = ""
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 15 Then
                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")
                LongStr = ""
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 16 Then
                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
                LongStr = ""
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 17 Then
                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
                LongStr = ""
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 18 Then
                Console.WriteLine()
                Console.WriteLine("SONG JACKPOT CHAMPION")
                LongStr = ""
                line = line + 12
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            If i = 19 Then
                Console.WriteLine()
                Console.WriteLine("ENCORE CHAMPION")
                LongStr = ""
                ' Entry 18 left `line` at 14981 + 24 = 15005, and adding 48 gives 15053. That is
                ' 72 past entry 18's name start, so this entry sits one full 36-position stride
                ' further along than the usual spacing would place it.
                line = line + 48
                LineNum(0) = line
                line = line + 1
                LineNum(1) = line
                line = line + 1
                LineNum(2) = line
                line = line + 1
                LineNum(3) = line
                line = line + 1
                LineNum(4) = line
                line = line + 1
                LineNum(5) = line
                line = line + 1
                LineNum(6) = line
                line = line + 1
                LineNum(7) = line
                line = line + 1
                LineNum(8) = line
                line = line + 1
                LineNum(9) = line
                line = line + 18
                ByteNum(0) = line
                line = line - 1
                ByteNum(1) = line
                line = line - 1
                ByteNum(2) = line
                line = line - 1
                ByteNum(3) = line
            End If

            ' Each FileGet into a Byte element reads one byte at the given position. All ten name
            ' bytes are read even when the name is shorter; the loop below discards whatever
            ' follows a terminator.
            FileGet(1, LongByte(0), LineNum(0))
            FileGet(1, LongByte(1), LineNum(1))
            FileGet(1, LongByte(2), LineNum(2))
            FileGet(1, LongByte(3), LineNum(3))
            FileGet(1, LongByte(4), LineNum(4))
            FileGet(1, LongByte(5), LineNum(5))
            FileGet(1, LongByte(6), LineNum(6))
            FileGet(1, LongByte(7), LineNum(7))
            FileGet(1, LongByte(8), LineNum(8))
            FileGet(1, LongByte(9), LineNum(9))

            ' The four score bytes are read in the same way. For entry 5, only ByteByte(0) is used
            ' afterwards.
            FileGet(1, ByteByte(0), ByteNum(0))
            FileGet(1, ByteByte(1), ByteNum(1))
            FileGet(1, ByteByte(2), ByteNum(2))
            FileGet(1, ByteByte(3), ByteNum(3))

            Dim ClrFlg As Integer
            ' A local declared with Dim inside a loop body and without an initializer keeps its
            ' value from the previous iteration. This explicit reset is what stops a zero byte in
            ' one entry's name from blanking every later entry's name.
            ClrFlg = 0

            ' After the first zero byte, every later byte is forced to zero. For example, name
            ' bytes 65, 66, 0, 67 become 65, 66, 0, 0, so anything after the terminator cannot
            ' reach the printed text.
            For g = 0 To 9
                If LongByte(g) = 0 Then
                    ClrFlg = 1
                End If
                If ClrFlg = 1 Then
                    LongByte(g) = 0
                End If
            Next

            ' Chr turns each byte into one character using the current ANSI code page, giving a
            ' ten-character string that may contain trailing null characters.
            LongBCD = Chr(LongByte(0)) & Chr(LongByte(1)) & Chr(LongByte(2)) & Chr(LongByte(3)) & _
                Chr(LongByte(4)) & Chr(LongByte(5)) & Chr(LongByte(6)) & Chr(LongByte(7)) & _
                Chr(LongByte(8)) & Chr(LongByte(9))

            ' Removing the null characters leaves only the bytes before the first zero. If the
            ' first name byte is zero, the result is an empty string, and only the prefix and
            ' score are printed.
            LongBCD = Replace(LongBCD, vbNullChar, "")

            ' For entry 5, the single byte at 14537 is printed as a plain count from 0 to 255
            ' after the name, in place of a score.
            If i = 5 Then
                Console.WriteLine(LongBCD & "   " & ByteByte(0) & " COMBOS")
            End If

            Dim ScoreCnged As Integer
            Dim Spacer As Integer

100:        If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Or i = 6 Or i = 7 Or i = 8 Or i = 9 Or _
            i = 10 Or i = 11 Or i = 12 Or i = 13 Or i = 14 Or i = 15 Or i = 16 Or i = 17 Or _
            i = 18 Or i = 19 Then
                ' Reached for every entry except 5. Here 16777216000 is a Long and / is floating
                ' division, so the first term equals ByteByte(0) × 16777216 (2^24). The four bytes
                ' therefore form an unsigned 32-bit value with ByteByte(0) most significant,
                ' ranging from 0 to 4,294,967,295. For example, bytes 0, 1, 134, 160 give 65536 +
                ' 34304 + 160 = 100000. FormatNumber with 0 digits rounds to a whole number and
                ' inserts the current culture's group separators, such as "100,000".
                ScoreStr = FormatNumber(ByteByte(0) * 16777216000 / 1000 + ByteByte(1) * 65536 + _
                ByteByte(2) * 256 + ByteByte(3), 0)

                ' Pads with leading spaces until the text is 15 characters long, so scores
                ' right-align. "100,000" (7 characters) gets 8 spaces, and the largest value
                ' "4,294,967,295" (13 characters) gets 2. Text already longer than 14 characters
                ' is left unchanged.
                Do Until Len(ScoreStr) > 14
                    ScoreStr = " " & ScoreStr
                Loop
                ' Each line is the prefix, the name, three spaces and the padded score. Names of
                ' different lengths still shift the score column, because only the score is
                ' padded.
                Console.WriteLine(LongStr & LongBCD & "   " & ScoreStr)

            End If

        Next i

    End Sub

End Module
