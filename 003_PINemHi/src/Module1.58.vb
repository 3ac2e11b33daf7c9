' Prints a score table by reading fixed byte positions from the file already open as file number 1
' and writing seven entries to the console: a grand champion, four ranked high scores and two
' combo records. Each entry is a name of up to ten one-byte characters plus either a four-byte
' score or a single count byte. Both subs follow the same path: choose the positions for entry X,
' read every byte with FileGet, trim the name at its first zero byte, then format and print.
' rsn_110h uses literal positions; tf_170 derives them from a running counter, so its branches
' must run in order 0 to 6.
Imports System.Math
Partial Module Module1

    ''' <summary>
    ''' Reads and prints the seven entries, using positions written out as literals for each entry.
    ''' </summary>
    Sub rsn_110h()

        ' B holds the ten name-byte positions and R the bytes read from them; B1 and R1 do the
        ' same for the four score bytes.
        Dim B(0 To 9) As Integer
        Dim R(0 To 9) As Byte
        Dim str As String
        ' B1 is filled from the highest position down, so R1(3) comes from the lowest address and
        ' R1(0) from the highest.
        Dim B1(0 To 3) As Integer
        Dim R1(0 To 3) As Byte
        str = ""

        ' Each pass sets the heading, rank prefix and positions for entry X and then reads and
        ' prints it. Ranked entries sit 32 (&H20) positions apart, for example &H2B81 then &H2BA1.
        For X = 0 To 6
            If X = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                str = ""
                B(0) = &H2B81
                B(1) = &H2B82
                B(2) = &H2B83
                B(3) = &H2B84
                B(4) = &H2B85
                B(5) = &H2B86
                B(6) = &H2B87
                B(7) = &H2B88
                B(8) = &H2B89
                B(9) = &H2B8A
                B1(0) = &H2B9C                        'RSN 
                B1(1) = &H2B9B
                B1(2) = &H2B9A
                B1(3) = &H2B99
            End If
            If X = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                str = "#1 "
                B(0) = &H2BA1
                B(1) = &H2BA2
                B(2) = &H2BA3
                B(3) = &H2BA4
                B(4) = &H2BA5
                B(5) = &H2BA6
                B(6) = &H2BA7
                B(7) = &H2BA8
                B(8) = &H2BA9
                B(9) = &H2BAA
                B1(0) = &H2BBC
                B1(1) = &H2BBB
                B1(2) = &H2BBA
                B1(3) = &H2BB9

            End If
            If X = 2 Then
                str = "#2 "
                B(0) = &H2BC1
                B(1) = &H2BC2
                B(2) = &H2BC3
                B(3) = &H2BC4
                B(4) = &H2BC5
                B(5) = &H2BC6
                B(6) = &H2BC7
                B(7) = &H2BC8
                B(8) = &H2BC9
                B(9) = &H2BCA
                B1(0) = &H2BDC
                B1(1) = &H2BDB
                B1(2) = &H2BDA
                B1(3) = &H2BD9
            End If
            If X = 3 Then
                str = "#3 "
                B(0) = &H2BE1
                B(1) = &H2BE2
                B(2) = &H2BE3
                B(3) = &H2BE4
                B(4) = &H2BE5
                B(5) = &H2BE6
                B(6) = &H2BE7
                B(7) = &H2BE8
                B(8) = &H2BE9
                B(9) = &H2BEA
                B1(0) = &H2BFC
                B1(1) = &H2BFB
                B1(2) = &H2BFA
                B1(3) = &H2BF9
            End If
            If X = 4 Then
                str = "#4 "
                B(0) = &H2C01
                B(1) = &H2C02
                B(2) = &H2C03
                B(3) = &H2C04
                B(4) = &H2C05
                B(5) = &H2C06
                B(6) = &H2C07
                B(7) = &H2C08
                B(8) = &H2C09
                B(9) = &H2C0A
                B1(0) = &H2C1C
                B1(1) = &H2C1B
                B1(2) = &H2C1A
                B1(3) = &H2C19
            End If
            If X = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                str = ""
                B(0) = &H2C21
                B(1) = &H2C22
                B(2) = &H2C23
                B(3) = &H2C24
                B(4) = &H2C25
                B(5) = &H2C26
                B(6) = &H2C27
                B(7) = &H2C28
                B(8) = &H2C29
                B(9) = &H2C2A
                ' Only B1(0) is reset here, so B1(1) to B1(3) keep the values from X = 4. They are
                ' still read below, but this row prints only R1(0), as a count from 0 to 255.
                B1(0) = &H2C39
            End If
            If X = 6 Then
                Console.WriteLine()
                Console.WriteLine("SUPER COMBO CHAMPION")
                str = ""
                B(0) = &H2C41
                B(1) = &H2C42
                B(2) = &H2C43
                B(3) = &H2C44
                B(4) = &H2C45
                B(5) = &H2C46
                B(6) = &H2C47
                B(7) = &H2C48
                B(8) = &H2C49
                B(9) = &H2C4A
                B1(0) = &H2C59
            End If

            ' FileGet with a Byte variable reads one byte at the given position, so file number 1
            ' must be open before this sub is called, or these calls fail.
            FileGet(1, R(0), B(0))
            FileGet(1, R(1), B(1))
            FileGet(1, R(2), B(2))
            FileGet(1, R(3), B(3))
            FileGet(1, R(4), B(4))
            FileGet(1, R(5), B(5))
            FileGet(1, R(6), B(6))
            FileGet(1, R(7), B(7))
            FileGet(1, R(8), B(8))
            FileGet(1, R(9), B(9))
            FileGet(1, R1(0), B1(0))
            FileGet(1, R1(1), B1(1))
            FileGet(1, R1(2), B1(2))
            FileGet(1, R1(3), B1(3))
            ' Once a zero byte is seen, KU stays 1 and every later byte is cleared, so the name
            ' ends at its first zero. For example, bytes A B 0 C give "AB", not "ABC".
            Dim KU As Integer = 0
            For j = 0 To 9
                If R(j) = 0 Then KU = 1
                If KU = 1 Then R(j) = 0
            Next
            Dim Y, Nam As String

            ' Chr turns each byte into a character. Every byte after the first zero is now zero.
            Nam = Chr(R(0)) & Chr(R(1)) & Chr(R(2)) & Chr(R(3)) & Chr(R(4)) & Chr(R(5)) & Chr(R(6)) & Chr(R(7)) & Chr(R(8)) & Chr(R(9))
            ' Removing Chr(0) strips the cleared tail, so shorter names print without padding
            ' characters.
            Nam = Replace(Nam, Chr(0), "")

            If X = 5 Then Console.WriteLine(Nam & "   " & R1(0) & " COMBOS")
            If X = 6 Then Console.WriteLine(Nam & "   " & R1(0) & " SUPER COMBOS")
            If X = 0 Or X = 1 Or X = 2 Or X = 3 Or X = 4 Then

                ' The Long product divided with "/" gives a Double equal to R1(0) * &H1000000, so
                ' the score is R1(0)..R1(3) taken most significant first. That means the file
                ' stores it low byte first. For example, R1 = 0, 1, 2, 3 gives 65536 + 512 + 3 =
                ' 66051. FormatNumber with 0 digits adds the current culture's group separators.
                Y = FormatNumber(R1(0) * (&H1000000L * 1000) / 1000 + R1(1) * &H10000 + R1(2) * &H100 + R1(3), 0)

                ' Pads on the left while the length is 14 or less, so scores right-align in a
                ' 15-character field. For example, "66,051" (6 characters) gets 9 spaces.
                Do While Len(Y) <= 14
                    Y = " " & Y
                Loop
                Console.WriteLine(str & Nam & "   " & Y)
            End If
        Next X
    End Sub
    ''' <summary>
    ''' Same job as rsn_110h, but the positions come from the counter bb, which carries over from
    ''' one entry to the next.
    ''' </summary>
    Sub tf_170()

        Dim bb As Integer
        Dim B(0 To 9) As Integer
        Dim R(0 To 9) As Byte
        Dim str As String
        Dim B1(0 To 3) As Integer
        Dim R1(0 To 3) As Byte
        str = ""
        ' bb is set once, before the loop, and never reset. Each branch continues from where the
        ' previous one stopped, so reordering or skipping a branch shifts every later position.
        bb = &H2D11
        For X = 0 To 6
            If X = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                str = ""
                B(0) = bb
                bb += 1
                B(1) = bb
                bb += 1
                B(2) = bb
                bb += 1
                B(3) = bb
                bb += 1
                B(4) = bb
                bb += 1
                B(5) = bb
                bb += 1
                B(6) = bb
                bb += 1
                B(7) = bb
                bb += 1
                B(8) = bb
                bb += 1
                B(9) = bb
                ' After the name, bb is B(9) = &H2D1A. Adding 18 gives &H2D2C for B1(0), and
                ' stepping down gives &H2D29 for B1(3). As in rsn_110h, the score bytes are read
                ' from the highest address down.
                bb += 18
                B1(0) = bb       'tf 
                bb -= 1
                B1(1) = bb
                bb -= 1
                B1(2) = bb
                bb -= 1
                B1(3) = bb
            End If
            If X = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                str = "#1 "
                ' From B1(3) = &H2D29, adding 8 lands on &H2D31, exactly 32 positions after entry
                ' 0's &H2D11. So each ranked entry repeats the same 32-position layout: &H2D31,
                ' &H2D51, &H2D71 and &H2D91.
                bb += 8
                B(0) = bb
                bb += 1
                B(1) = bb
                bb += 1
                B(2) = bb
                bb += 1
                B(3) = bb
                bb += 1
                B(4) = bb
                bb += 1
                B(5) = bb
                bb += 1
                B(6) = bb
                bb += 1
                B(7) = bb
                bb += 1
                B(8) = bb
                bb += 1
                B(9) = bb
                bb += 18
                B1(0) = bb
                bb -= 1
                B1(1) = bb
                bb -= 1
                B1(2) = bb
                bb -= 1
                B1(3) = bb
            End If
            If X = 2 Then
                str = "#2 "
                bb += 8
                B(0) = bb
                bb += 1
                B(1) = bb
                bb += 1
                B(2) = bb
                bb += 1
                B(3) = bb
                bb += 1
                B(4) = bb
                bb += 1
                B(5) = bb
                bb += 1
                B(6) = bb
                bb += 1
                B(7) = bb
                bb += 1
                B(8) = bb
                bb += 1
                B(9) = bb
                bb += 18
                B1(0) = bb
                bb -= 1
                B1(1) = bb
                bb -= 1
                B1(2) = bb
                bb -= 1
                B1(3) = bb
            End If
            If X = 3 Then
                str = "#3 "
                bb += 8
                B(0) = bb
                bb += 1
                B(1) = bb
                bb += 1
                B(2) = bb
                bb += 1
                B(3) = bb
                bb += 1
                B(4) = bb
                bb += 1
                B(5) = bb
                bb += 1
                B(6) = bb
                bb += 1
                B(7) = bb
                bb += 1
                B(8) = bb
                bb += 1
                B(9) = bb
                bb += 18
                B1(0) = bb
                bb -= 1
                B1(1) = bb
                bb -= 1
                B1(2) = bb
                bb -= 1
                B1(3) = bb
            End If
            If X = 4 Then
                str = "#4 "
                bb += 8
                B(0) = bb
                bb += 1
                B(1) = bb
                bb += 1
                B(2) = bb
                bb += 1
                B(3) = bb
                bb += 1
                B(4) = bb
                bb += 1
                B(5) = bb
                bb += 1
                B(6) = bb
                bb += 1
                B(7) = bb
                bb += 1
                B(8) = bb
                bb += 1
                B(9) = bb
                bb += 18
                B1(0) = bb
                bb -= 1
                B1(1) = bb
                bb -= 1
                B1(2) = bb
                bb -= 1
                B1(3) = bb
            End If
            If X = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                str = ""
                ' Entry 4 leaves bb at &H2DA9, so this name starts at &H2DB1 and ends at &H2DBA.
                ' The combo count byte does not follow the bb pattern and is set directly below.
                bb += 8
                B(0) = bb
                bb += 1
                B(1) = bb
                bb += 1
                B(2) = bb
                bb += 1
                B(3) = bb
                bb += 1
                B(4) = bb
                bb += 1
                B(5) = bb
                bb += 1
                B(6) = bb
                bb += 1
                B(7) = bb
                bb += 1
                B(8) = bb
                bb += 1
                B(9) = bb
                ' Only B1(0) changes here. B1(1) to B1(3) still hold entry 4's positions and are
                ' read, but this row prints only R1(0).
                B1(0) = &H2DC9 ' 11721
            End If
            If X = 6 Then
                Console.WriteLine()
                Console.WriteLine("BEST COMBO CHAMPION")
                str = ""
                ' From &H2DBA, adding 23 starts this name at &H2DD1 and ends it at &H2DDA. The
                ' count byte is again set by a literal rather than by bb.
                bb += 23
                B(0) = bb
                bb += 1
                B(1) = bb
                bb += 1
                B(2) = bb
                bb += 1
                B(3) = bb
                bb += 1
                B(4) = bb
                bb += 1
                B(5) = bb
                bb += 1
                B(6) = bb
                bb += 1
                B(7) = bb
                bb += 1
                B(8) = bb
                bb += 1
                B(9) = bb
                B1(0) = &H2DEB
            End If

            ' Reads go through the open file number 1, one byte per call. R1(1) to R1(3) feed only
            ' the score rows 0 to 4.
            FileGet(1, R(0), B(0))
            FileGet(1, R(1), B(1))
            FileGet(1, R(2), B(2))
            FileGet(1, R(3), B(3))
            FileGet(1, R(4), B(4))
            FileGet(1, R(5), B(5))
            FileGet(1, R(6), B(6))
            FileGet(1, R(7), B(7))
            FileGet(1, R(8), B(8))
            FileGet(1, R(9), B(9))
            FileGet(1, R1(0), B1(0))
            FileGet(1, R1(1), B1(1))
            FileGet(1, R1(2), B1(2))
            FileGet(1, R1(3), B1(3))
            ' Truncates the name at its first zero byte, the same way as in rsn_110h.
            Dim KU As Integer = 0
            For j = 0 To 9
                If R(j) = 0 Then KU = 1
                If KU = 1 Then R(j) = 0
            Next
            Dim Y, Nam As String

            Nam = Chr(R(0)) & Chr(R(1)) & Chr(R(2)) & Chr(R(3)) & Chr(R(4)) & Chr(R(5)) & Chr(R(6)) & Chr(R(7)) & Chr(R(8)) & Chr(R(9))
            Nam = Replace(Nam, Chr(0), "")

            If X = 5 Then Console.WriteLine(Nam & "   " & R1(0) & " COMBOS")
            ' This row prints R1(0) followed by "-WAY" rather than a formatted score.
            If X = 6 Then Console.WriteLine(Nam & "   " & R1(0) & "-WAY")

            If X = 0 Or X = 1 Or X = 2 Or X = 3 Or X = 4 Then
                ' Builds the score with R1(0) as the most significant byte. Because B1 was filled
                ' downward, the lowest file address supplies R1(3), the least significant byte.
                Y = FormatNumber(R1(0) * (&H1000000L * 1000) / 1000 + R1(1) * &H10000 + R1(2) * &H100 + R1(3), 0)
                ' Left-pads the score to 15 characters. A result already longer than 14 characters
                ' is left unchanged.
                Do While Len(Y) <= 14
                    Y = " " & Y
                Loop

                Console.WriteLine(str & Nam & "   " & Y)
            End If
        Next X
    End Sub
End Module
