' Prints a scoreboard to the console from bytes read one at a time out of file number 1, which the
' caller must have opened before either method runs. Each method walks twelve entries in a fixed
' order: an AUTOBOT grand champion and four ranked AUTOBOT scores, the same five for DECEPTICON,
' then a combo champion and a best-combo champion. Every entry is a ten-byte name plus either a
' four-byte score or a single count byte. Read positions come from one running offset, so each
' block depends on where the block before it left off. tf_180h and tf_180 share all their code and
' differ only in positions, which are 160 apart.
Partial Module Module1
    ''' <summary>
    ''' Reads twelve entries beginning at position 11881. Entries 0 to 10 start 32 positions apart
    ''' (11881 + 32x), and entry 11 starts 32 after entry 10. Prints each entry as soon as it has
    ''' been read.
    ''' </summary>
    Public Sub tf_180h()
        ' Running cursor over file positions. Each block moves it relative to where the previous
        ' block left it, so removing or reordering a block shifts every later read.
        Dim start As Integer
        Dim info As String = ""
        ' hs holds the ten name-byte positions of the current entry, and bhs holds the score-byte
        ' positions, with bhs(0) as the most significant byte.
        Dim hs() As Integer
        Dim bhs() As Integer
        ' Receives the raw bytes read from the hs positions; bhsb below receives the bytes read
        ' from the bhs positions.
        Dim hsb(0 To 9) As Byte
        Dim Chgs As String
        Dim bhsb(0 To 3) As Byte
        Dim AHS As String
        ReDim hs(0 To 9)
        ReDim bhs(0 To 3)
        ' Base of entry 0. With the 32-byte stride, entry 9 starts at 11881 + 288 = 12169.
        start = 11881
        ' x picks the entry: 0 to 4 AUTOBOT, 5 to 9 DECEPTICON, 10 combo champion, 11 best-combo
        ' champion. Only one If block runs per pass.
        For x = 0 To 11
            If x = 0 Then
                Console.WriteLine("AUTOBOT")
                Console.WriteLine("GRAND CHAMPION")
                info = ""
                ' The name occupies base+0 to base+9, here 11881 to 11890.
                hs(0) = start


                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start

                ' start is at base+9 here, and adding 18 reaches base+27. The four score bytes are
                ' therefore taken from 11908, 11907, 11906 and 11905. Because bhs(0) gets the
                ' highest weight in the score formula, the byte at the highest offset is the most
                ' significant, so the four bytes are read as a little-endian value.
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1

                bhs(2) = start
                start -= 1

                ' start is left at base+24, and the next block's +8 turns that into the next base
                ' (24 + 8 = 32).
                bhs(3) = start


            End If

            ' 11905 + 8 = 11913 is entry 1's base. Its name is at 11913 to 11922 and its score
            ' bytes at 11940 down to 11937.
            If x = 1 Then
                Console.WriteLine()
                Console.WriteLine("AUTOBOT")
                Console.WriteLine("HIGH SCORES")
                ' The rank prefix comes before the name on the printed line. Champion entries set
                ' it to an empty string instead.
                info = "#1 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1
                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 2 starts at 11945 and repeats the same layout 32 positions further on.
            If x = 2 Then
                info = "#2 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 3 starts at 11977.
            If x = 3 Then
                info = "#3 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 4 starts at 12009, the last ranked AUTOBOT entry.
            If x = 4 Then
                info = "#4 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 5 starts at 11881 + 5 × 32 = 12041. Its header is preceded by a blank line, as
            ' every header after the first is.
            If x = 5 Then
                Console.WriteLine()
                Console.WriteLine("DECEPTICON")
                Console.WriteLine("GRAND CHAMPION")
                info = ""
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 6 starts at 12073, the first ranked DECEPTICON score.
            If x = 6 Then
                Console.WriteLine()

                Console.WriteLine("DECEPTICON")
                Console.WriteLine("HIGH SCORES")
                info = "#1 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 7 starts at 12105.
            If x = 7 Then
                info = "#2 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 8 starts at 12137.
            If x = 8 Then
                info = "#3 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 9 starts at 12169. After this block, start sits at 12169 + 24 = 12193.
            If x = 9 Then
                info = "#4 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' 12193 + 8 = 12201 is the combo entry's base. This entry has one score byte instead
            ' of four.
            If x = 10 Then
                Console.WriteLine()

                Console.WriteLine("COMBO CHAMPION")
                info = ""
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                ' 12225 = 12201 + 24. start is not moved, and bhs(1) to bhs(3) keep entry 9's
                ' positions. The reads into bhsb(1) to bhsb(3) below therefore fetch those bytes
                ' again, and only bhsb(0) is printed for this entry.
                bhs(0) = 12225
            End If

            If x = 11 Then
                Console.WriteLine()
                Console.WriteLine("BEST COMBO CHAMPION")
                info = ""
                ' start is still at 12210 (base+9), because the combo block skipped the +18/−3
                ' moves. Adding 23 reaches 12233, which is 32 past the combo base.
                start += 23
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                ' 12259 = 12233 + 26, so this count byte sits at offset 26 rather than the offset
                ' 24 used by entry 10.
                bhs(0) = 12259
            End If
            ' Each call reads one byte, because the target variable is a Byte, from file 1 at the
            ' given position. A read on a file number that is not open raises an error.
            FileGet(1, hsb(0), hs(0))
            FileGet(1, hsb(1), hs(1))
            FileGet(1, hsb(2), hs(2))
            FileGet(1, hsb(3), hs(3))
            FileGet(1, hsb(4), hs(4))
            FileGet(1, hsb(5), hs(5))
            FileGet(1, hsb(6), hs(6))
            FileGet(1, hsb(7), hs(7))
            FileGet(1, hsb(8), hs(8))
            FileGet(1, hsb(9), hs(9))
            ' For entries 10 and 11, only the first of these four score reads is used in the
            ' output.
            FileGet(1, bhsb(0), bhs(0))
            FileGet(1, bhsb(1), bhs(1))
            FileGet(1, bhsb(2), bhs(2))
            FileGet(1, bhsb(3), bhs(3))

            ' A Dim with an initializer inside a loop runs again on every pass, so z restarts at 0
            ' for each entry.
            Dim z As Integer = 0

            ' Once a zero byte is seen, z stays 1 and every later byte is zeroed. The name
            ' therefore ends at its first zero byte. Example: bytes A, B, 0, C yield "AB", not
            ' "ABC".
            For y = 0 To 9
                If hsb(y) = 0 Then
                    z = 1
                End If
                If z = 1 Then
                    hsb(y) = 0
                End If
            Next
            ' Chr converts each byte to a character. Zeroed bytes become null characters here and
            ' are removed on the next line.
            Chgs = Chr(hsb(0)) + Chr(hsb(1)) + Chr(hsb(2)) + Chr(hsb(3)) + Chr(hsb(4)) + Chr(hsb(5)) + Chr(hsb(6)) + Chr(hsb(7)) + Chr(hsb(8)) + Chr(hsb(9))
            ' Stripping nulls drops the zeroed tail. A name whose first byte is zero prints as an
            ' empty string, and a name with no zero byte keeps all ten characters.
            Chgs = Replace(Chgs, vbNullChar, "", 1)


            If x = 10 Then
                ' The combo count is the raw byte value, so it ranges from 0 to 255.
                Console.WriteLine(Chgs & "   " & CStr(bhsb(0)) & " COMBOS")
            End If
            If x = 11 Then
                ' Same format for entry 11, using the byte at offset 26 and ending in "-WAY"
                ' instead of " COMBOS".
                Console.WriteLine(Chgs & "   " & CStr(bhsb(0)) & "-WAY")
            End If

            ' True exactly for the ten four-byte score entries, which are both champions and the
            ' eight ranked rows.
            If x = 0 Or x = 1 Or x = 2 Or x = 3 Or x = 4 Or x = 5 Or x = 6 Or x = 7 Or x = 8 Or x = 9 Then
                ' 16777216000 / 1000 = 16777216 = 2^24. The literal is too large for Integer, so
                ' that product is computed as Long before the division gives a Double. Example:
                ' bytes 0, 1, 2, 3 give 65536 + 512 + 3 = 66051, which prints as "66,051" under
                ' comma grouping. The largest possible value is 4294967295.
                AHS = FormatNumber(((bhsb(0) * 16777216000) / (1000)) + (bhsb(1) * 256 * 256) + (bhsb(2) * 256) + bhsb(3), 0)
                ' Left-pads with spaces until the text is 15 characters, right-aligning the score.
                ' The largest grouped value, "4,294,967,295", is 13 characters, so it still gets
                ' two spaces.
                Do While Len(AHS) <= 14
                    AHS = " " & AHS
                Loop
                Console.WriteLine(info & Chgs & "   " & AHS)
            End If
            ' Clears the per-entry text. Every block that runs sets info again before it is
            ' printed.
            info = ""
            Chgs = ""
        Next

    End Sub


    ''' <summary>
    ''' Identical to tf_180h except that every position is 160 lower. Entries start at 11721 + 32x,
    ''' and the fixed count bytes are at 12065 and 12099. The headers it prints are the same, so its
    ''' output differs from tf_180h only in the data read.
    ''' </summary>
    Public Sub tf_180()
        Dim start As Integer
        Dim info As String = ""
        Dim hs() As Integer
        Dim bhs() As Integer
        Dim hsb(0 To 9) As Byte
        Dim Chgs As String
        Dim bhsb(0 To 3) As Byte
        Dim AHS As String
        ReDim hs(0 To 9)
        ReDim bhs(0 To 3)
        ' Base of entry 0. Entry 10 lands at 11721 + 320 = 12041.
        start = 11721
        For x = 0 To 11
            If x = 0 Then
                Console.WriteLine("AUTOBOT")
                Console.WriteLine("GRAND CHAMPION")
                info = ""
                ' Name bytes for entry 0 are at 11721 to 11730.
                hs(0) = start


                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start

                ' 11730 + 18 = 11748, so the score bytes come from 11748 down to 11745, with the
                ' highest position most significant.
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1

                bhs(2) = start
                start -= 1

                ' Leaves start at base+24 (11745), ready for the +8 in the next block.
                bhs(3) = start


            End If

            ' Entry 1 base is 11745 + 8 = 11753, with its name at 11753 to 11762.
            If x = 1 Then
                Console.WriteLine()
                Console.WriteLine("AUTOBOT")
                Console.WriteLine("HIGH SCORES")
                info = "#1 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1
                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 2 starts at 11785.
            If x = 2 Then
                info = "#2 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 3 starts at 11817.
            If x = 3 Then
                info = "#3 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 4 starts at 11849.
            If x = 4 Then
                info = "#4 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 5 starts at 11721 + 160 = 11881, the same position as tf_180h's entry 0, so
            ' the two read the same bytes there.
            If x = 5 Then
                Console.WriteLine()
                Console.WriteLine("DECEPTICON")
                Console.WriteLine("GRAND CHAMPION")
                info = ""
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 6 starts at 11913.
            If x = 6 Then
                Console.WriteLine()

                Console.WriteLine("DECEPTICON")
                Console.WriteLine("HIGH SCORES")
                info = "#1 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 7 starts at 11945.
            If x = 7 Then
                info = "#2 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 8 starts at 11977.
            If x = 8 Then
                info = "#3 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Entry 9 starts at 12009 and leaves start at 12033.
            If x = 9 Then
                info = "#4 "
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                start += 18
                bhs(0) = start
                start -= 1

                bhs(1) = start
                start -= 1
                bhs(2) = start
                start -= 1
                bhs(3) = start

            End If

            ' Combo entry base is 12033 + 8 = 12041, with its name at 12041 to 12050.
            If x = 10 Then
                Console.WriteLine()

                Console.WriteLine("COMBO CHAMPION")
                info = ""
                start += 8
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                ' 12065 = 12041 + 24. As in tf_180h, bhs(1) to bhs(3) keep entry 9's positions,
                ' and their bytes are read but not printed.
                bhs(0) = 12065
            End If

            If x = 11 Then
                Console.WriteLine()
                Console.WriteLine("BEST COMBO CHAMPION")
                info = ""
                ' 12050 + 23 = 12073, the best-combo base, 32 past the combo base.
                start += 23
                hs(0) = start
                start += 1
                hs(1) = start
                start += 1
                hs(2) = start
                start += 1
                hs(3) = start
                start += 1
                hs(4) = start
                start += 1
                hs(5) = start
                start += 1
                hs(6) = start
                start += 1
                hs(7) = start
                start += 1
                hs(8) = start
                start += 1
                hs(9) = start
                ' 12099 = 12073 + 26, the offset-26 count byte.
                bhs(0) = 12099
            End If
            ' Single-byte reads from file 1 into the name buffer and score buffer, in the same
            ' order as in tf_180h.
            FileGet(1, hsb(0), hs(0))
            FileGet(1, hsb(1), hs(1))
            FileGet(1, hsb(2), hs(2))
            FileGet(1, hsb(3), hs(3))
            FileGet(1, hsb(4), hs(4))
            FileGet(1, hsb(5), hs(5))
            FileGet(1, hsb(6), hs(6))
            FileGet(1, hsb(7), hs(7))
            FileGet(1, hsb(8), hs(8))
            FileGet(1, hsb(9), hs(9))
            FileGet(1, bhsb(0), bhs(0))
            FileGet(1, bhsb(1), bhs(1))
            FileGet(1, bhsb(2), bhs(2))
            FileGet(1, bhsb(3), bhs(3))

            ' Re-initialized to 0 on every pass of the outer loop.
            Dim z As Integer = 0

            ' Zeroes everything from the first zero byte onward, so trailing bytes after a
            ' terminator never reach the printed name.
            For y = 0 To 9
                If hsb(y) = 0 Then
                    z = 1
                End If
                If z = 1 Then
                    hsb(y) = 0
                End If
            Next
            Chgs = Chr(hsb(0)) + Chr(hsb(1)) + Chr(hsb(2)) + Chr(hsb(3)) + Chr(hsb(4)) + Chr(hsb(5)) + Chr(hsb(6)) + Chr(hsb(7)) + Chr(hsb(8)) + Chr(hsb(9))
            ' Removes the nulls created above. A zero in the first byte produces an empty name.
            Chgs = Replace(Chgs, vbNullChar, "", 1)


            If x = 10 Then
                ' Prints the single count byte as a decimal number from 0 to 255.
                Console.WriteLine(Chgs & "   " & CStr(bhsb(0)) & " COMBOS")
            End If
            If x = 11 Then
                ' Prints the offset-26 byte of entry 11 with the "-WAY" suffix.
                Console.WriteLine(Chgs & "   " & CStr(bhsb(0)) & "-WAY")
            End If

            If x = 0 Or x = 1 Or x = 2 Or x = 3 Or x = 4 Or x = 5 Or x = 6 Or x = 7 Or x = 8 Or x = 9 Then
                ' Combines the four bytes as bhsb(0)·2^24 + bhsb(1)·65536 + bhsb(2)·256 + bhsb(3).
                ' Example: 1, 0, 0, 0 gives 16777216, printed as "16,777,216" under comma
                ' grouping.
                AHS = FormatNumber(((bhsb(0) * 16777216000) / (1000)) + (bhsb(1) * 256 * 256) + (bhsb(2) * 256) + bhsb(3), 0)
                ' Pads on the left to a fixed width of 15 characters, so scores line up in a
                ' column after the name.
                Do While Len(AHS) <= 14
                    AHS = " " & AHS
                Loop
                Console.WriteLine(info & Chgs & "   " & AHS)
            End If
            ' Resets the prefix and name before the next entry; every block assigns info again
            ' anyway.
            info = ""
            Chgs = ""
        Next

    End Sub

End Module
