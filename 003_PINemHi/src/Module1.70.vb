Partial Module Module1

    ''' <summary>
    ''' Prints all 19 leaderboard entries from the dump open as file number 1. Entries are fixed
    ''' 32-byte records starting at 13793, with a ten-byte name at +0 and a four-byte score at +24.
    ''' The combo champion has a one-byte count at +24 instead. Index 0 is the grand champion, 1 to
    ''' 4 are the high scores, 5 is the combo champion and 6 to 18 are the song champions.
    ''' </summary>
    Public Sub acd_152h()

        ' Holds the rank prefix that goes in front of the player name on score lines. Each branch
        ' sets it before the print step reads it, so a value never carries over from the previous
        ' entry.
        Dim stext As String
        ' Ten elements, 0 to 9, because a Visual Basic array bound is the upper index. This
        ' matches the ten-byte name field that each branch addresses.
        Dim nameBytes(9) As Byte
        ' Rebuilt from nameBytes on every pass. It is never appended to, so each entry's name
        ' stands alone.
        Dim playerName As String
        ' Each entry's branch rewrites all ten slots before the reads. A stale name position
        ' therefore never reaches FileGet.
        Dim nameOffsets() As Integer
        ' Set only on the four-byte score path. The combo entry never reads or prints it.
        Dim hiscore As String
        ' Receives the four score bytes with the highest address first, so element 0 is the most
        ' significant byte.
        Dim scoreBytes(3) As Byte
        ' Unlike the name positions, only slot 0 is rewritten by the combo branch. Slots 1 to 3
        ' keep whatever the previous branch stored.
        Dim scoreOffsets() As Integer
        ' Re-created with ten slots, which is the same size that the name byte buffer needs.
        nameOffsets = New Integer(9) {}
        ' Four slots, one per score byte, all filled by every ordinary branch.
        scoreOffsets = New Integer(3) {}
        ' Starts empty, and the grand champion branch sets it empty again. Nothing is printed
        ' before the first branch assigns it.
        stext = ""

        'bin dump -- acd, 185K, offset decimal 13793
        Dim offset As Integer = 13793
        ' Drives both the branch that computes positions and the choice of print path after the
        ' reads. Every test below compares against it.
        Dim index As Integer
        ' Each branch moves offset relative to where the previous branch left it, so the entries
        ' must run in this order. Removing or reordering an index shifts every later entry. For
        ' example, index 18 starts at 13793 + 18 * 32 = 14369.
        For index = 0 To 18

            ' Index 0 uses offset as it stands, 13793, for the first name byte. Every later branch
            ' first steps forward from the previous entry's score position. The If blocks are
            ' separate, not ElseIf, so all nineteen tests run on each pass, but only the matching
            ' block moves offset.
            If index = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                ' The grand champion prints with no rank prefix.
                stext = ""
                nameOffsets(0) = offset
                ' Name positions step by one, so the ten slots cover record start to record start
                ' plus 9 with no gaps.
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                ' After the tenth name byte, offset sits at record start + 9, so adding 18 lands
                ' on +27, the highest score byte. The three decrements then walk down to +24. For
                ' the grand champion, the name is at 13793 to 13802 and the score bytes are at
                ' 13820, 13819, 13818 and 13817.
                offset = offset + 18
                ' Slot 0 gets +27 and is read into scoreBytes(0), which the score formula weights
                ' highest.
                scoreOffsets(0) = offset
                ' Score bytes are read from the highest address down, so scoreBytes(0) is the most
                ' significant byte and the stored value is little-endian at +24 to +27.
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                ' Leaves offset at +24 of this record, which for the grand champion is 13817. The
                ' next branch's step of 8 depends on this.
                scoreOffsets(3) = offset
            End If

            ' The blank line and HIGH SCORES heading print once, before rank 1. Indexes 2 to 4
            ' print no heading and appear under this one.
            If index = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                ' The trailing space separates the rank from the name, so rank 1 prints as "#1 "
                ' followed directly by the name.
                stext = "#1 "
                ' Offset still points at +24 of the previous record, so adding 8 reaches the next
                ' record start. For example, 13817 + 8 = 13825 = 13793 + 32.
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Rank 2 starts at 13849 + 8 = 13857. Its name covers 13857 to 13866 and its score
            ' bytes are read from 13884 down to 13881.
            If index = 2 Then
                ' Overwrites "#1 ", which is why each ranked branch must set its own prefix.
                stext = "#2 "
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Rank 3 starts at 13881 + 8 = 13889. Its name covers 13889 to 13898 and its score
            ' bytes run from 13916 down to 13913.
            If index = 3 Then
                stext = "#3 "
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Rank 4 starts at 13913 + 8 = 13921. Its name covers 13921 to 13930, and its score
            ' walk stores 13948, 13947, 13946 and 13945. The combo branch reuses the last three of
            ' these.
            If index = 4 Then
                stext = "#4 "
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' The combo record starts at 13945 + 8 = 13953, which equals 13793 + 5 * 32. The name
            ' walk ends with offset at 13962 because no score walk follows in this branch.
            If index = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                ' Cleared for consistency, although the combo print path does not include stext.
                stext = ""
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                ' The combo count is a single byte at 13977, which is this record's start (13953)
                ' plus 24. Offset is left on the last name byte, which is why the next entry adds
                ' 23 instead of 8. scoreOffsets(1) to (3) keep the previous entry's positions.
                scoreOffsets(0) = 13977
            End If

            If index = 6 Then
                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")
                stext = ""
                ' Offset sits on the combo record's last name byte (13962), so adding 23 reaches
                ' the next 32-byte record at 13985.
                offset = offset + 23
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' From here on each song branch uses the ordinary step of 8. This record starts at
            ' 14009 + 8 = 14017, where 14009 is +24 of the record at 13985.
            If index = 7 Then
                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")
                stext = ""
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Starts at 14049. Each further song branch adds another 32, because the +9, +18, -3
            ' and +8 steps sum to 32.
            If index = 8 Then
                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
                stext = ""
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Starts at 14081, with its name at 14081 to 14090 and its score bytes at 14108 down
            ' to 14105.
            If index = 9 Then
                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")
                stext = ""
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Starts at 14113. This depends on every earlier branch having run exactly once and in
            ' order.
            If index = 10 Then
                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")
                stext = ""
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Starts at 14145, which is 13793 + 11 * 32.
            If index = 11 Then
                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")
                stext = ""
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Starts at 14177, with its score bytes read from 14204 down to 14201.
            If index = 12 Then
                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
                stext = ""
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Starts at 14209, which is 13793 + 13 * 32.
            If index = 13 Then
                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")
                stext = ""
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Starts at 14241, with its name at 14241 to 14250.
            If index = 14 Then
                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")
                stext = ""
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Starts at 14273, with its score bytes at 14300 down to 14297.
            If index = 15 Then
                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")
                stext = ""
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Starts at 14305, which is 13793 + 16 * 32.
            If index = 16 Then
                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
                stext = ""
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Starts at 14337, with its name at 14337 to 14346.
            If index = 17 Then
                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
                stext = ""
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' The last record starts at 14369, and its score bytes sit at 14396 down to 14393.
            ' Offset is left at 14393 and is not used after the loop. In every record, bytes +10
            ' to +23 and +28 to +31 are never read.
            If index = 18 Then
                Console.WriteLine()
                Console.WriteLine("SONG JACKPOT CHAMPION")
                stext = ""
                offset = offset + 8
                nameOffsets(0) = offset
                offset = offset + 1
                nameOffsets(1) = offset
                offset = offset + 1
                nameOffsets(2) = offset
                offset = offset + 1
                nameOffsets(3) = offset
                offset = offset + 1
                nameOffsets(4) = offset
                offset = offset + 1
                nameOffsets(5) = offset
                offset = offset + 1
                nameOffsets(6) = offset
                offset = offset + 1
                nameOffsets(7) = offset
                offset = offset + 1
                nameOffsets(8) = offset
                offset = offset + 1
                nameOffsets(9) = offset
                offset = offset + 18
                scoreOffsets(0) = offset
                offset = offset - 1
                scoreOffsets(1) = offset
                offset = offset - 1
                scoreOffsets(2) = offset
                offset = offset - 1
                scoreOffsets(3) = offset
            End If

            ' Each call reads one byte, since the target is a Byte element, from file number 1 at
            ' the computed position. File 1 must already be open when this method runs.
            FileGet(1, nameBytes(0), nameOffsets(0))
            ' Each call names its own position, so the order of the reads does not matter and no
            ' read depends on where the previous one left the file. The heading for this entry has
            ' already been printed, so a read that throws leaves a heading with no entry line
            ' under it.
            FileGet(1, nameBytes(1), nameOffsets(1))
            FileGet(1, nameBytes(2), nameOffsets(2))
            FileGet(1, nameBytes(3), nameOffsets(3))
            FileGet(1, nameBytes(4), nameOffsets(4))
            FileGet(1, nameBytes(5), nameOffsets(5))
            FileGet(1, nameBytes(6), nameOffsets(6))
            FileGet(1, nameBytes(7), nameOffsets(7))
            FileGet(1, nameBytes(8), nameOffsets(8))
            ' Every pass reads all ten bytes, even when the name ends early. The zero-byte
            ' handling below, not the read, decides how many bytes become part of the name.
            FileGet(1, nameBytes(9), nameOffsets(9))

            ' All four score bytes are read on every pass, including index 5. There only
            ' scoreOffsets(0) belongs to the current entry and the other three repeat the previous
            ' entry's positions.
            FileGet(1, scoreBytes(0), scoreOffsets(0))
            ' For the combo entry, slots 1 to 3 still hold rank 4's positions, so these reads
            ' fetch 13947, 13946 and 13945. The combo line never prints those bytes.
            FileGet(1, scoreBytes(1), scoreOffsets(1))
            FileGet(1, scoreBytes(2), scoreOffsets(2))
            ' The last byte read sits at +24, the lowest address of the score field. The formula
            ' gives it weight 1.
            FileGet(1, scoreBytes(3), scoreOffsets(3))

            ' From the first zero byte on, every byte is forced to zero. The name therefore ends
            ' at the first NUL, and leftover bytes behind it never print. A zero first byte gives
            ' an empty name.
            Dim nameEnded As Integer = 0
            ' nameEnded, declared just above, is reset to 0 on every pass of the outer loop
            ' because its Dim has an initializer. A Dim inside a loop without an initializer keeps
            ' its value from the previous pass, so one short name would then blank every later
            ' name.
            Dim pos As Integer
            For pos = 0 To 9
                ' The byte is tested before the zeroing step runs, so the first zero sets the flag
                ' on its own pass. A name with no zero keeps all ten bytes and prints at full
                ' length.
                If nameBytes(pos) = 0 Then
                    nameEnded = 1
                End If
                ' Once the flag is set, every remaining position is cleared. With bytes A, B, 0, C
                ' the C becomes 0, and the name prints as AB.
                If nameEnded = 1 Then
                    nameBytes(pos) = 0
                End If
            Next
            ' Chr maps each byte to one character. Byte values above 127 come out according to the
            ' current ANSI code page.
            playerName = Chr(nameBytes(0)) & Chr(nameBytes(1)) & Chr(nameBytes(2)) & Chr(nameBytes(3)) & Chr(nameBytes(4)) & Chr(nameBytes(5)) & Chr(nameBytes(6)) & Chr(nameBytes(7)) & Chr(nameBytes(8)) & Chr(nameBytes(9))
            ' Removing Chr(0) drops the zeros set by the loop above, so names shorter than ten
            ' characters print without filler.
            playerName = Replace(playerName, Chr(0), "")
            ' The combo entry prints only its single count byte, unformatted and unpadded, in
            ' place of a four-byte score.
            If index = 5 Then
                ' scoreBytes(0) is a Byte, so the concatenation gives its decimal value, 0 to 255.
                ' For the name ABC and a count byte of 42 the line reads "ABC   42 COMBOS", with
                ' no rank prefix and no padding.
                Console.WriteLine(playerName & "   " & scoreBytes(0) & " COMBOS")
            End If
            ' Every index except 5 takes the four-byte score path. Index 5 must stay out of this
            ' list. Otherwise its name would print a second time with a score built partly from
            ' the previous entry's byte positions.
            If index = 0 Or index = 1 Or index = 2 Or index = 3 Or _
                index = 4 Or index = 6 Or index = 7 Or index = 8 Or _
                index = 9 Or index = 10 Or index = 11 Or index = 12 Or _
                index = 13 Or index = 14 Or index = 15 Or index = 16 Or _
                index = 17 Or index = 18 Then
                ' The four bytes form one unsigned 32-bit score with scoreBytes(0) as the highest
                ' byte. Because 16777216000 is a Long literal, 255 times that weight cannot
                ' overflow Integer. Dividing by 1000 gives the 16777216 weight and makes the sum a
                ' Double. Example: bytes 1, 2, 3, 4 give 16777216 + 131072 + 768 + 4 = 16909060.
                ' FormatNumber groups the digits with the current culture's separator, for example
                ' as 16,909,060.
                hiscore = FormatNumber((scoreBytes(0) * 16777216000 / 1000 + scoreBytes(1) * 65536 + scoreBytes(2) * 256) + scoreBytes(3), 0)
                ' Left-pads to 15 characters so scores line up as a right-aligned column. With a
                ' one-character group separator the largest value, 4,294,967,295, is 13
                ' characters, so every score gets at least two leading spaces.
                Do While (Len(hiscore) <= 14)
                    ' Each pass prepends one space until the length reaches 15. For example,
                    ' 16,909,060 is ten characters, so it gets five spaces. A value already 15
                    ' characters or longer is left as it is.
                    hiscore = " " + hiscore
                Loop
                ' stext carries the "#1 " to "#4 " rank prefix for the high scores and is empty
                ' for every other heading.
                Console.WriteLine(stext & playerName & "   " & hiscore)
            End If

        Next index

    End Sub

End Module
