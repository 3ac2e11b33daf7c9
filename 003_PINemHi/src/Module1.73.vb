' Reads a fixed table of name-and-score records from the file already open as number 1 and prints
' them to the console as a ranked score listing. A single method walks eighteen entries. For each
' entry it moves a running cursor to that entry's byte positions and prints a heading where one is
' due. It then pulls ten name bytes and four score bytes with FileGet, cuts the name at its first
' zero byte, and prints either a grouped, right-aligned score or, for one entry, a plain count.
' The cursor carries over from entry to entry, so the blocks depend on running in loop order.
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Reflection
Partial Module Module1
    ''' <summary>
    ''' Expects file number 1 to be open for FileGet before the call. Entries sit 32 bytes apart
    ''' starting at position 12929: the name takes the first ten positions of a block, and the score
    ''' bytes sit at offsets 27 down to 24 of that block.
    ''' </summary>
    Public Sub acd_121()
        ' Holds the ten raw name bytes of the current entry; FileGet fills them, and the loop
        ' below zeroes everything from the first zero byte on.
        Dim l(9) As Byte
        Dim jj As Integer
        Dim zq As String
        ' Positions of the ten name bytes; every entry block fills them with ten consecutive
        ' values of jj.
        Dim lpo(9) As Integer
        Dim ert1 As String
        ' Positions of the four score bytes in descending order, so scr(0) points at the byte that
        ' ends up most significant.
        Dim scr(3) As Integer
        ' Score bytes read from the scr positions; when the score is assembled, scb(0) is weighted
        ' by 16777216 and scb(3) by 1.
        Dim scb(3) As Byte
        zq = ""
        ' Running position cursor. Each entry block moves it forward from wherever the previous
        ' block left it, so changing one block's steps shifts every block after it.
        jj = 12929
        ' Eighteen iterations, one per stored entry; exactly one of the If blocks below matches
        ' each value of lpo1.
        For lpo1 = 0 To 17
            ' Entry 0 starts at the initial cursor with no forward step, so its name bytes are
            ' read from 12929 to 12938.
            If lpo1 = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                zq = ""
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                ' Skipping 18 from the last name byte, 12938, reaches 12956, which is 27 past the
                ' block start and holds the top score byte; the next lines step back down to
                ' 12953.
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If

            ' Entries 1 to 4 share one heading, printed only before the first of them, and each
            ' carries a rank prefix in zq.
            If lpo1 = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                zq = "#1 "
                ' The cursor sits on the lowest score byte of the previous entry, 24 past its
                ' start, so adding 8 lands on the next 32-byte block: 12953 + 8 = 12961.
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            ' Rank 2 block, starting at 12929 + 2 × 32 = 12993.
            If lpo1 = 2 Then
                zq = "#2 "
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If

            ' Rank 3 block, starting at 13025, with score bytes from 13052 down to 13049.
            If lpo1 = 3 Then
                zq = "#3 "
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            ' Rank 4 block, starting at 13057; it leaves the cursor at 13081, which the combo
            ' entry steps from.
            If lpo1 = 4 Then
                zq = "#4 "
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            ' The combo entry block starts at 13089, with names at 13089 to 13098. Its score is a
            ' single byte at a fixed position, so the cursor stays on the last name byte instead
            ' of moving past the score area.
            If lpo1 = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                zq = ""
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                ' Only scr(0) is set here; scr(1) to scr(3) keep the rank 4 positions. Those bytes
                ' are still read below, but only scb(0) is printed for this entry.
                scr(0) = 13113
            End If
            If lpo1 = 6 Then
                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")
                zq = ""
                ' The combo block left the cursor on 13098, its last name byte, so this step is 23
                ' rather than 8 to reach the next 32-byte boundary: 13098 + 23 = 13121.
                jj = jj + 23
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            ' From here on, every entry uses the standard step of 8 and the same layout, with its
            ' own heading and no rank prefix; this block starts at 13153.
            If lpo1 = 7 Then
                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")
                zq = ""
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            ' Block start 13185; score bytes from 13212 down to 13209.
            If lpo1 = 8 Then
                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
                zq = ""
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            If lpo1 = 9 Then
                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")
                zq = ""
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            ' Block start 13249, which is 12929 + 10 × 32.
            If lpo1 = 10 Then
                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")
                zq = ""
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            If lpo1 = 11 Then
                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")
                zq = ""
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            If lpo1 = 12 Then
                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
                zq = ""
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            ' Block start 13345; score bytes from 13372 down to 13369.
            If lpo1 = 13 Then
                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")
                zq = ""
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            If lpo1 = 14 Then
                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")
                zq = ""
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            If lpo1 = 15 Then
                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")
                zq = ""
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            If lpo1 = 16 Then
                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
                zq = ""
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            ' Last entry: its block starts at 12929 + 17 × 32 = 13473, and its score bytes sit
            ' from 13500 down to 13497.
            If lpo1 = 17 Then
                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
                zq = ""
                jj = jj + 8
                lpo(0) = jj
                jj = jj + 1
                lpo(1) = jj
                jj = jj + 1
                lpo(2) = jj
                jj = jj + 1
                lpo(3) = jj
                jj = jj + 1
                lpo(4) = jj
                jj = jj + 1
                lpo(5) = jj
                jj = jj + 1
                lpo(6) = jj
                jj = jj + 1
                lpo(7) = jj
                jj = jj + 1
                lpo(8) = jj
                jj = jj + 1
                lpo(9) = jj
                jj = jj + 18
                scr(0) = jj
                jj = jj - 1
                scr(1) = jj
                jj = jj - 1
                scr(2) = jj
                jj = jj - 1
                scr(3) = jj
            End If
            ' Reads one byte into each name slot from the position computed for the current entry
            ' in file 1.
            FileGet(1, l(0), (lpo(0)))
            FileGet(1, l(1), (lpo(1)))
            FileGet(1, l(2), (lpo(2)))
            FileGet(1, l(3), (lpo(3)))
            FileGet(1, l(4), (lpo(4)))
            FileGet(1, l(5), (lpo(5)))
            FileGet(1, l(6), (lpo(6)))
            FileGet(1, l(7), (lpo(7)))
            FileGet(1, l(8), (lpo(8)))
            FileGet(1, l(9), (lpo(9)))
            ' Declared inside the loop, so each entry starts with a fresh formatted score string.
            Dim ok As String
            ' Score bytes are read for every entry, including the combo entry, whose printed value
            ' uses scb(0) alone.
            FileGet(1, scb(0), (scr(0)))
            FileGet(1, scb(1), (scr(1)))
            FileGet(1, scb(2), (scr(2)))
            FileGet(1, scb(3), (scr(3)))
            Dim lpo2 As Integer
            ' This flag is set once a zero byte is seen. After that, every later name byte is
            ' forced to zero, so bytes stored after the terminator never reach the printed name.
            lpo2 = 0
            For lpo22 = 0 To 9
                ' The test runs before the clear, so the terminator and everything after it end up
                ' zero; for example, bytes 65, 66, 0, 67 become 65, 66, 0, 0.
                If l(lpo22) = 0 Then
                    lpo2 = 1
                End If
                If lpo2 = 1 Then
                    l(lpo22) = 0
                End If
            Next lpo22
            ' Chr turns each byte into a character. The zeros still present here are stripped on
            ' the next line, so a ten-byte name with no zero prints all ten characters, and a zero
            ' first byte gives an empty name.
            ert1 = Chr(l(0)) & Chr(l(1)) & Chr(l(2)) & Chr(l(3)) & Chr(l(4)) & Chr(l(5)) & Chr(l(6)) & Chr(l(7)) & Chr(l(8)) & Chr(l(9))
            ert1 = Replace(ert1, Chr(0), "")
            ' The combo entry prints its single byte as a count from 0 to 255, with no padding or
            ' digit grouping.
            If lpo1 = 5 Then Console.WriteLine(ert1 & "   " & scb(0) & " COMBOS")
            ' Every entry except the combo entry, number 5, takes the four-byte score path.
            If lpo1 = 0 Or lpo1 = 1 Or lpo1 = 2 Or lpo1 = 3 Or lpo1 = 4 Or lpo1 = 6 Or lpo1 = 7 Or lpo1 = 8 Or lpo1 = 9 Or lpo1 = 10 Or lpo1 = 11 Or lpo1 = 12 Or lpo1 = 13 Or lpo1 = 14 Or lpo1 = 15 Or lpo1 = 16 Or lpo1 = 17 Then
                ' Multiplying by 16777216000 and dividing by 1000 gives a weight of 16777216, so
                ' the four bytes form an unsigned 32-bit value with scb(0) most significant. For
                ' example, bytes 0, 1, 134, 160 give 65536 + 34304 + 160 = 100000. FormatNumber
                ' with zero decimals then adds the culture's group separators, giving 100,000
                ' where commas are used.
                ok = FormatNumber(((((scb(0) * 16777216000 / 1000) + (scb(1) * 65536)) + (scb(2) * 256)) + scb(3)), 0)
                ' Left-pads the formatted score with spaces until it is 15 characters long, so
                ' scores line up in one column; a string already longer than 14 characters is left
                ' unchanged.
                Do Until Len(ok) > 14
                    ok = " " & ok
                Loop
                ' zq supplies the rank prefix for entries 1 to 4 and is empty for all other
                ' entries; three spaces separate the name from the padded score.
                Console.WriteLine(zq & ert1 & "   " & ok)
            End If
        Next lpo1
    End Sub
End Module
