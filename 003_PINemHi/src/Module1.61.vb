' Reads a leaderboard from the file open as number 1 and prints it to the console as plain text.
' Each routine walks a fixed run of records, one record per loop pass. For each record it builds
' the byte positions of a 10-byte name and a 4-byte score into arrays, then reads one byte at a
' time with FileGet. The name is cut at its first zero byte, and the score bytes are combined with
' the last-read byte as the most significant. The running cursor c carries each record's end
' position into the next pass, so the If blocks must run in loop order. Both routines need file
' number 1 to be open before they are called.
Partial Module Module1

    ''' <summary>
    ''' Prints one grand champion followed by four ranked high scores. It reads five records that
    ''' start 32 bytes apart, beginning at position 12009.
    ''' </summary>
    Public Sub avs_140()
        ' Running byte-position cursor. Each pass moves it forward from where the previous pass
        ' left it, so its value depends on every earlier pass.
        Dim c As Integer
        Dim nm$
        ' Positions of the ten name bytes, one per character, filled in ascending order.
        Dim addrs() As Integer
        ' Receives the ten raw name bytes for the current record, one per element of addrs.
        Dim nmA(9) As Byte
        ' Positions of the four score bytes, filled in descending order so that xj(0) holds the
        ' highest address.
        Dim xj() As Integer
        Dim r As String
        ' Receives the four raw score bytes, with scA(0) read from the highest address.
        Dim scA(3) As Byte
        ReDim addrs(9)
        ReDim xj(3)
        nm$ = ""
        ' Position of the first name byte of the first record.
        c = 12009
        ' Pass 0 is the champion and passes 1 to 4 are the numbered high scores; exactly one If
        ' block below matches each pass.
        For I As Integer = 0 To 4
            ' The first record starts exactly at the initial cursor, so this block sets no offset
            ' before the name positions.
            If I = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                nm$ = ""
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                ' Jumps from the last name byte (record start + 9) to record start + 27. For
                ' example, 12018 + 18 = 12036.
                c = c + 18
                ' Filling downward puts the score's highest address in xj(0), so the bytes are
                ' stored lowest byte first in the file: 12036, 12035, 12034, 12033.
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                ' The cursor ends at record start + 24, the lowest score byte. Every later block
                ' steps forward from here.
                xj(3) = c

            End If
            If I = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                nm$ = "#1 "
                ' Steps 8 past record start + 24, which gives a 32-byte stride: 12033 + 8 = 12041
                ' = 12009 + 32.
                c = c + 8
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 2 Then
                nm$ = "#2 "
                ' Same layout as the #1 record, starting at 12073 (12009 + 2 × 32).
                c = c + 8
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 3 Then
                nm$ = "#3 "
                ' Starts at 12105 (12009 + 3 × 32).
                c = c + 8
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 4 Then
                nm$ = "#4 "
                ' Last record, starting at 12137 (12009 + 4 × 32). Its score bytes sit at 12161 to
                ' 12164.
                c = c + 8
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            ' Each FileGet reads one byte from file number 1 at the given position into the array
            ' element. The reads depend only on the positions set above, not on their order.
            FileGet(1, nmA(0), addrs(0))
            FileGet(1, nmA(1), addrs(1))
            FileGet(1, nmA(2), addrs(2))
            FileGet(1, nmA(3), addrs(3))
            FileGet(1, nmA(4), addrs(4))
            FileGet(1, nmA(5), addrs(5))
            FileGet(1, nmA(6), addrs(6))
            FileGet(1, nmA(7), addrs(7))
            FileGet(1, nmA(8), addrs(8))
            FileGet(1, nmA(9), addrs(9))
            ' Score bytes. scA(0) comes from xj(0), the highest address, and so becomes the most
            ' significant byte below.
            FileGet(1, scA(0), xj(0))
            FileGet(1, scA(1), xj(1))
            FileGet(1, scA(2), xj(2))
            FileGet(1, scA(3), xj(3))
            ' Becomes 1 at the first zero byte and stays 1 for the rest of the name.
            Dim x As Integer = 0
            For k As Integer = 0 To 9
                ' Once a zero byte is seen, every later byte is forced to zero. For example, bytes
                ' 65, 66, 0, 67 become 65, 66, 0, 0, so any leftover characters after the
                ' terminator are dropped.
                If nmA(k) = 0 Then
                    x = 1
                End If
                If x = 1 Then
                    nmA(k) = 0
                End If
            Next k
            ' Turns each byte into a character with Chr. Zero bytes become Chr(0) and are removed
            ' on the next line.
            Dim ne As String = Chr(nmA(0)) & Chr(nmA(1)) & Chr(nmA(2)) & Chr(nmA(3)) & Chr(nmA(4)) & Chr(nmA(5)) & Chr(nmA(6)) & Chr(nmA(7)) & Chr(nmA(8)) & Chr(nmA(9))
            ' After the truncation above, all Chr(0) characters sit at the end, so removing them
            ' leaves the name up to its first zero byte. A name whose first byte is zero becomes
            ' an empty string.
            ne = Replace(ne, Chr(0), "")
            ' Combines the four bytes big-endian with scA(0) as the top byte. The Long literal
            ' makes that product Long and the division makes it Double, so scA(0) = 255 gives
            ' 4,278,190,080 without Integer overflow. For example, bytes 0, 1, 2, 3 give 65536 +
            ' 512 + 3 = 66051, formatted with no decimals and with the current culture's group
            ' separator.
            r = FormatNumber(scA(0) * 16777216000 / 1000 + scA(1) * 65536 + scA(2) * 256 + scA(3), 0)
            ' Left-pads the score to at least 15 characters so the numbers right-align. A string
            ' already longer than 14 is left unchanged.
            Do Until Len(r) > 14
                r = " " & r
            Loop
            ' The champion line has an empty prefix, and the high-score lines carry "#1 " to "#4
            ' ".
            Console.WriteLine(nm$ & ne & "   " & r)
        Next I
    End Sub


    ''' <summary>
    ''' Prints the champion and four high scores, then a combo count and fourteen further titled
    ''' champions. It reads twenty records that start 36 bytes apart, beginning at position 13837.
    ''' </summary>
    Public Sub acd_168()
        Dim c As Integer
        Dim nm$
        Dim addrs() As Integer
        Dim nmA(9) As Byte
        Dim xj() As Integer
        Dim r As String
        Dim scA(3) As Byte
        ReDim addrs(9)
        ReDim xj(3)
        nm$ = ""
        ' Position of the first name byte of the first of the twenty records.
        c = 13837
        ' Passes 0 to 4 mirror the layout above. Pass 5 holds a one-byte combo count, and passes 6
        ' to 19 each print a titled champion score.
        For I As Integer = 0 To 19
            If I = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                nm$ = ""
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                ' As above, this moves from record start + 9 to record start + 27, the highest
                ' score byte: 13846 + 18 = 13864.
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c

            End If
            If I = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                nm$ = "#1 "
                ' Steps 12 past record start + 24, giving a 36-byte stride: 13861 + 12 = 13873 =
                ' 13837 + 36.
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 2 Then
                nm$ = "#2 "
                ' Starts at 13909 (13837 + 2 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 3 Then
                nm$ = "#3 "
                ' Starts at 13945 (13837 + 3 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 4 Then
                nm$ = "#4 "
                ' Starts at 13981 (13837 + 4 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            ' The combo record starts at 14017 (13837 + 5 × 36). The cursor is not advanced past
            ' the name here, so c stays at 14026, the last name byte.
            If I = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                nm$ = ""
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                ' Only xj(0) is set, to 14041 = 14017 + 24, the record's lowest score byte. xj(1)
                ' to xj(3) keep their values from pass 4, so those reads refill scA(1) to scA(3)
                ' from the previous record, and this pass never uses them.
                xj(0) = 14041
            End If
            If I = 6 Then
                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")
                nm$ = ""
                ' Because pass 5 skipped the +18 step, this single +27 step covers the same
                ' distance (9 + 27 = 36) and keeps the stride: 14026 + 27 = 14053 = 14017 + 36.
                c = c + 27
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c

            End If
            If I = 7 Then
                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")
                nm$ = ""
                ' Back to the regular +12 step, since pass 6 ended at its record start + 24. This
                ' record starts at 14089.
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 8 Then
                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
                nm$ = ""
                ' Starts at 14125 (13837 + 8 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 9 Then
                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")
                nm$ = ""
                ' Starts at 14161 (13837 + 9 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 10 Then
                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")
                nm$ = ""
                ' Starts at 14197 (13837 + 10 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 11 Then
                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")
                nm$ = ""
                ' Starts at 14233 (13837 + 11 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 12 Then
                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
                nm$ = ""
                ' Starts at 14269 (13837 + 12 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 13 Then
                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")
                nm$ = ""
                ' Starts at 14305 (13837 + 13 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 14 Then
                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")
                nm$ = ""
                ' Starts at 14341 (13837 + 14 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 15 Then
                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")
                nm$ = ""
                ' Starts at 14377 (13837 + 15 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 16 Then
                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
                nm$ = ""
                ' Starts at 14413 (13837 + 16 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 17 Then
                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
                nm$ = ""
                ' Starts at 14449 (13837 + 17 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 18 Then
                Console.WriteLine()
                Console.WriteLine("SONG JACKPOT CHAMPION")
                nm$ = ""
                ' Starts at 14485 (13837 + 18 × 36).
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            If I = 19 Then
                Console.WriteLine()
                Console.WriteLine("ENCORE CHAMPION")
                nm$ = ""
                ' Last record, starting at 14521 (13837 + 19 × 36), with its score bytes at 14545
                ' to 14548.
                c = c + 12
                addrs(0) = c
                c = c + 1
                addrs(1) = c
                c = c + 1
                addrs(2) = c
                c = c + 1
                addrs(3) = c
                c = c + 1
                addrs(4) = c
                c = c + 1
                addrs(5) = c
                c = c + 1
                addrs(6) = c
                c = c + 1
                addrs(7) = c
                c = c + 1
                addrs(8) = c
                c = c + 1
                addrs(9) = c
                c = c + 18
                xj(0) = c
                c = c - 1
                xj(1) = c
                c = c - 1
                xj(2) = c
                c = c - 1
                xj(3) = c
            End If
            ' Same one-byte reads as in the routine above. On pass 5 the score reads use the mixed
            ' positions described there.
            FileGet(1, nmA(0), addrs(0))
            FileGet(1, nmA(1), addrs(1))
            FileGet(1, nmA(2), addrs(2))
            FileGet(1, nmA(3), addrs(3))
            FileGet(1, nmA(4), addrs(4))
            FileGet(1, nmA(5), addrs(5))
            FileGet(1, nmA(6), addrs(6))
            FileGet(1, nmA(7), addrs(7))
            FileGet(1, nmA(8), addrs(8))
            FileGet(1, nmA(9), addrs(9))
            FileGet(1, scA(0), xj(0))
            FileGet(1, scA(1), xj(1))
            FileGet(1, scA(2), xj(2))
            FileGet(1, scA(3), xj(3))
            ' Zero-terminator flag, reset on each pass so one record's truncation does not carry
            ' into the next.
            Dim x As Integer = 0
            For k As Integer = 0 To 9
                ' Clears every byte from the first zero onward, as in the routine above.
                If nmA(k) = 0 Then
                    x = 1
                End If
                If x = 1 Then
                    nmA(k) = 0
                End If
            Next k
            Dim ne As String = Chr(nmA(0)) & Chr(nmA(1)) & Chr(nmA(2)) & Chr(nmA(3)) & Chr(nmA(4)) & Chr(nmA(5)) & Chr(nmA(6)) & Chr(nmA(7)) & Chr(nmA(8)) & Chr(nmA(9))
            ' Leaves the name up to its first zero byte, or an empty string if the first byte is
            ' zero.
            ne = Replace(ne, Chr(0), "")
            ' The combo count is the single byte scA(0), printed as-is (0 to 255) with no grouping
            ' or padding.
            If I = 5 Then
                Console.WriteLine(ne & "   " & scA(0) & " COMBOS")
            End If
            ' Matches every pass except 5, so each record other than the combo record prints a
            ' formatted score.
            If I = 0 Or I = 1 Or I = 2 Or I = 3 Or I = 4 Or I = 6 Or I = 7 Or I = 8 Or I = 9 Or I = 10 Or I = 11 Or I = 12 Or I = 13 Or I = 14 Or I = 15 Or I = 16 Or I = 17 Or I = 18 Or I = 19 Then
                ' Same big-endian combination as in the routine above. For example, bytes 0, 0, 1,
                ' 0 give 256.
                r = FormatNumber(scA(0) * 16777216000 / 1000 + scA(1) * 65536 + scA(2) * 256 + scA(3), 0)
                ' Pads the score to at least 15 characters so the scores right-align.
                Do Until Len(r) > 14
                    r = " " & r
                Loop
                ' nm$ holds "#1 " to "#4 " only on passes 1 to 4. Every titled block resets it to
                ' empty, so the champion lines print the name alone.
                Console.WriteLine(nm$ & ne & "   " & r)
            End If
        Next I
    End Sub

End Module
