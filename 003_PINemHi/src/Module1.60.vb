' Prints five fixed-layout entries read byte by byte from file number 1 to the console: one grand
' champion line, then four numbered high scores. The three methods walk the same 32-byte record
' layout (ten name bytes at offsets 0 to 9, and a four-byte score at offsets 24 to 27 whose byte
' at offset 27 is the most significant) and differ only in the starting byte position. A running
' position variable carries from one entry to the next, so the entry branches depend on running in
' loop order. Names are cut at the first zero byte, and scores are digit-grouped and right-aligned
' to fifteen characters. File number 1 must already be open before any of these methods is called.
Partial Module Module1

    ''' <summary>
    ''' Reads five 32-byte records whose first record starts at position 12161, so the records begin
    ''' at 12161, 12193, 12225, 12257 and 12289, and writes one console line per record.
    ''' </summary>
    Public Sub avs_170()
        ' Raw name bytes of the current entry, one per position, refilled on every loop pass;
        ' ScoreAddr holds the ten positions they come from.
        Dim ScoreName(9) As Byte
        Dim ScoreAddr(9) As Integer
        ' Score(0) is the most significant byte and Score(3) the least; ScoreAddr2 lists their
        ' positions from highest to lowest, so the filling order decides the byte weights.
        Dim Score(3) As Byte
        Dim ScoreAddr2(3) As Integer
        ' Running byte position shared by all five branches; each branch starts from where the
        ' previous one left it.
        Dim TheAddress As Integer
        Dim cypher As String
        Dim StrPoints As String
        Dim Index As String

        Index = ""
        ' Position of the first name byte of the grand champion record.
        TheAddress = 12161
        ' One pass per entry: exactly one of the branches below sets the positions for that entry,
        ' then the common code after them reads, decodes and prints it.
        For a = 0 To 4
            ' The first entry uses the start position as it is, with no +8 step, and prints no
            ' rank prefix.
            If (a = 0) Then
                Console.WriteLine("GRAND CHAMPION")
                Index = ""


                ' The ten name bytes are consecutive, here 12161 to 12170.
                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                ' From the last name byte at offset 9, adding 18 lands on offset 27, here 12188,
                ' which holds the most significant score byte; offsets 10 to 23 are never read.
                TheAddress = TheAddress + 18

                ' Stepping down gives 12188, 12187, 12186, 12185, so the score is stored with its
                ' least significant byte at the lowest position. TheAddress is left at offset 24
                ' of the record, which the +8 in the next branch relies on.
                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            ' The blank line and heading separate the grand champion from the ranked list and are
            ' printed once, before the first ranked entry.
            If (a = 1) Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                Index = "#1 "


                ' Offset 24 plus 8 is offset 32, the start of the next record: 12185 + 8 = 12193.
                ' Changing the +18 or the three -1 steps above would shift every later record.
                TheAddress = TheAddress + 8
                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                TheAddress = TheAddress + 18

                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            ' Second ranked record: names at 12225 to 12234, score bytes read from 12252 down to
            ' 12249.
            If (a = 2) Then
                Index = "#2 "


                TheAddress = TheAddress + 8
                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                TheAddress = TheAddress + 18

                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            ' Third ranked record: names at 12257 to 12266, score bytes read from 12284 down to
            ' 12281.
            If (a = 3) Then
                Index = "#3 "


                TheAddress = TheAddress + 8
                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                TheAddress = TheAddress + 18

                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            ' Fourth ranked record and the last one read: names at 12289 to 12298, score bytes
            ' read from 12316 down to 12313.
            If (a = 4) Then
                Index = "#4 "


                TheAddress = TheAddress + 8
                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                TheAddress = TheAddress + 18

                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            ' FileGet fills a Byte variable with one byte. The third argument is the record
            ' number, which for a file opened in Binary mode is a 1-based byte position.
            FileGet(1, ScoreName(0), ScoreAddr(0))
            FileGet(1, ScoreName(1), ScoreAddr(1))
            FileGet(1, ScoreName(2), ScoreAddr(2))
            FileGet(1, ScoreName(3), ScoreAddr(3))
            FileGet(1, ScoreName(4), ScoreAddr(4))
            FileGet(1, ScoreName(5), ScoreAddr(5))
            FileGet(1, ScoreName(6), ScoreAddr(6))
            FileGet(1, ScoreName(7), ScoreAddr(7))
            FileGet(1, ScoreName(8), ScoreAddr(8))
            FileGet(1, ScoreName(9), ScoreAddr(9))

            ' Because ScoreAddr2 runs downward, Score(0) receives the byte at offset 27 and
            ' Score(3) the byte at offset 24.
            FileGet(1, Score(0), ScoreAddr2(0))
            FileGet(1, Score(1), ScoreAddr2(1))
            FileGet(1, Score(2), ScoreAddr2(2))
            FileGet(1, Score(3), ScoreAddr2(3))

            ' Latch that turns to 1 at the first zero name byte and never turns back within the
            ' same entry; it is reset on each loop pass.
            Dim SCornyBully8 As Integer = 0
            For b = 0 To 9

                ' Example: name bytes 65, 66, 0, 67 followed by zeros give the flag at index 2,
                ' and index 3 is zeroed too, so the name keeps only its first two bytes.
                If (ScoreName(b) = 0) Then
                    SCornyBully8 = 1
                End If

                ' Zeroing everything after the first zero byte ensures the later Replace removes
                ' that tail too; otherwise bytes after a gap would be joined onto the name.
                If (SCornyBully8 = 1) Then
                    ScoreName(b) = 0
                End If
            Next

            ' Chr maps each byte through the current ANSI code page; a zero byte becomes
            ' vbNullChar.
            cypher = Chr(ScoreName(0)) & Chr(ScoreName(1)) & Chr(ScoreName(2)) & Chr(ScoreName(3)) & Chr(ScoreName(4)) & Chr(ScoreName(5)) & Chr(ScoreName(6)) & Chr(ScoreName(7)) & Chr(ScoreName(8)) & Chr(ScoreName(9))


            ' Dropping the null characters leaves a name of zero to ten characters; a record whose
            ' first name byte is zero prints an empty name.
            cypher = Replace(cypher, vbNullChar, "")

            ' Score(0) * 16777216000 / 1000 equals Score(0) * 16777216; the / operator makes the
            ' sum a Double. Example: bytes 0, 18, 214, 135 give 18 * 65536 + 214 * 256 + 135 =
            ' 1234567, formatted with no decimals as 1,234,567 (group separator from regional
            ' settings). The largest value, 4294967295, formats to 13 characters.
            StrPoints = FormatNumber(((Score(0) * 16777216000 / 1000) + (Score(1) * 65536) + (Score(2) * 256) + Score(3)), 0)

            ' Prepends spaces until the length reaches 15, so the score is right-aligned in a
            ' 15-character column; 1,234,567 (9 characters) gets six spaces.
            Do While (Len(StrPoints) <= 14)
                StrPoints = " " & StrPoints
            Loop

            ' The line is the rank prefix, the name, three spaces and the padded score. Names are
            ' not padded, so columns line up only when names have equal length.
            Console.WriteLine(Index & cypher & "   " & StrPoints)

        Next

    End Sub

    ''' <summary>
    ''' Same record walk and output as the 12161-based reader, but the first record starts at
    ''' position 12001, so the records begin at 12001, 12033, 12065, 12097 and 12129.
    ''' </summary>
    Public Sub avs_120h()
        Dim ScoreName(9) As Byte
        Dim ScoreAddr(9) As Integer
        Dim Score(3) As Byte
        Dim ScoreAddr2(3) As Integer
        Dim TheAddress As Integer
        Dim cypher As String
        Dim StrPoints As String
        Dim Index As String

        Index = ""
        ' Position of the first grand champion name byte.
        TheAddress = 12001
        For a = 0 To 4
            If (a = 0) Then
                Console.WriteLine("GRAND CHAMPION")
                Index = ""


                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                ' Last name byte 12010 plus 18 gives 12028, the most significant score byte of
                ' this first record.
                TheAddress = TheAddress + 18

                ' Score bytes read from 12028 down to 12025; TheAddress ends at 12025, offset 24
                ' of the record.
                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            If (a = 1) Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                Index = "#1 "


                ' 12025 + 8 = 12033, the first name byte of the first ranked record.
                TheAddress = TheAddress + 8
                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                TheAddress = TheAddress + 18

                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            If (a = 2) Then
                Index = "#2 "


                ' Second ranked record: names at 12065 to 12074, score bytes from 12092 down to
                ' 12089.
                TheAddress = TheAddress + 8
                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                TheAddress = TheAddress + 18

                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            If (a = 3) Then
                Index = "#3 "


                ' Third ranked record: names at 12097 to 12106, score bytes from 12124 down to
                ' 12121.
                TheAddress = TheAddress + 8
                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                TheAddress = TheAddress + 18

                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            If (a = 4) Then
                Index = "#4 "


                ' Fourth ranked record: names at 12129 to 12138, score bytes from 12156 down to
                ' 12153.
                TheAddress = TheAddress + 8
                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                TheAddress = TheAddress + 18

                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            ' Each call reads one byte from file number 1, which must already be open.
            FileGet(1, ScoreName(0), ScoreAddr(0))
            FileGet(1, ScoreName(1), ScoreAddr(1))
            FileGet(1, ScoreName(2), ScoreAddr(2))
            FileGet(1, ScoreName(3), ScoreAddr(3))
            FileGet(1, ScoreName(4), ScoreAddr(4))
            FileGet(1, ScoreName(5), ScoreAddr(5))
            FileGet(1, ScoreName(6), ScoreAddr(6))
            FileGet(1, ScoreName(7), ScoreAddr(7))
            FileGet(1, ScoreName(8), ScoreAddr(8))
            FileGet(1, ScoreName(9), ScoreAddr(9))

            FileGet(1, Score(0), ScoreAddr2(0))
            FileGet(1, Score(1), ScoreAddr2(1))
            FileGet(1, Score(2), ScoreAddr2(2))
            FileGet(1, Score(3), ScoreAddr2(3))

            ' The latch is reset for each entry, so a short name in one record does not truncate
            ' the next.
            Dim SCornyBully8 As Integer = 0
            For b = 0 To 9

                If (ScoreName(b) = 0) Then
                    SCornyBully8 = 1
                End If

                If (SCornyBully8 = 1) Then
                    ScoreName(b) = 0
                End If
            Next

            cypher = Chr(ScoreName(0)) & Chr(ScoreName(1)) & Chr(ScoreName(2)) & Chr(ScoreName(3)) & Chr(ScoreName(4)) & Chr(ScoreName(5)) & Chr(ScoreName(6)) & Chr(ScoreName(7)) & Chr(ScoreName(8)) & Chr(ScoreName(9))


            cypher = Replace(cypher, vbNullChar, "")

            ' The four bytes are weighted 16777216, 65536, 256 and 1, with Score(0) read from the
            ' highest position.
            StrPoints = FormatNumber(((Score(0) * 16777216000 / 1000) + (Score(1) * 65536) + (Score(2) * 256) + Score(3)), 0)

            ' Pads on the left to 15 characters for right alignment.
            Do While (Len(StrPoints) <= 14)
                StrPoints = " " & StrPoints
            Loop

            Console.WriteLine(Index & cypher & "   " & StrPoints)

        Next

    End Sub

    ''' <summary>
    ''' Same record walk and output as the other two readers, with the first record starting at
    ''' position 11633, so the records begin at 11633, 11665, 11697, 11729 and 11761.
    ''' </summary>
    Public Sub avs_110()
        Dim ScoreName(9) As Byte
        Dim ScoreAddr(9) As Integer
        Dim Score(3) As Byte
        Dim ScoreAddr2(3) As Integer
        Dim TheAddress As Integer
        Dim cypher As String
        Dim StrPoints As String
        Dim Index As String

        Index = ""
        ' Position of the first grand champion name byte.
        TheAddress = 11633
        For a = 0 To 4
            If (a = 0) Then
                Console.WriteLine("GRAND CHAMPION")
                Index = ""


                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                ' Last name byte 11642 plus 18 gives 11660, the most significant score byte of
                ' this first record.
                TheAddress = TheAddress + 18

                ' Score bytes read from 11660 down to 11657, leaving TheAddress at 11657 for the
                ' next step.
                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            If (a = 1) Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                Index = "#1 "


                ' 11657 + 8 = 11665, the first name byte of the first ranked record.
                TheAddress = TheAddress + 8
                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                TheAddress = TheAddress + 18

                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            If (a = 2) Then
                Index = "#2 "


                ' Second ranked record: names at 11697 to 11706, score bytes from 11724 down to
                ' 11721.
                TheAddress = TheAddress + 8
                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                TheAddress = TheAddress + 18

                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            If (a = 3) Then
                Index = "#3 "


                ' Third ranked record: names at 11729 to 11738, score bytes from 11756 down to
                ' 11753.
                TheAddress = TheAddress + 8
                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                TheAddress = TheAddress + 18

                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            If (a = 4) Then
                Index = "#4 "


                ' Fourth ranked record: names at 11761 to 11770, score bytes from 11788 down to
                ' 11785.
                TheAddress = TheAddress + 8
                ScoreAddr(0) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(1) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(2) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(3) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(4) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(5) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(6) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(7) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(8) = TheAddress
                TheAddress = TheAddress + 1
                ScoreAddr(9) = TheAddress
                TheAddress = TheAddress + 18

                ScoreAddr2(0) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(1) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(2) = TheAddress
                TheAddress = TheAddress - 1
                ScoreAddr2(3) = TheAddress

            End If

            ' Reads the ten name bytes at the positions set by the branch chosen for this pass.
            FileGet(1, ScoreName(0), ScoreAddr(0))
            FileGet(1, ScoreName(1), ScoreAddr(1))
            FileGet(1, ScoreName(2), ScoreAddr(2))
            FileGet(1, ScoreName(3), ScoreAddr(3))
            FileGet(1, ScoreName(4), ScoreAddr(4))
            FileGet(1, ScoreName(5), ScoreAddr(5))
            FileGet(1, ScoreName(6), ScoreAddr(6))
            FileGet(1, ScoreName(7), ScoreAddr(7))
            FileGet(1, ScoreName(8), ScoreAddr(8))
            FileGet(1, ScoreName(9), ScoreAddr(9))

            FileGet(1, Score(0), ScoreAddr2(0))
            FileGet(1, Score(1), ScoreAddr2(1))
            FileGet(1, Score(2), ScoreAddr2(2))
            FileGet(1, Score(3), ScoreAddr2(3))

            ' Same first-zero latch as in the other readers: once set, every later name byte of
            ' this entry is cleared.
            Dim SCornyBully8 As Integer = 0
            For b = 0 To 9

                If (ScoreName(b) = 0) Then
                    SCornyBully8 = 1
                End If

                If (SCornyBully8 = 1) Then
                    ScoreName(b) = 0
                End If
            Next

            cypher = Chr(ScoreName(0)) & Chr(ScoreName(1)) & Chr(ScoreName(2)) & Chr(ScoreName(3)) & Chr(ScoreName(4)) & Chr(ScoreName(5)) & Chr(ScoreName(6)) & Chr(ScoreName(7)) & Chr(ScoreName(8)) & Chr(ScoreName(9))


            ' Only null characters are removed; any other byte, printable or not, stays in the
            ' printed name.
            cypher = Replace(cypher, vbNullChar, "")

            ' A score with all four bytes zero prints as 0, padded to 15 characters.
            StrPoints = FormatNumber(((Score(0) * 16777216000 / 1000) + (Score(1) * 65536) + (Score(2) * 256) + Score(3)), 0)

            Do While (Len(StrPoints) <= 14)
                StrPoints = " " & StrPoints
            Loop

            ' Grand champion lines carry no prefix; ranked lines start with #1 to #4.
            Console.WriteLine(Index & cypher & "   " & StrPoints)

        Next

    End Sub

End Module
