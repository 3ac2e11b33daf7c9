' Prints a series of score tables by reading fixed byte positions from the already-open file
' number 1 and writing them to the console. Each of the 19 loop passes picks one entry: a section
' header on some passes, a 10-byte name, and either a 4-byte score or, on pass 5 only, a single
' combo byte. The cursor x carries over from one pass to the next, so each pass's positions depend
' on where the previous pass left x. Entries sit 32 bytes apart, with the score stored 24 bytes
' after the start of the name.
Imports System.Math
Partial Module Module1
    ''' <summary>
    ''' Expects file number 1 to be open already, in a mode where the third FileGet argument is a
    ''' byte position; the routine only reads and leaves the file open.
    ''' </summary>
    Public Sub acd_130()
        Dim tempX As String
        Dim x As Integer
        ' Raw name bytes for the current entry; only the part before the first zero byte is
        ' printed.
        Dim Max(9) As Byte
        Dim MaxName As String
        ' Raw score bytes. ExtraBytes(0) is treated as the most significant byte and ExtraBytes(3)
        ' as the least.
        Dim ExtraBytes(3) As Byte
        ' File positions for the current entry: TempLoc holds the ten name bytes, and TempGC the
        ' four score bytes from most to least significant.
        Dim TempLoc(9) As Integer, TempGC(3) As Integer
        Dim tempS As String
        MaxName = ""
        ' x is a running file-position cursor shared by all passes. After each pass it sits 24
        ' bytes past that entry's name start, ready for the next pass to add 8.
        x = 13593
        For i = 0 To 18
            If i = 0 Then Console.WriteLine("GRAND CHAMPION")
            ' Pass 0 uses x unchanged, so the first name occupies positions 13593 to 13602.
            If i = 0 Then MaxName = "" : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 0 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            ' Adding 18 to the last name position (start+9) gives start+27, and the three
            ' decrements end at start+24. The highest position is therefore read as the most
            ' significant byte, so the score is a little-endian 4-byte value at start+24. For pass
            ' 0 those positions are 13620 down to 13617.
            If i = 0 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 0 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 1 Then Console.WriteLine() : Console.WriteLine("HIGH SCORES")
            ' From start+24 of the previous entry, adding 8 reaches the next entry's start 32
            ' bytes on: 13617+8 = 13625 for the "#1" entry. Every pass with +8 relies on the
            ' previous pass having left x at start+24.
            If i = 1 Then MaxName = "#1 " : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 1 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 1 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 1 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 2 Then MaxName = "#2 " : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 2 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 2 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 2 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 3 Then MaxName = "#3 " : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 3 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 3 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 3 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 4 Then MaxName = "#4 " : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 4 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 4 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 4 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 5 Then Console.WriteLine() : Console.WriteLine("COMBO CHAMPION")
            ' The combo entry starts at 13721+32 = 13753, following the fourth high score (13721).
            If i = 5 Then MaxName = "" : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 5 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            ' The combo count is one byte at 13777 = 13753+24, the same offset the score bytes
            ' use. TempGC(1..3) keep the previous pass's positions and are read but not printed. x
            ' stops at the last name byte, 13762, rather than start+24.
            If i = 5 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : TempGC(0) = 13777
            If i = 6 Then Console.WriteLine() : Console.WriteLine("BACK IN BLACK CHAMPION")
            ' Because pass 5 left x at start+9 instead of start+24, 23 is added instead of 8. This
            ' gives 13762+23 = 13785 = 13753+32, which restores the 32-byte stride for the
            ' remaining passes.
            If i = 6 Then MaxName = "" : x = x + 23 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 6 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 6 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 6 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 7 Then Console.WriteLine() : Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")
            If i = 7 Then MaxName = "" : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 7 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 7 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 7 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 8 Then Console.WriteLine() : Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
            If i = 8 Then MaxName = "" : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 8 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 8 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 8 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 9 Then Console.WriteLine() : Console.WriteLine("HELLS BELLS CHAMPION")
            If i = 9 Then MaxName = "" : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 9 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 9 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 9 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 10 Then Console.WriteLine() : Console.WriteLine("HIGHWAY TO HELL CHAMPION")
            If i = 10 Then MaxName = "" : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 10 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 10 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 10 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 11 Then Console.WriteLine() : Console.WriteLine("LET THERE BE ROCK CHAMPION")
            If i = 11 Then MaxName = "" : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 11 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 11 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 11 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 12 Then Console.WriteLine() : Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
            If i = 12 Then MaxName = "" : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 12 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 12 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 12 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 13 Then Console.WriteLine() : Console.WriteLine("THUNDERSTRUCK CHAMPION")
            If i = 13 Then MaxName = "" : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 13 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 13 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 13 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 14 Then Console.WriteLine() : Console.WriteLine("T.N.T. CHAMPION")
            If i = 14 Then MaxName = "" : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 14 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 14 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 14 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 15 Then Console.WriteLine() : Console.WriteLine("WAR MACHINE CHAMPION")
            If i = 15 Then MaxName = "" : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 15 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 15 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 15 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 16 Then Console.WriteLine() : Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
            If i = 16 Then MaxName = "" : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 16 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 16 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 16 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 17 Then Console.WriteLine() : Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
            If i = 17 Then MaxName = "" : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 17 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 17 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 17 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            If i = 18 Then Console.WriteLine() : Console.WriteLine("SONG JACKPOT CHAMPION")
            If i = 18 Then MaxName = "" : x = x + 8 : TempLoc(0) = x : x = x + 1 : TempLoc(1) = x : x = x + 1 : TempLoc(2) = x : x = x + 1 : TempLoc(3) = x
            If i = 18 Then x = x + 1 : TempLoc(4) = x : x = x + 1 : TempLoc(5) = x : x = x + 1 : TempLoc(6) = x : x = x + 1 : TempLoc(7) = x
            If i = 18 Then x = x + 1 : TempLoc(8) = x : x = x + 1 : TempLoc(9) = x : x = x + 18 : TempGC(0) = x : x = x - 1 : TempGC(1) = x
            If i = 18 Then x = x - 1 : TempGC(2) = x : x = x - 1 : TempGC(3) = x
            ' All fourteen reads happen on every pass, one byte each, at the positions chosen
            ' above for that pass.
            FileGet(1, Max(0), TempLoc(0))
            FileGet(1, Max(1), TempLoc(1))
            FileGet(1, Max(2), TempLoc(2))
            FileGet(1, Max(3), TempLoc(3))
            FileGet(1, Max(4), TempLoc(4))
            FileGet(1, Max(5), TempLoc(5))
            FileGet(1, Max(6), TempLoc(6))
            FileGet(1, Max(7), TempLoc(7))
            FileGet(1, Max(8), TempLoc(8))
            FileGet(1, Max(9), TempLoc(9))
            FileGet(1, ExtraBytes(0), TempGC(0))
            FileGet(1, ExtraBytes(1), TempGC(1))
            FileGet(1, ExtraBytes(2), TempGC(2))
            FileGet(1, ExtraBytes(3), TempGC(3))
            ' AendeS latches at the first zero byte, and every byte from there on is cleared. For
            ' example, bytes "AB", 0, "C" become "AB", 0, 0, so text after a terminator never
            ' reaches the output.
            Dim AendeS As Integer = 0
            For J = 0 To 9
                If Max(J) = 0 Then AendeS = 1
                If AendeS = 1 Then Max(J) = 0
            Next J
            tempX = Chr(Max(0)) & Chr(Max(1)) & Chr(Max(2)) & Chr(Max(3)) & Chr(Max(4)) & Chr(Max(5)) & Chr(Max(6)) & Chr(Max(7)) & Chr(Max(8)) & Chr(Max(9))
            ' Dropping the zero characters shortens the name to its real length; an all-zero name
            ' prints as an empty string.
            tempX = Replace(tempX, Chr(0), "")
            ' Pass 5 prints only the first combo byte, so the value shown ranges from 0 to 255.
            If i = 5 Then Console.WriteLine(tempX & "   " & ExtraBytes(0) & " COMBOS")
            ' The first term equals ExtraBytes(0)*16777216 and is computed through a Long literal
            ' and the / operator, so the sum is a Double. This keeps scores at or above 2^31 from
            ' overflowing; the largest value is 4,294,967,295. Example: bytes 0,1,2,3 give
            ' 65536+512+3 = 66051, formatted with group separators and no decimals.
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Or i = 6 Or i = 7 Or i = 8 Or i = 9 Or i = 10 Or i = 11 Or i = 12 Or i = 13 Or i = 14 Or i = 15 Or i = 16 Or i = 17 Or i = 18 Then tempS = FormatNumber(ExtraBytes(0) * 16777216000 / 1000 + ExtraBytes(1) * 65536 + ExtraBytes(2) * 256 + ExtraBytes(3), 0)
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Or i = 6 Or i = 7 Or i = 8 Or i = 9 Or i = 10 Or i = 11 Or i = 12 Or i = 13 Or i = 14 Or i = 15 Or i = 16 Or i = 17 Or i = 18 Then
                ' Left-pads the score to at least 15 characters so the scores line up in a
                ' right-aligned column; for instance, "66,051" (6 characters) gets 9 leading
                ' spaces. A longer string is left as is.
                Do Until Len(tempS) > 14
                    tempS = " " & tempS
                Loop
                ' MaxName is "#1 " to "#4 " only on passes 1 to 4; on every other pass it is
                ' empty, so only the name and score are printed.
                Console.WriteLine(MaxName & tempX & "   " & tempS)
            End If
        Next i
    End Sub
End Module
