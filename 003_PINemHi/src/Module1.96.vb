' Reads stored high-score data from fixed positions of the file already open as file number 1 and
' prints it to the console. Each routine works alone: it sets byte positions, reads one byte per
' position with FileGet, decodes the bytes into initials or a score, and writes a heading followed
' by the formatted values. There are two score encodings. im_185 combines four bytes as a
' little-endian binary integer. The other routines treat each byte as two packed decimal digits
' and convert it through its hex text. No routine opens, closes or checks file 1, so the caller
' must open it with the expected layout before calling any of them.
Partial Module Module1

    ''' <summary>
    ''' Prints 13 entries in turn, each made of a 10-byte name and a 4-byte score. The headings come
    ''' first, with the ranked lines #1 to #4 under one heading and one unranked champion line under
    ''' each of the others. Every entry starts 32 bytes after the one before it, beginning at 11273.
    ''' </summary>
    Sub im_185()
        ' pircfg holds the ten name bytes of the current entry. pirhs holds its four score bytes,
        ' with pirhs(0) read from the highest address.
        Dim pircfg(9) As Byte
        Dim pirhs(3) As Byte
        Dim highscorepos(9) As Integer
        Dim highscorepos2(3) As Integer
        Dim array_line As String
        array_line = ""
        ' line is a running position carried across loop passes. Each branch moves it on from
        ' where the previous pass left it, so the branches must run in order of i.
        Dim line As Integer = 11273
        Dim scorez As String
        For i = 0 To 12

            ' For i = 0 the name bytes are 11273 to 11282. Adding 18 gives 11300, and counting
            ' down gives score positions 11300, 11299, 11298 and 11297. line ends at 11297.
            If i = 0 Then Console.WriteLine("GRAND CHAMPION") : array_line = "" : highscorepos(0) = line : line = line + 1 : highscorepos(1) = line : line = line + 1 : highscorepos(2) = line : line = line + 1 : highscorepos(3) = line : line = line + 1 : highscorepos(4) = line : line = line + 1 : highscorepos(5) = line : line = line + 1 : highscorepos(6) = line : line = line + 1 : highscorepos(7) = line : line = line + 1 : highscorepos(8) = line : line = line + 1 : highscorepos(9) = line : line = line + 18 : highscorepos2(0) = line : line = line - 1 : highscorepos2(1) = line : line = line - 1 : highscorepos2(2) = line : line = line - 1 : highscorepos2(3) = line
            ' Adding 8 to the last score position moves 11297 to 11305, which is 32 past the first
            ' entry's 11273. The name then occupies 11305 to 11314 and the score occupies 11332
            ' down to 11329. Each later branch repeats the same step.
            If i = 1 Then Console.WriteLine() : Console.WriteLine("HIGH SCORES") : array_line = "#1 " : line = line + 8 : highscorepos(0) = line : line = line + 1 : highscorepos(1) = line : line = line + 1 : highscorepos(2) = line : line = line + 1 : highscorepos(3) = line : line = line + 1 : highscorepos(4) = line : line = line + 1 : highscorepos(5) = line : line = line + 1 : highscorepos(6) = line : line = line + 1 : highscorepos(7) = line : line = line + 1 : highscorepos(8) = line : line = line + 1 : highscorepos(9) = line : line = line + 18 : highscorepos2(0) = line : line = line - 1 : highscorepos2(1) = line : line = line - 1 : highscorepos2(2) = line : line = line - 1 : highscorepos2(3) = line
            If i = 2 Then array_line = "#2 " : line = line + 8 : highscorepos(0) = line : line = line + 1 : highscorepos(1) = line : line = line + 1 : highscorepos(2) = line : line = line + 1 : highscorepos(3) = line : line = line + 1 : highscorepos(4) = line : line = line + 1 : highscorepos(5) = line : line = line + 1 : highscorepos(6) = line : line = line + 1 : highscorepos(7) = line : line = line + 1 : highscorepos(8) = line : line = line + 1 : highscorepos(9) = line : line = line + 18 : highscorepos2(0) = line : line = line - 1 : highscorepos2(1) = line : line = line - 1 : highscorepos2(2) = line : line = line - 1 : highscorepos2(3) = line
            If i = 3 Then array_line = "#3 " : line = line + 8 : highscorepos(0) = line : line = line + 1 : highscorepos(1) = line : line = line + 1 : highscorepos(2) = line : line = line + 1 : highscorepos(3) = line : line = line + 1 : highscorepos(4) = line : line = line + 1 : highscorepos(5) = line : line = line + 1 : highscorepos(6) = line : line = line + 1 : highscorepos(7) = line : line = line + 1 : highscorepos(8) = line : line = line + 1 : highscorepos(9) = line : line = line + 18 : highscorepos2(0) = line : line = line - 1 : highscorepos2(1) = line : line = line - 1 : highscorepos2(2) = line : line = line - 1 : highscorepos2(3) = line
            If i = 4 Then array_line = "#4 " : line = line + 8 : highscorepos(0) = line : line = line + 1 : highscorepos(1) = line : line = line + 1 : highscorepos(2) = line : line = line + 1 : highscorepos(3) = line : line = line + 1 : highscorepos(4) = line : line = line + 1 : highscorepos(5) = line : line = line + 1 : highscorepos(6) = line : line = line + 1 : highscorepos(7) = line : line = line + 1 : highscorepos(8) = line : line = line + 1 : highscorepos(9) = line : line = line + 18 : highscorepos2(0) = line : line = line - 1 : highscorepos2(1) = line : line = line - 1 : highscorepos2(2) = line : line = line - 1 : highscorepos2(3) = line

            ' From here on array_line is empty, so the champion lines carry no rank prefix. The
            ' blank WriteLine separates each heading from the previous output.
            If i = 5 Then Console.WriteLine() : Console.WriteLine("BOGEY CHAMPION") : array_line = "" : line = line + 8 : highscorepos(0) = line : line = line + 1 : highscorepos(1) = line : line = line + 1 : highscorepos(2) = line : line = line + 1 : highscorepos(3) = line : line = line + 1 : highscorepos(4) = line : line = line + 1 : highscorepos(5) = line : line = line + 1 : highscorepos(6) = line : line = line + 1 : highscorepos(7) = line : line = line + 1 : highscorepos(8) = line : line = line + 1 : highscorepos(9) = line : line = line + 18 : highscorepos2(0) = line : line = line - 1 : highscorepos2(1) = line : line = line - 1 : highscorepos2(2) = line : line = line - 1 : highscorepos2(3) = line

            If i = 6 Then Console.WriteLine() : Console.WriteLine("IRON MAN CHAMPION") : array_line = "" : line = line + 8 : highscorepos(0) = line : line = line + 1 : highscorepos(1) = line : line = line + 1 : highscorepos(2) = line : line = line + 1 : highscorepos(3) = line : line = line + 1 : highscorepos(4) = line : line = line + 1 : highscorepos(5) = line : line = line + 1 : highscorepos(6) = line : line = line + 1 : highscorepos(7) = line : line = line + 1 : highscorepos(8) = line : line = line + 1 : highscorepos(9) = line : line = line + 18 : highscorepos2(0) = line : line = line - 1 : highscorepos2(1) = line : line = line - 1 : highscorepos2(2) = line : line = line - 1 : highscorepos2(3) = line

            If i = 7 Then Console.WriteLine() : Console.WriteLine("WAR MACHINE CHAMPION") : array_line = "" : line = line + 8 : highscorepos(0) = line : line = line + 1 : highscorepos(1) = line : line = line + 1 : highscorepos(2) = line : line = line + 1 : highscorepos(3) = line : line = line + 1 : highscorepos(4) = line : line = line + 1 : highscorepos(5) = line : line = line + 1 : highscorepos(6) = line : line = line + 1 : highscorepos(7) = line : line = line + 1 : highscorepos(8) = line : line = line + 1 : highscorepos(9) = line : line = line + 18 : highscorepos2(0) = line : line = line - 1 : highscorepos2(1) = line : line = line - 1 : highscorepos2(2) = line : line = line - 1 : highscorepos2(3) = line

            If i = 8 Then Console.WriteLine() : Console.WriteLine("IRON MONGER CHAMPION") : array_line = "" : line = line + 8 : highscorepos(0) = line : line = line + 1 : highscorepos(1) = line : line = line + 1 : highscorepos(2) = line : line = line + 1 : highscorepos(3) = line : line = line + 1 : highscorepos(4) = line : line = line + 1 : highscorepos(5) = line : line = line + 1 : highscorepos(6) = line : line = line + 1 : highscorepos(7) = line : line = line + 1 : highscorepos(8) = line : line = line + 1 : highscorepos(9) = line : line = line + 18 : highscorepos2(0) = line : line = line - 1 : highscorepos2(1) = line : line = line - 1 : highscorepos2(2) = line : line = line - 1 : highscorepos2(3) = line

            If i = 9 Then Console.WriteLine() : Console.WriteLine("WHIPLASH CHAMPION") : array_line = "" : line = line + 8 : highscorepos(0) = line : line = line + 1 : highscorepos(1) = line : line = line + 1 : highscorepos(2) = line : line = line + 1 : highscorepos(3) = line : line = line + 1 : highscorepos(4) = line : line = line + 1 : highscorepos(5) = line : line = line + 1 : highscorepos(6) = line : line = line + 1 : highscorepos(7) = line : line = line + 1 : highscorepos(8) = line : line = line + 1 : highscorepos(9) = line : line = line + 18 : highscorepos2(0) = line : line = line - 1 : highscorepos2(1) = line : line = line - 1 : highscorepos2(2) = line : line = line - 1 : highscorepos2(3) = line

            If i = 10 Then Console.WriteLine() : Console.WriteLine("DRONES CHAMPION") : array_line = "" : line = line + 8 : highscorepos(0) = line : line = line + 1 : highscorepos(1) = line : line = line + 1 : highscorepos(2) = line : line = line + 1 : highscorepos(3) = line : line = line + 1 : highscorepos(4) = line : line = line + 1 : highscorepos(5) = line : line = line + 1 : highscorepos(6) = line : line = line + 1 : highscorepos(7) = line : line = line + 1 : highscorepos(8) = line : line = line + 1 : highscorepos(9) = line : line = line + 18 : highscorepos2(0) = line : line = line - 1 : highscorepos2(1) = line : line = line - 1 : highscorepos2(2) = line : line = line - 1 : highscorepos2(3) = line

            If i = 11 Then Console.WriteLine() : Console.WriteLine("JERICHO CHAMPION") : array_line = "" : line = line + 8 : highscorepos(0) = line : line = line + 1 : highscorepos(1) = line : line = line + 1 : highscorepos(2) = line : line = line + 1 : highscorepos(3) = line : line = line + 1 : highscorepos(4) = line : line = line + 1 : highscorepos(5) = line : line = line + 1 : highscorepos(6) = line : line = line + 1 : highscorepos(7) = line : line = line + 1 : highscorepos(8) = line : line = line + 1 : highscorepos(9) = line : line = line + 18 : highscorepos2(0) = line : line = line - 1 : highscorepos2(1) = line : line = line - 1 : highscorepos2(2) = line : line = line - 1 : highscorepos2(3) = line

            If i = 12 Then Console.WriteLine() : Console.WriteLine("DO OR DIE MULTIBALL CHAMPION") : array_line = "" : line = line + 8 : highscorepos(0) = line : line = line + 1 : highscorepos(1) = line : line = line + 1 : highscorepos(2) = line : line = line + 1 : highscorepos(3) = line : line = line + 1 : highscorepos(4) = line : line = line + 1 : highscorepos(5) = line : line = line + 1 : highscorepos(6) = line : line = line + 1 : highscorepos(7) = line : line = line + 1 : highscorepos(8) = line : line = line + 1 : highscorepos(9) = line : line = line + 18 : highscorepos2(0) = line : line = line - 1 : highscorepos2(1) = line : line = line - 1 : highscorepos2(2) = line : line = line - 1 : highscorepos2(3) = line





            ' For a file opened in Binary mode, each position is a 1-based byte offset. Every read
            ' names its own position, so the reads do not depend on the file's current location.
            FileGet(1, pircfg(0), highscorepos(0))
            FileGet(1, pircfg(1), highscorepos(1))
            FileGet(1, pircfg(2), highscorepos(2))
            FileGet(1, pircfg(3), highscorepos(3))
            FileGet(1, pircfg(4), highscorepos(4))
            FileGet(1, pircfg(5), highscorepos(5))
            FileGet(1, pircfg(6), highscorepos(6))
            FileGet(1, pircfg(7), highscorepos(7))
            FileGet(1, pircfg(8), highscorepos(8))
            FileGet(1, pircfg(9), highscorepos(9))

            ' The four score bytes are read from the highest address to the lowest, which makes
            ' pirhs(0) the most significant byte in the sum below.
            FileGet(1, pirhs(0), highscorepos2(0))
            FileGet(1, pirhs(1), highscorepos2(1))
            FileGet(1, pirhs(2), highscorepos2(2))
            FileGet(1, pirhs(3), highscorepos2(3))





            ' u turns to 1 at the first zero byte and stays 1. Every byte from there on is zeroed,
            ' so any data after the name's terminator is dropped.
            Dim u As Integer = 0

            ' Example: bytes for A, B, C, 0, X, Y followed by zeros end up as A, B, C and then all
            ' zeros, so the name becomes ABC.
            For j As Integer = 0 To 9
                If pircfg(j) = 0 Then u = 1
                If u = 1 Then pircfg(j) = 0
            Next
            Dim initials As String = Chr(pircfg(0)) & Chr(pircfg(1)) & Chr(pircfg(2)) & Chr(pircfg(3)) & Chr(pircfg(4)) & Chr(pircfg(5)) & Chr(pircfg(6)) & Chr(pircfg(7)) & Chr(pircfg(8)) & Chr(pircfg(9))
            ' Removing Chr(0) leaves only the bytes before the first zero. A name with no zero
            ' byte keeps all ten characters.
            initials = Replace(initials, Chr(0), "")


            ' This condition holds for every value the loop gives i, so every entry is printed.
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Or i = 5 Or i = 6 Or i = 7 Or i = 8 Or i = 9 Or i = 10 Or i = 11 Or i = 12 Then
                ' 16777216000 / 1000 is 16777216, so the top byte is weighted by 2^24 and the sum
                ' becomes a Double. Example: score bytes 0x00, 0x01, 0x86, 0xA0 give 65536 + 34304
                ' + 160 = 100000, which FormatNumber shows with group separators, such as 100,000.
                scorez = FormatNumber(pirhs(0) * 16777216000 / 1000 + pirhs(1) * 65536 + pirhs(2) * 256 + pirhs(3), 0)

                ' Left-pads the score with spaces to 15 characters so the scores line up. A longer
                ' string is left as it is.
                Do Until Len(scorez) > 14
                    scorez = " " & scorez
                Loop

                ' Example output: "#1 ABC" followed by three spaces and the padded score. Champion
                ' lines start directly with the name.
                Console.WriteLine(array_line & initials & "   " & scorez)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Prints four ranked entries, each with a 3-byte name and a 4-byte packed-decimal score. All
    ''' the positions are fixed rather than computed.
    ''' </summary>
    Sub kiko_a10()

        Dim pirhs(2) As Byte
        Dim highscorepos(2) As Integer
        Dim pirhs2(3) As Byte
        Dim highscorepos2(3) As Integer


        Dim array_line As String

        array_line = ""


        Dim scorez As String


        For i = 0 To 3
            ' Names sit at 7613 + 3·i and scores at 7585 + 4·i. For example, entry 2 reads its
            ' name from 7616–7618 and its score from 7589–7592, so the score block lies before the
            ' name block.
            If i = 0 Then Console.WriteLine("HIGHEST SCORES") : array_line = "1, " : highscorepos(0) = 7613 : highscorepos(1) = 7614 : highscorepos(2) = 7615 : highscorepos2(0) = 7585 : highscorepos2(1) = 7586 : highscorepos2(2) = 7587 : highscorepos2(3) = 7588
            If i = 1 Then array_line = "2, " : highscorepos(0) = 7616 : highscorepos(1) = 7617 : highscorepos(2) = 7618 : highscorepos2(0) = 7589 : highscorepos2(1) = 7590 : highscorepos2(2) = 7591 : highscorepos2(3) = 7592
            If i = 2 Then array_line = "3, " : highscorepos(0) = 7619 : highscorepos(1) = 7620 : highscorepos(2) = 7621 : highscorepos2(0) = 7593 : highscorepos2(1) = 7594 : highscorepos2(2) = 7595 : highscorepos2(3) = 7596
            If i = 3 Then array_line = "4, " : highscorepos(0) = 7622 : highscorepos(1) = 7623 : highscorepos(2) = 7624 : highscorepos2(0) = 7597 : highscorepos2(1) = 7598 : highscorepos2(2) = 7599 : highscorepos2(3) = 7600

            FileGet(1, pirhs(0), highscorepos(0))
            FileGet(1, pirhs(1), highscorepos(1))
            FileGet(1, pirhs(2), highscorepos(2))

            FileGet(1, pirhs2(0), highscorepos2(0))
            FileGet(1, pirhs2(1), highscorepos2(1))
            FileGet(1, pirhs2(2), highscorepos2(2))
            FileGet(1, pirhs2(3), highscorepos2(3))

            ' Unlike im_185, no zero-byte trimming is done here, so every one of the three bytes
            ' becomes a character, including a zero byte.
            Dim initials As String = Chr(pirhs(0)) & Chr(pirhs(1)) & Chr(pirhs(2))

            ' Hex turns each byte into its two hex digits, and CDbl reads them as a decimal
            ' number. Each byte must therefore hold two digits from 0 to 9 for the text to parse
            ' as a number. Example: bytes 0x01, 0x23, 0x45, 0x67 give 1·1000000 + 23·10000 +
            ' 45·100 + 67 = 1,234,567.
            scorez = FormatNumber(CDbl(Hex(pirhs2(0))) * 1000000 + CDbl(Hex(pirhs2(1))) * 10000 + (CDbl(Hex(pirhs2(2))) * 100) + CDbl(Hex(pirhs2(3))), 0)

            ' Pads the score to 10 characters. With separators, eight digits already fill that
            ' width.
            Do Until Len(scorez) > 9
                scorez = " " & scorez
            Loop

            Console.WriteLine(array_line & initials & "   " & scorez)

        Next

    End Sub
    ''' <summary>
    ''' Prints a single packed-decimal score of four bytes with no name.
    ''' </summary>
    Sub agent777()

        Dim highscorey(3) As Byte
        Dim highscorex(3) As Integer

        Console.WriteLine("HIGHEST SCORE")

        ' The positions run downward, so the byte at 40 supplies the highest two digits and the
        ' byte at 37 the lowest.
        highscorex(0) = 40
        highscorex(1) = 39
        highscorex(2) = 38
        highscorex(3) = 37


        FileGet(1, highscorey(0), highscorex(0))
        FileGet(1, highscorey(1), highscorex(1))
        FileGet(1, highscorey(2), highscorex(2))
        FileGet(1, highscorey(3), highscorex(3))

        ' Example: bytes 0x00, 0x12, 0x34, 0x56 read from 40 down to 37 give 0 + 120000 + 3400 +
        ' 56 = 123,456.
        Dim score As String = FormatNumber(CDbl(Hex(highscorey(0))) * 1000000 + CDbl(Hex(highscorey(1))) * 10000 + (CDbl(Hex(highscorey(2))) * 100) + CDbl(Hex(highscorey(3))), 0)

        Console.WriteLine(score)
    End Sub
    ''' <summary>
    ''' Prints a three-byte packed-decimal score from positions 202 to 204 in ascending order, with
    ''' the first byte most significant.
    ''' </summary>
    Sub ali()

        Dim highscorey(2) As Byte
        Dim highscorex(2) As Integer


        Console.WriteLine("HIGHEST SCORE")

        highscorex(0) = 202
        highscorex(1) = 203
        highscorex(2) = 204


        FileGet(1, highscorey(0), highscorex(0))
        FileGet(1, highscorey(1), highscorex(1))
        FileGet(1, highscorey(2), highscorex(2))

        ' Three bytes give at most six digits. For example, 0x12, 0x34, 0x56 produce 123,456.
        Dim score As String = FormatNumber((CDbl(Hex(highscorey(0))) * 10000) + (CDbl(Hex(highscorey(1))) * 100) + (CDbl(Hex(highscorey(2)))), 0)
        Console.WriteLine(score)
    End Sub
    ''' <summary>
    ''' Reads the same three positions as ali but scales each byte ten times higher, so the printed
    ''' score always ends in 0.
    ''' </summary>
    Sub alib()

        Dim highscorey(2) As Byte
        Dim highscorex(2) As Integer


        Console.WriteLine("HIGHEST SCORE")

        highscorex(0) = 202
        highscorex(1) = 203
        highscorex(2) = 204


        FileGet(1, highscorey(0), highscorex(0))
        FileGet(1, highscorey(1), highscorex(1))
        FileGet(1, highscorey(2), highscorex(2))

        ' Example: 0x12, 0x34, 0x56 give 1200000 + 34000 + 560 = 1,234,560, which is ten times
        ' ali's result for the same bytes.
        Dim score As String = FormatNumber((CDbl(Hex(highscorey(0))) * 100000) + (CDbl(Hex(highscorey(1))) * 1000) + (CDbl(Hex(highscorey(2))) * 10), 0)
        Console.WriteLine(score)
    End Sub
    ''' <summary>
    ''' Prints a three-byte packed-decimal score from positions 49 to 51, decoded with the same
    ''' weights as ali.
    ''' </summary>
    Sub attack()

        Dim highscorey(2) As Byte
        Dim highscorex(2) As Integer


        Console.WriteLine("HIGHEST SCORE")

        highscorex(0) = 49
        highscorex(1) = 50
        highscorex(2) = 51


        FileGet(1, highscorey(0), highscorex(0))
        FileGet(1, highscorey(1), highscorex(1))
        FileGet(1, highscorey(2), highscorex(2))

        Dim score As String = FormatNumber((CDbl(Hex(highscorey(0))) * 10000) + (CDbl(Hex(highscorey(1))) * 100) + (CDbl(Hex(highscorey(2)))), 0)
        Console.WriteLine(score)
    End Sub
    ''' <summary>
    ''' Prints a four-byte packed-decimal score from positions 203 to 206, with the first byte most
    ''' significant, giving up to eight digits.
    ''' </summary>
    Sub biggame()

        Dim highscorey(3) As Byte
        Dim highscorex(3) As Integer


        Console.WriteLine("HIGHEST SCORE")

        highscorex(0) = 203
        highscorex(1) = 204
        highscorex(2) = 205
        highscorex(3) = 206


        FileGet(1, highscorey(0), highscorex(0))
        FileGet(1, highscorey(1), highscorex(1))
        FileGet(1, highscorey(2), highscorex(2))
        FileGet(1, highscorey(3), highscorex(3))

        ' Example: 0x01, 0x23, 0x45, 0x67 give 1,234,567.
        Dim score As String = FormatNumber((CDbl(Hex(highscorey(0))) * 1000000) + (CDbl(Hex(highscorey(1))) * 10000) + (CDbl(Hex(highscorey(2))) * 100) + (CDbl(Hex(highscorey(3)))), 0)
        Console.WriteLine(score)
    End Sub
    ''' <summary>
    ''' Prints a three-byte packed-decimal score read from position 106 down to 104, with a trailing
    ''' zero added by the scaling.
    ''' </summary>
    Sub blvelvet()

        Dim highscorey(2) As Byte
        Dim highscorex(2) As Integer


        Console.WriteLine("HIGHEST SCORE")

        highscorex(0) = 106
        highscorex(1) = 105
        highscorex(2) = 104


        FileGet(1, highscorey(0), highscorex(0))
        FileGet(1, highscorey(1), highscorex(1))
        FileGet(1, highscorey(2), highscorex(2))

        ' The byte at 106 carries weight 100000, so bytes 0x12, 0x34, 0x56 at 106, 105 and 104
        ' print as 1,234,560.
        Dim score As String = FormatNumber((CDbl(Hex(highscorey(0))) * 100000) + (CDbl(Hex(highscorey(1))) * 1000) + (CDbl(Hex(highscorey(2))) * 10), 0)
        Console.WriteLine(score)
    End Sub
    ''' <summary>
    ''' Prints a three-byte packed-decimal score read from position 488 down to 486, under the
    ''' heading HIGH SCORE instead of HIGHEST SCORE.
    ''' </summary>
    Sub break()

        Dim highscorey(2) As Byte
        Dim highscorex(2) As Integer


        Console.WriteLine("HIGH SCORE")

        highscorex(0) = 488
        highscorex(1) = 487
        highscorex(2) = 486


        FileGet(1, highscorey(0), highscorex(0))
        FileGet(1, highscorey(1), highscorex(1))
        FileGet(1, highscorey(2), highscorex(2))

        ' The scaling matches blvelvet: the byte at 488 holds the top two digits and the result
        ' always ends in 0. For example, 0x00, 0x50, 0x00 give 50,000.
        Dim score As String = FormatNumber((CDbl(Hex(highscorey(0))) * 100000) + (CDbl(Hex(highscorey(1))) * 1000) + (CDbl(Hex(highscorey(2))) * 10), 0)
        Console.WriteLine(score)
    End Sub

End Module
