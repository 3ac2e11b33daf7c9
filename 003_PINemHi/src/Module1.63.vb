' Reads twenty entries, each a name and a number, from the file already open as file number 1 and
' prints them to the console as a titled score table. On each pass of the loop one If line fills
' two arrays with the file positions of that entry's ten name bytes and four number bytes. The
' FileGet calls then read one byte from each position into matching byte buffers. The rest of the
' pass turns those bytes into a trimmed name and a right-aligned, digit-grouped number. A running
' position counter is carried from pass to pass, so the If lines depend on running in loop order
' from i = 0; entry 5 is printed as a one-byte combo count instead of a four-byte score.
Imports System
Imports System.Runtime
Imports Microsoft.VisualBasic
Imports System.Security.Cryptography

Imports System.Runtime.InteropServices


Partial Module Module1

    ''' <summary>
    ''' Takes no arguments and returns nothing; the only inputs are the bytes of file number 1,
    ''' which the caller must have opened before this runs, since nothing here opens or closes it.
    ''' </summary>
    Public Sub acd_165()
        ' Running file position: it starts at the first name byte of entry 0, and each If line
        ' moves it forward to build that entry's positions.
        Dim kaj As Integer
        ' Rank prefix printed before the name; "#1 " to "#4 " under HIGH SCORES, empty for every
        ' other entry.
        Dim helyezes As String
        ' Position array: HighScore(k) is the file position of the k-th name byte of the current
        ' entry, not a score value.
        Dim HighScore() As Integer
        ' Receives the ten raw name bytes read from the positions in HighScore.
        Dim HighScore2() As Byte = New Byte(9) {}
        Dim kuldehex As String
        ' Position array for the four number bytes; NemTomb(0) is the position of the most
        ' significant byte.
        Dim NemTomb() As Integer
        ' Receives the four number bytes, most significant first, read from the positions in
        ' NemTomb.
        Dim kuldecimu2() As Byte = New Byte(3) {}
        ReDim HighScore(9)
        ReDim NemTomb(3)
        helyezes = ""
        kaj = 13805
        Dim kuldecimu As String
        Dim i As Integer
        For i = 0 To 19
            ' Entry 0 layout, with the same arithmetic used by most later lines: name bytes at
            ' 13805..13814, then kaj + 18 = 13832, and the number bytes are taken downward at
            ' 13832, 13831, 13830, 13829. The bytes are stored low byte first in the file, and
            ' reading downward puts the high byte into kuldecimu2(0). kaj ends at 13829.
            If i = 0 Then Console.WriteLine("GRAND CHAMPION") : helyezes = "" : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            ' Adding 12 to the last number position gives the next name start, so entries are 36
            ' bytes apart: 13829 + 12 = 13841 for entry 1.
            If i = 1 Then Console.WriteLine() : Console.WriteLine("HIGH SCORES") : helyezes = "#1 " : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 2 Then helyezes = "#2 " : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 3 Then helyezes = "#3 " : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 4 Then helyezes = "#4 " : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            ' Entry 5 breaks the pattern: its names sit at 13985..13994, its number position is
            ' fixed at 14009, and only NemTomb(0) is set. NemTomb(1..3) keep entry 4's positions,
            ' and those bytes are read but not printed. kaj is left at the last name byte, 13994.
            If i = 5 Then Console.WriteLine() : Console.WriteLine("COMBO CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : NemTomb(0) = 14009
            ' Because entry 5 left kaj at its last name byte, this line adds 27 instead of 12:
            ' 13994 + 27 = 14021 for entry 6's names. The 36-byte stride resumes after this.
            If i = 6 Then Console.WriteLine() : Console.WriteLine("BACK IN BLACK CHAMPION") : helyezes = "" : kaj = kaj + 27 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 7 Then Console.WriteLine() : Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 8 Then Console.WriteLine() : Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 9 Then Console.WriteLine() : Console.WriteLine("HELLS BELLS CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 10 Then Console.WriteLine() : Console.WriteLine("HIGHWAY TO HELL CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 11 Then Console.WriteLine() : Console.WriteLine("LET THERE BE ROCK CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 12 Then Console.WriteLine() : Console.WriteLine("ROCK N ROLL TRAIN CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 13 Then Console.WriteLine() : Console.WriteLine("THUNDERSTRUCK CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 14 Then Console.WriteLine() : Console.WriteLine("T.N.T. CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 15 Then Console.WriteLine() : Console.WriteLine("WAR MACHINE CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 16 Then Console.WriteLine() : Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 17 Then Console.WriteLine() : Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 18 Then Console.WriteLine() : Console.WriteLine("SONG JACKPOT CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj
            If i = 19 Then Console.WriteLine() : Console.WriteLine("ENCORE CHAMPION") : helyezes = "" : kaj = kaj + 12 : HighScore(0) = kaj : kaj = kaj + 1 : HighScore(1) = kaj : kaj = kaj + 1 : HighScore(2) = kaj : kaj = kaj + 1 : HighScore(3) = kaj : kaj = kaj + 1 : HighScore(4) = kaj : kaj = kaj + 1 : HighScore(5) = kaj : kaj = kaj + 1 : HighScore(6) = kaj : kaj = kaj + 1 : HighScore(7) = kaj : kaj = kaj + 1 : HighScore(8) = kaj : kaj = kaj + 1 : HighScore(9) = kaj : kaj = kaj + 18 : NemTomb(0) = kaj : kaj = kaj - 1 : NemTomb(1) = kaj : kaj = kaj - 1 : NemTomb(2) = kaj : kaj = kaj - 1 : NemTomb(3) = kaj

            ' With FileGet into a Byte, exactly one byte is read at each given position. In Binary
            ' mode the record number is a 1-based byte position.
            FileGet(1, HighScore2(0), HighScore(0))
            FileGet(1, HighScore2(1), HighScore(1))
            FileGet(1, HighScore2(2), HighScore(2))
            FileGet(1, HighScore2(3), HighScore(3))
            FileGet(1, HighScore2(4), HighScore(4))
            FileGet(1, HighScore2(5), HighScore(5))
            FileGet(1, HighScore2(6), HighScore(6))
            FileGet(1, HighScore2(7), HighScore(7))
            FileGet(1, HighScore2(8), HighScore(8))
            FileGet(1, HighScore2(9), HighScore(9))
            ' Number bytes are read after the name bytes. The order does not matter for the
            ' result, since each call names its own position.
            FileGet(1, kuldecimu2(0), NemTomb(0))
            FileGet(1, kuldecimu2(1), NemTomb(1))
            FileGet(1, kuldecimu2(2), NemTomb(2))
            FileGet(1, kuldecimu2(3), NemTomb(3))

            ' maiumaio switches on at the first zero byte and stays on, so every byte after the
            ' first terminator is also zeroed. For example, bytes for "AB", 0, "X", ... become
            ' "AB" followed only by zeros.
            Dim maiumaio As Integer = 0
            For iiiiiiiiii As Integer = 0 To 9
                If HighScore2(iiiiiiiiii) = 0 Then maiumaio = 1
                If maiumaio = 1 Then
                    HighScore2(iiiiiiiiii) = 0
                End If
            Next
            ' Each byte becomes one character through Chr, using the default ANSI code page for
            ' values above 127.
            kuldehex = Chr(HighScore2(0)) & Chr(HighScore2(1)) & Chr(HighScore2(2)) & Chr(HighScore2(3)) & Chr(HighScore2(4)) & Chr(HighScore2(5)) & Chr(HighScore2(6)) & Chr(HighScore2(7)) & Chr(HighScore2(8)) & Chr(HighScore2(9))
            ' Removing the null characters leaves only the text before the first zero byte; an
            ' entry whose first byte is zero prints an empty name.
            kuldehex = Replace(kuldehex, vbNullChar, "")

            ' The combo entry prints only the single byte kuldecimu2(0), so its count ranges from
            ' 0 to 255.
            If i = 5 Then Console.WriteLine(kuldehex & "   " & kuldecimu2(0) & " COMBOS")

            ' Every entry except the combo entry (i = 5) takes the four-byte path.
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Or i = 6 Or i = 7 Or i = 8 Or i = 9 Or i = 10 Or i = 11 Or i = 12 Or i = 13 Or i = 14 Or i = 15 Or i = 16 Or i = 17 Or i = 18 Or i = 19 Then
                ' Combines the bytes big-endian into a value from 0 to 4294967295, with
                ' 16777216000 / 1000 equal to 2^24. The Long literal makes the product Long and
                ' the division makes it Double, so a top byte of 128 or more does not overflow
                ' Integer as Byte * 16777216 would. Example: bytes 0, 1, 2, 3 give 65536 + 512 + 3
                ' = 66051, which FormatNumber with 0 decimals groups by the current culture, e.g.
                ' "66,051".
                kuldecimu = FormatNumber((kuldecimu2(0) * 16777216000 / 1000) + (kuldecimu2(1) * 65536) + (kuldecimu2(2) * 256) + kuldecimu2(3), 0)
                ' Left-pads with spaces until the text is 15 characters, so the numbers line up on
                ' their right edge; longer text is left as it is.
                While Len(kuldecimu) <= 14
                    kuldecimu = " " & kuldecimu
                End While
                ' Prints the optional rank, the name, three spaces and the padded number on one
                ' line; section titles were already printed by the If lines above.
                Console.WriteLine(helyezes & kuldehex & "   " & kuldecimu)
            End If

        Next

    End Sub


End Module
