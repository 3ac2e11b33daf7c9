' Two console routines read a fixed-layout table of names and numbers from the file already open
' as file number 1, and print it as labelled lists. Each record starts with a 10-byte name padded
' or ended with zero bytes, and names sit 32 bytes apart. A four-byte score is stored in the
' positions 24 to 27 past its name's start, with the byte at the highest position as the most
' significant. smanve_101 walks twelve records from position 11137 by moving one running offset
' forward, while im_181 prints five records from 10969 using fixed positions. Both trim names and
' format scores the same way, and neither opens nor closes the file, so the caller must open file
' number 1 before calling either one.
Partial Module Module1


    ''' <summary>
    ''' Prints twelve entries under headings: five ranked scores, then three one-byte counts, then
    ''' four more scores. Positions are not fixed here; byte_pos is a cursor that each block moves
    ''' from where the previous block left it, so the blocks must run in order and a change to one
    ''' block's steps shifts every later record.
    ''' </summary>
    Public Sub smanve_101()
        ' Holds one record's raw name bytes and, in temp_number, the four score bytes with index 0
        ' as the most significant.
        Dim temp_name(9) As Byte
        Dim temp_number(3) As Byte
        ' Byte positions for each single-byte FileGet call, filled fresh by the block that matches
        ' t before the reads run.
        Dim start_byte(9) As Integer
        Dim start_byte_number(3) As Integer
        Dim start_string As String = ""
        Dim byte_pos As Integer
        Dim t As Integer
        Dim nameo As String
        Dim j As Integer
        Dim temp1 As String
        ' First name occupies positions 11137 to 11146.
        byte_pos = 11137
        t = 0


        ' t selects one of twelve blocks, and each pass reads and prints exactly one record.
        Do Until t > 11
            If t = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                start_string = ""
                start_byte(0) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(1) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(2) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(3) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(4) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(5) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(6) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(7) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(8) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(9) = byte_pos
                ' The cursor sits on the last name byte (11146 on the first pass), so +18 lands on
                ' 11164, which is 27 past the name start. The four score positions then step down
                ' to 11161, and the cursor is left there for the next block.
                byte_pos = byte_pos + 18
                start_byte_number(0) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(1) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(2) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(3) = byte_pos
            End If

            If t = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                start_string = "1) "
                ' From a cursor left on the lowest score byte (name start +24), +8 reaches the
                ' next name start 32 bytes on; for example, 11161 + 8 gives 11169, which is 11137
                ' + 32.
                byte_pos = byte_pos + 8
                start_byte(0) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(1) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(2) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(3) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(4) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(5) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(6) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(7) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(8) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(9) = byte_pos
                byte_pos = byte_pos + 18
                start_byte_number(0) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(1) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(2) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(3) = byte_pos
            End If

            If t = 2 Then
                ' Same step as rank 1, giving a name at 11201 and score bytes 11225 to 11228.
                start_string = "2) "
                byte_pos = byte_pos + 8
                start_byte(0) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(1) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(2) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(3) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(4) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(5) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(6) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(7) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(8) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(9) = byte_pos
                byte_pos = byte_pos + 18
                start_byte_number(0) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(1) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(2) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(3) = byte_pos
            End If

            If t = 3 Then
                ' Name at 11233, score bytes 11257 to 11260.
                start_string = "3) "
                byte_pos = byte_pos + 8
                start_byte(0) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(1) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(2) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(3) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(4) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(5) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(6) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(7) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(8) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(9) = byte_pos
                byte_pos = byte_pos + 18
                start_byte_number(0) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(1) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(2) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(3) = byte_pos
            End If

            If t = 4 Then
                ' Name at 11265, score bytes 11289 to 11292; the cursor ends on 11289.
                start_string = "4) "
                byte_pos = byte_pos + 8
                start_byte(0) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(1) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(2) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(3) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(4) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(5) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(6) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(7) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(8) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(9) = byte_pos
                byte_pos = byte_pos + 18
                start_byte_number(0) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(1) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(2) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(3) = byte_pos
            End If

            If t = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                ' A prefix of "" prints only the name and value under this heading, with no rank
                ' number.
                start_string = ""
                ' Name at 11297 to 11306, and the cursor stays on the last name byte. Only one
                ' count byte is placed, at 11321 (name start +24). Entries 1 to 3 keep the
                ' previous pass's positions, so they are still read but not printed for this
                ' record.
                byte_pos = byte_pos + 8
                start_byte(0) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(1) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(2) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(3) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(4) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(5) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(6) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(7) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(8) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(9) = byte_pos
                start_byte_number(0) = 11321
            End If

            If t = 6 Then
                Console.WriteLine()
                Console.WriteLine("BEST COMBO CHAMPION")
                start_string = ""
                ' Because the last block left the cursor on its final name byte rather than on a
                ' score byte, +23 is used here. From 11306 it reaches 11329, keeping the 32-byte
                ' name spacing.
                byte_pos = byte_pos + 23
                start_byte(0) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(1) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(2) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(3) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(4) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(5) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(6) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(7) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(8) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(9) = byte_pos
                ' The count byte for this record is at 11355, which is 26 past its name start
                ' rather than 24.
                start_byte_number(0) = 11355
            End If

            If t = 7 Then
                Console.WriteLine()
                Console.WriteLine("SPIDER CHAMPION")
                start_string = ""
                ' Name at 11361 to 11370; its count byte is at 11385, name start +24.
                byte_pos = byte_pos + 23
                start_byte(0) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(1) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(2) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(3) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(4) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(5) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(6) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(7) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(8) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(9) = byte_pos
                start_byte_number(0) = 11385
            End If

            If t = 8 Then
                Console.WriteLine()
                Console.WriteLine("SPIDER SENSE CHAMPION")
                start_string = ""
                ' From 11370, +23 gives a name at 11393. The +18 step below restores the four-byte
                ' score layout at 11417 to 11420, and leaves the cursor on 11417 for the +8 step
                ' in the next block.
                byte_pos = byte_pos + 23
                start_byte(0) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(1) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(2) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(3) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(4) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(5) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(6) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(7) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(8) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(9) = byte_pos
                byte_pos = byte_pos + 18
                start_byte_number(0) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(1) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(2) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(3) = byte_pos
            End If

            If t = 9 Then
                Console.WriteLine()
                Console.WriteLine("BATTLE ROYALE CHAMPION")
                start_string = ""
                ' Back to the +8 step, so the last three names fall at 11425, 11457 and 11489. The
                ' final score bytes are 11513 to 11516.
                byte_pos = byte_pos + 8
                start_byte(0) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(1) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(2) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(3) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(4) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(5) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(6) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(7) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(8) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(9) = byte_pos
                byte_pos = byte_pos + 18
                start_byte_number(0) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(1) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(2) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(3) = byte_pos
            End If

            If t = 10 Then
                Console.WriteLine()
                Console.WriteLine("SUPER HERO CHAMPION")
                start_string = ""
                byte_pos = byte_pos + 8
                start_byte(0) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(1) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(2) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(3) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(4) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(5) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(6) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(7) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(8) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(9) = byte_pos
                byte_pos = byte_pos + 18
                start_byte_number(0) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(1) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(2) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(3) = byte_pos
            End If

            If t = 11 Then
                Console.WriteLine()
                Console.WriteLine("BEST BONUS CHAMPION")
                start_string = ""
                byte_pos = byte_pos + 8
                start_byte(0) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(1) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(2) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(3) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(4) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(5) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(6) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(7) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(8) = byte_pos
                byte_pos = byte_pos + 1
                start_byte(9) = byte_pos
                byte_pos = byte_pos + 18
                start_byte_number(0) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(1) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(2) = byte_pos
                byte_pos = byte_pos - 1
                start_byte_number(3) = byte_pos
            End If

            ' Each call reads one byte into a Byte variable at the given position of file number
            ' 1. That file must already be open in a mode FileGet accepts, or these calls throw.
            FileGet(1, temp_name(0), start_byte(0))
            FileGet(1, temp_name(1), start_byte(1))
            FileGet(1, temp_name(2), start_byte(2))
            FileGet(1, temp_name(3), start_byte(3))
            FileGet(1, temp_name(4), start_byte(4))
            FileGet(1, temp_name(5), start_byte(5))
            FileGet(1, temp_name(6), start_byte(6))
            FileGet(1, temp_name(7), start_byte(7))
            FileGet(1, temp_name(8), start_byte(8))
            FileGet(1, temp_name(9), start_byte(9))
            FileGet(1, temp_number(0), start_byte_number(0))
            FileGet(1, temp_number(1), start_byte_number(1))
            FileGet(1, temp_number(2), start_byte_number(2))
            FileGet(1, temp_number(3), start_byte_number(3))

            ' j acts as a flag that stays at 1 once the first zero byte is seen, so every byte
            ' after it is zeroed too. For example, bytes 65, 66, 0, 67 become 65, 66, 0, 0, so a
            ' leftover byte after the terminator never shows in the name.
            j = 0

            For i As Integer = 0 To 9
                If temp_name(i) = 0 Then
                    j = 1
                End If

                If j = 1 Then
                    temp_name(i) = 0
                End If
            Next

            ' Each byte becomes one character, and Replace then strips the zeros, so a name whose
            ' first byte is 0 prints as an empty string.
            nameo = Chr(temp_name(0)) & Chr(temp_name(1)) & Chr(temp_name(2)) & Chr(temp_name(3)) & Chr(temp_name(4)) & Chr(temp_name(5)) & Chr(temp_name(6)) & Chr(temp_name(7)) & Chr(temp_name(8)) & Chr(temp_name(9))
            nameo = Replace(nameo, Chr(0), "")

            ' Count records print their single byte as-is, so the value is always 0 to 255.
            If t = 5 Then
                Console.WriteLine(nameo & "   " & temp_number(0) & " COMBOS")
            End If

            If t = 6 Then
                Console.WriteLine(nameo & "   " & temp_number(0) & "-WAY")
            End If

            If t = 7 Then
                Console.WriteLine(nameo & "   " & temp_number(0) & " SPIDERS")
            End If

            If t = 8 Or t = 9 Or t = 10 Or t = 11 Then
                ' Combines the four bytes as top×16777216 + next×65536 + next×256 + low.
                ' 16777216000/1000 equals 16777216, and because the literal is a Long, the
                ' top-byte product cannot overflow Integer; the division makes the sum a Double.
                ' For bytes 1, 2, 3, 4 the value is 16777216 + 131072 + 768 + 4 = 16909060,
                ' formatted with no decimals and the culture's digit grouping.
                temp1 = FormatNumber(temp_number(0) * 16777216000 / 1000 + temp_number(1) * 65536 + temp_number(2) * 256 + temp_number(3), 0)
                Console.WriteLine(nameo & "   " & temp1)
            End If

            ' The five ranked entries get right-aligned scores, while the four later scores are
            ' printed unpadded.
            If t = 0 Or t = 1 Or t = 2 Or t = 3 Or t = 4 Then
                temp1 = FormatNumber(temp_number(0) * 16777216000 / 1000 + temp_number(1) * 65536 + temp_number(2) * 256 + temp_number(3), 0)

                ' Pads on the left until the text is at least 15 characters long, so "16,909,060"
                ' (10 characters) gains 5 spaces. Text already longer than 14 characters is left
                ' unchanged.
                Do Until Len(temp1) > 14
                    temp1 = " " & temp1
                Loop

                ' start_string is "" for the grand entry and "1) " to "4) " for the ranks.
                Console.WriteLine(start_string & nameo & "   " & temp1)
            End If

            ' Without this step the loop never passes t = 11 and keeps rereading the same block.
            t = t + 1
        Loop
    End Sub

    ''' <summary>
    ''' Prints the same five-entry grand-plus-ranks layout as the first five passes of smanve_101,
    ''' but from a different table with every position written out. Names start at 10969, 11001,
    ''' 11033, 11065 and 11097, each 32 apart. The score for each is held at name start +24 to +27,
    ''' with temp_number(0) taken from +27.
    ''' </summary>
    Public Sub im_181()
        Dim temp_name(9) As Byte
        Dim temp_number(3) As Byte
        Dim start_byte(9) As Integer
        Dim start_byte_number(3) As Integer
        Dim start_string As String = ""
        Dim t As Integer
        Dim nameo As String
        Dim j As Integer
        Dim temp1 As String


        ' t is never assigned before this point, so it starts at the Integer default of 0 and the
        ' loop runs for t = 0 to 4.
        Do Until t > 4
            If t = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                start_string = ""
                ' Grand entry: name at 10969 to 10978 and score bytes 10993 to 10996, listed
                ' highest first so that index 0 is the most significant byte.
                start_byte(0) = 10969
                start_byte(1) = 10970
                start_byte(2) = 10971
                start_byte(3) = 10972
                start_byte(4) = 10973
                start_byte(5) = 10974
                start_byte(6) = 10975
                start_byte(7) = 10976
                start_byte(8) = 10977
                start_byte(9) = 10978
                start_byte_number(0) = 10996
                start_byte_number(1) = 10995
                start_byte_number(2) = 10994
                start_byte_number(3) = 10993
            End If
            If t = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                ' Ranked rows here use "#1 " to "#4 " as prefixes, where smanve_101 uses "1) "
                ' style.
                start_string = "#1 "
                start_byte(0) = 11001
                start_byte(1) = 11002
                start_byte(2) = 11003
                start_byte(3) = 11004
                start_byte(4) = 11005
                start_byte(5) = 11006
                start_byte(6) = 11007
                start_byte(7) = 11008
                start_byte(8) = 11009
                start_byte(9) = 11010
                start_byte_number(0) = 11028
                start_byte_number(1) = 11027
                start_byte_number(2) = 11026
                start_byte_number(3) = 11025
            End If
            If t = 2 Then
                start_string = "#2 "
                start_byte(0) = 11033
                start_byte(1) = 11034
                start_byte(2) = 11035
                start_byte(3) = 11036
                start_byte(4) = 11037
                start_byte(5) = 11038
                start_byte(6) = 11039
                start_byte(7) = 11040
                start_byte(8) = 11041
                start_byte(9) = 11042
                start_byte_number(0) = 11060
                start_byte_number(1) = 11059
                start_byte_number(2) = 11058
                start_byte_number(3) = 11057
            End If
            If t = 3 Then
                start_string = "#3 "
                start_byte(0) = 11065
                start_byte(1) = 11066
                start_byte(2) = 11067
                start_byte(3) = 11068
                start_byte(4) = 11069
                start_byte(5) = 11070
                start_byte(6) = 11071
                start_byte(7) = 11072
                start_byte(8) = 11073
                start_byte(9) = 11074
                start_byte_number(0) = 11092
                start_byte_number(1) = 11091
                start_byte_number(2) = 11090
                start_byte_number(3) = 11089
            End If
            If t = 4 Then
                start_string = "#4 "
                start_byte(0) = 11097
                start_byte(1) = 11098
                start_byte(2) = 11099
                start_byte(3) = 11100
                start_byte(4) = 11101
                start_byte(5) = 11102
                start_byte(6) = 11103
                start_byte(7) = 11104
                start_byte(8) = 11105
                start_byte(9) = 11106
                start_byte_number(0) = 11124
                start_byte_number(1) = 11123
                start_byte_number(2) = 11122
                start_byte_number(3) = 11121
            End If

            ' Same single-byte reads from file number 1 as in smanve_101; the file must already be
            ' open.
            FileGet(1, temp_name(0), start_byte(0))
            FileGet(1, temp_name(1), start_byte(1))
            FileGet(1, temp_name(2), start_byte(2))
            FileGet(1, temp_name(3), start_byte(3))
            FileGet(1, temp_name(4), start_byte(4))
            FileGet(1, temp_name(5), start_byte(5))
            FileGet(1, temp_name(6), start_byte(6))
            FileGet(1, temp_name(7), start_byte(7))
            FileGet(1, temp_name(8), start_byte(8))
            FileGet(1, temp_name(9), start_byte(9))
            FileGet(1, temp_number(0), start_byte_number(0))
            FileGet(1, temp_number(1), start_byte_number(1))
            FileGet(1, temp_number(2), start_byte_number(2))
            FileGet(1, temp_number(3), start_byte_number(3))

            ' Same cut-off at the first zero byte as smanve_101: every byte after it is zeroed, so
            ' only the bytes before the terminator form the name.
            j = 0

            For i As Integer = 0 To 9
                If temp_name(i) = 0 Then
                    j = 1
                End If

                If j = 1 Then
                    temp_name(i) = 0
                End If
            Next

            ' Characters are joined and zeros stripped, so an all-zero name prints as an empty
            ' string before the score.
            nameo = Chr(temp_name(0)) & Chr(temp_name(1)) & Chr(temp_name(2)) & Chr(temp_name(3)) & Chr(temp_name(4)) & Chr(temp_name(5)) & Chr(temp_name(6)) & Chr(temp_name(7)) & Chr(temp_name(8)) & Chr(temp_name(9))
            nameo = Replace(nameo, Chr(0), "")

            ' Same four-byte formula as in smanve_101. For example, bytes 0, 0, 1, 0 give 256,
            ' which pads to twelve spaces followed by "256" so the width reaches 15.
            temp1 = FormatNumber(temp_number(0) * 16777216000 / 1000 + temp_number(1) * 65536 + temp_number(2) * 256 + temp_number(3), 0)
            Do Until Len(temp1) > 14
                temp1 = " " & temp1
            Loop

            Console.WriteLine(start_string & nameo & "   " & temp1)

            ' Moves to the next record; after t = 4 the loop ends and nothing further is read.
            t = t + 1
        Loop
    End Sub


End Module
