' Prints leaderboards stored at fixed byte positions in the file open as number 1, with one
' routine per position layout. Each routine walks six entries: a grand champion, four ranked high
' scores and a closing champion. For each entry it reads ten name bytes and four score bytes with
' FileGet, cuts the name at its first zero byte, rebuilds a 32-bit score from the four bytes and
' prints a label, the name and the right-aligned score. The routines differ only in their
' positions and closing heading. They share no state except file number 1, which must be open
' before any of them is called.
Imports System.Console

Partial Module Module1

    ''' <summary>
    ''' Uses the layout whose entries start at &amp;H2AB1 and step by &amp;H20, and ends with an
    ''' open-season heading instead of a final-battle one.
    ''' </summary>
    Public Sub bbh_160()

        Dim ix As Integer
        ' Raw name bytes of the current entry. FileGet overwrites all ten for every entry before
        ' they are trimmed.
        Dim adr(9) As Byte
        Dim parse As String
        Dim ix2 As Integer
        ' Score bytes of the current entry, with adr2(0) as the most significant byte of the
        ' rebuilt value.
        Dim adr2(3) As Byte
        ' File positions of the ten name bytes, in character order.
        Dim ad(9) As Integer
        ' Score byte positions, listed from most to least significant. The addresses descend, so
        ' the byte stored at the lowest position is the least significant one.
        Dim ad2(3) As Integer
        ' Rank prefix printed before the name. It is empty for the two champion entries and "#n "
        ' for ranked ones.
        Dim lb As String = ""
        Dim lb2 As String
        ' Each pass handles one entry: 0 is the grand champion, 1 to 4 are the ranked scores and 5
        ' is the closing champion. A heading is printed only when a new section begins.
        For ix = 0 To 5
            If ix = 0 Then
                WriteLine("GRAND CHAMPION")
                lb = ""
                ' Name bytes take ten consecutive positions. The score's four bytes sit &H18 past
                ' the name start, so &H2AB1 + &H18 = &H2AC9 is its low byte.
                ad(0) = &H2AB1
                ad(1) = &H2AB2
                ad(2) = &H2AB3
                ad(3) = &H2AB4
                ad(4) = &H2AB5
                ad(5) = &H2AB6
                ad(6) = &H2AB7
                ad(7) = &H2AB8
                ad(8) = &H2AB9
                ad(9) = &H2ABA
                ' Positions run from highest to lowest, so &H2ACC supplies the top byte of the
                ' score and &H2AC9 the bottom byte.
                ad2(0) = &H2ACC
                ad2(1) = &H2ACB
                ad2(2) = &H2ACA
                ad2(3) = &H2AC9
            End If
            If ix = 1 Then
                WriteLine()
                WriteLine("HIGH SCORES")
                ' Entries 2 to 4 print no heading, so they appear directly under HIGH SCORES with
                ' their "#n " prefixes.
                lb = "#1 "
                ad(0) = &H2AD1
                ad(1) = &H2AD2
                ad(2) = &H2AD3
                ad(3) = &H2AD4
                ad(4) = &H2AD5
                ad(5) = &H2AD6
                ad(6) = &H2AD7
                ad(7) = &H2AD8
                ad(8) = &H2AD9
                ad(9) = &H2ADA
                ad2(0) = &H2AEC
                ad2(1) = &H2AEB
                ad2(2) = &H2AEA
                ad2(3) = &H2AE9
            End If
            If ix = 2 Then
                lb = "#2 "
                ' Each ranked entry sits &H20 past the previous one: &H2AD1 + &H20 = &H2AF1, and
                ' the score block shifts by the same amount.
                ad(0) = &H2AF1
                ad(1) = &H2AF2
                ad(2) = &H2AF3
                ad(3) = &H2AF4
                ad(4) = &H2AF5
                ad(5) = &H2AF6
                ad(6) = &H2AF7
                ad(7) = &H2AF8
                ad(8) = &H2AF9
                ad(9) = &H2AFA
                ad2(0) = &H2B0C
                ad2(1) = &H2B0B
                ad2(2) = &H2B0A
                ad2(3) = &H2B09
            End If
            If ix = 3 Then
                lb = "#3 "
                ad(0) = &H2B11
                ad(1) = &H2B12
                ad(2) = &H2B13
                ad(3) = &H2B14
                ad(4) = &H2B15
                ad(5) = &H2B16
                ad(6) = &H2B17
                ad(7) = &H2B18
                ad(8) = &H2B19
                ad(9) = &H2B1A
                ad2(0) = &H2B2C
                ad2(1) = &H2B2B
                ad2(2) = &H2B2A
                ad2(3) = &H2B29
            End If
            If ix = 4 Then
                lb = "#4 "
                ad(0) = &H2B31
                ad(1) = &H2B32
                ad(2) = &H2B33
                ad(3) = &H2B34
                ad(4) = &H2B35
                ad(5) = &H2B36
                ad(6) = &H2B37
                ad(7) = &H2B38
                ad(8) = &H2B39
                ad(9) = &H2B3A
                ad2(0) = &H2B4C
                ad2(1) = &H2B4B
                ad2(2) = &H2B4A
                ad2(3) = &H2B49
            End If
            If ix = 5 Then
                WriteLine()
                WriteLine("OPEN SEASON CHAMPION")
                lb = ""
                ' The closing champion follows the last ranked entry at the same &H20 step: &H2B31
                ' + &H20 = &H2B51.
                ad(0) = &H2B51
                ad(1) = &H2B52
                ad(2) = &H2B53
                ad(3) = &H2B54
                ad(4) = &H2B55
                ad(5) = &H2B56
                ad(6) = &H2B57
                ad(7) = &H2B58
                ad(8) = &H2B59
                ad(9) = &H2B5A
                ad2(0) = &H2B6C
                ad2(1) = &H2B6B
                ad2(2) = &H2B6A
                ad2(3) = &H2B69
            End If
            ' Each call reads one byte at an explicit position, so earlier reads don't move where
            ' the next one lands. If file number 1 isn't open, the call throws.
            FileGet(1, adr(0), ad(0))
            FileGet(1, adr(1), ad(1))
            FileGet(1, adr(2), ad(2))
            FileGet(1, adr(3), ad(3))
            FileGet(1, adr(4), ad(4))
            FileGet(1, adr(5), ad(5))
            FileGet(1, adr(6), ad(6))
            FileGet(1, adr(7), ad(7))
            FileGet(1, adr(8), ad(8))
            FileGet(1, adr(9), ad(9))
            FileGet(1, adr2(0), ad2(0))
            FileGet(1, adr2(1), ad2(1))
            FileGet(1, adr2(2), ad2(2))
            FileGet(1, adr2(3), ad2(3))
            ' The flag is reset on each pass, so a short name in one entry does not blank the name
            ' of the next.
            Dim lastb As Integer = 0
            ' Once a zero byte is seen, every later byte is also cleared, so the name ends at its
            ' first zero. For example, bytes 'A', 'B', 0, 'C' yield "AB", not "ABC".
            For ix2 = 0 To 9
                If adr(ix2) = 0 Then
                    lastb = 1
                End If
                If lastb = 1 Then
                    adr(ix2) = &H0
                End If
            Next
            ' Chr turns each byte into one character. Bytes above 127 are mapped through the
            ' current ANSI code page.
            parse = Chr(adr(0)) & Chr(adr(1)) & Chr(adr(2)) & Chr(adr(3)) & Chr(adr(4)) & Chr(adr(5)) & Chr(adr(6)) & Chr(adr(7)) & Chr(adr(8)) & Chr(adr(9))
            ' Dropping Chr(0) removes the terminator and everything cleared after it. A name whose
            ' first byte is zero becomes an empty string, so only the label and score are printed.
            parse = Replace(parse, Chr(0), "")
            ' 16777216000 / 1000 equals 16777216, which is 2^24. The Long literal and the /
            ' operator turn the sum into a Double, so a top byte above 127 cannot overflow
            ' Integer. Example: bytes 0, 1, &H86, &HA0 give 65536 + 34304 + 160 = 100000, which is
            ' formatted without decimals as "100,000", with grouping set by the current culture.
            lb2 = FormatNumber(adr2(0) * 16777216000 / 1000 + adr2(1) * 65536 + adr2(2) * 256 + adr2(3), 0)
            ' Left-pads the score to 15 characters. "100,000" gains eight spaces, and strings
            ' already 15 or more characters long are left unchanged.
            Do While Len(lb2) <= 14
                lb2 = " " & lb2
            Loop
            ' The name is not padded, so names of different lengths shift the score column by the
            ' same amount.
            WriteLine(lb & parse & "   " & lb2)
        Next

    End Sub

    ''' <summary>
    ''' Uses the layout whose entries start at &amp;H2A39 and step by &amp;H20, closing with a
    ''' final-battle champion.
    ''' </summary>
    Public Sub avr_200()

        Dim ix As Integer
        Dim adr(9) As Byte
        Dim parse As String
        Dim ix2 As Integer
        Dim adr2(3) As Byte
        Dim ad(9) As Integer
        Dim ad2(3) As Integer
        Dim lb As String = ""
        Dim lb2 As String
        ' The six passes and their headings match bbh_160; only the positions differ.
        For ix = 0 To 5
            If ix = 0 Then
                WriteLine("GRAND CHAMPION")
                lb = ""
                ' Name positions begin at &H2A39 and run ten bytes up to &H2A42.
                ad(0) = &H2A39
                ad(1) = &H2A3A
                ad(2) = &H2A3B
                ad(3) = &H2A3C
                ad(4) = &H2A3D
                ad(5) = &H2A3E
                ad(6) = &H2A3F
                ad(7) = &H2A40
                ad(8) = &H2A41
                ad(9) = &H2A42
                ' The score block is &H2A39 + &H18 = &H2A51 to &H2A54, read top byte first from
                ' the highest address.
                ad2(0) = &H2A54
                ad2(1) = &H2A53
                ad2(2) = &H2A52
                ad2(3) = &H2A51
            End If
            If ix = 1 Then
                WriteLine()
                WriteLine("HIGH SCORES")
                lb = "#1 "
                ad(0) = &H2A59
                ad(1) = &H2A5A
                ad(2) = &H2A5B
                ad(3) = &H2A5C
                ad(4) = &H2A5D
                ad(5) = &H2A5E
                ad(6) = &H2A5F
                ad(7) = &H2A60
                ad(8) = &H2A61
                ad(9) = &H2A62
                ad2(0) = &H2A74
                ad2(1) = &H2A73
                ad2(2) = &H2A72
                ad2(3) = &H2A71
            End If
            If ix = 2 Then
                lb = "#2 "
                ad(0) = &H2A79
                ad(1) = &H2A7A
                ad(2) = &H2A7B
                ad(3) = &H2A7C
                ad(4) = &H2A7D
                ad(5) = &H2A7E
                ad(6) = &H2A7F
                ' Addresses cross &H2A7F into &H2A80 without a break, because each entry's ten
                ' name bytes are simply consecutive.
                ad(7) = &H2A80
                ad(8) = &H2A81
                ad(9) = &H2A82
                ad2(0) = &H2A94
                ad2(1) = &H2A93
                ad2(2) = &H2A92
                ad2(3) = &H2A91
            End If
            If ix = 3 Then
                lb = "#3 "
                ad(0) = &H2A99
                ad(1) = &H2A9A
                ad(2) = &H2A9B
                ad(3) = &H2A9C
                ad(4) = &H2A9D
                ad(5) = &H2A9E
                ad(6) = &H2A9F
                ad(7) = &H2AA0
                ad(8) = &H2AA1
                ad(9) = &H2AA2
                ad2(0) = &H2AB4
                ad2(1) = &H2AB3
                ad2(2) = &H2AB2
                ad2(3) = &H2AB1
            End If
            If ix = 4 Then
                lb = "#4 "
                ad(0) = &H2AB9
                ad(1) = &H2ABA
                ad(2) = &H2ABB
                ad(3) = &H2ABC
                ad(4) = &H2ABD
                ad(5) = &H2ABE
                ad(6) = &H2ABF
                ad(7) = &H2AC0
                ad(8) = &H2AC1
                ad(9) = &H2AC2
                ad2(0) = &H2AD4
                ad2(1) = &H2AD3
                ad2(2) = &H2AD2
                ad2(3) = &H2AD1
            End If
            If ix = 5 Then
                WriteLine()
                WriteLine("FINAL BATTLE CHAMPION")
                lb = ""
                ' The closing entry continues the &H20 step from the fourth ranked entry: &H2AB9 +
                ' &H20 = &H2AD9.
                ad(0) = &H2AD9
                ad(1) = &H2ADA
                ad(2) = &H2ADB
                ad(3) = &H2ADC
                ad(4) = &H2ADD
                ad(5) = &H2ADE
                ad(6) = &H2ADF
                ad(7) = &H2AE0
                ad(8) = &H2AE1
                ad(9) = &H2AE2
                ad2(0) = &H2AF4
                ad2(1) = &H2AF3
                ad2(2) = &H2AF2
                ad2(3) = &H2AF1
            End If
            ' Reads all fourteen bytes before any decoding, so the trim and score steps below see
            ' one complete entry.
            FileGet(1, adr(0), ad(0))
            FileGet(1, adr(1), ad(1))
            FileGet(1, adr(2), ad(2))
            FileGet(1, adr(3), ad(3))
            FileGet(1, adr(4), ad(4))
            FileGet(1, adr(5), ad(5))
            FileGet(1, adr(6), ad(6))
            FileGet(1, adr(7), ad(7))
            FileGet(1, adr(8), ad(8))
            FileGet(1, adr(9), ad(9))
            FileGet(1, adr2(0), ad2(0))
            FileGet(1, adr2(1), ad2(1))
            FileGet(1, adr2(2), ad2(2))
            FileGet(1, adr2(3), ad2(3))
            ' lastb works as a one-way switch within a single entry: once it is set, it stays set
            ' until the next pass.
            Dim lastb As Integer = 0
            For ix2 = 0 To 9
                If adr(ix2) = 0 Then
                    lastb = 1
                End If
                If lastb = 1 Then
                    adr(ix2) = &H0
                End If
            Next
            parse = Chr(adr(0)) & Chr(adr(1)) & Chr(adr(2)) & Chr(adr(3)) & Chr(adr(4)) & Chr(adr(5)) & Chr(adr(6)) & Chr(adr(7)) & Chr(adr(8)) & Chr(adr(9))
            parse = Replace(parse, Chr(0), "")
            ' Weights 2^24, 2^16, 2^8 and 1 rebuild an unsigned 32-bit value. The maximum, all
            ' bytes &HFF, gives 4,294,967,295.
            lb2 = FormatNumber(adr2(0) * 16777216000 / 1000 + adr2(1) * 65536 + adr2(2) * 256 + adr2(3), 0)
            Do While Len(lb2) <= 14
                lb2 = " " & lb2
            Loop
            ' The output line has the form label, name, three spaces and a 15-character score.
            ' Champion lines have no label, so their names start at the left margin.
            WriteLine(lb & parse & "   " & lb2)
        Next

    End Sub

    ''' <summary>
    ''' Uses the layout whose entries start at &amp;H2A41, exactly 8 positions past avr_200's, and
    ''' keeps the &amp;H20 step and the final-battle heading.
    ''' </summary>
    Public Sub avr_120h()

        Dim ix As Integer
        Dim adr(9) As Byte
        Dim parse As String
        Dim ix2 As Integer
        Dim adr2(3) As Byte
        Dim ad(9) As Integer
        Dim ad2(3) As Integer
        Dim lb As String = ""
        Dim lb2 As String
        For ix = 0 To 5
            If ix = 0 Then
                WriteLine("GRAND CHAMPION")
                lb = ""
                ' Grand champion name bytes run from &H2A41 to &H2A4A.
                ad(0) = &H2A41
                ad(1) = &H2A42
                ad(2) = &H2A43
                ad(3) = &H2A44
                ad(4) = &H2A45
                ad(5) = &H2A46
                ad(6) = &H2A47
                ad(7) = &H2A48
                ad(8) = &H2A49
                ad(9) = &H2A4A
                ' Score bytes run from &H2A5C down to &H2A59, which again gives name start + &H18
                ' for the low byte.
                ad2(0) = &H2A5C
                ad2(1) = &H2A5B
                ad2(2) = &H2A5A
                ad2(3) = &H2A59
            End If
            If ix = 1 Then
                WriteLine()
                WriteLine("HIGH SCORES")
                lb = "#1 "
                ad(0) = &H2A61
                ad(1) = &H2A62
                ad(2) = &H2A63
                ad(3) = &H2A64
                ad(4) = &H2A65
                ad(5) = &H2A66
                ad(6) = &H2A67
                ad(7) = &H2A68
                ad(8) = &H2A69
                ad(9) = &H2A6A
                ad2(0) = &H2A7C
                ad2(1) = &H2A7B
                ad2(2) = &H2A7A
                ad2(3) = &H2A79
            End If
            If ix = 2 Then
                lb = "#2 "
                ad(0) = &H2A81
                ad(1) = &H2A82
                ad(2) = &H2A83
                ad(3) = &H2A84
                ad(4) = &H2A85
                ad(5) = &H2A86
                ad(6) = &H2A87
                ad(7) = &H2A88
                ad(8) = &H2A89
                ad(9) = &H2A8A
                ad2(0) = &H2A9C
                ad2(1) = &H2A9B
                ad2(2) = &H2A9A
                ad2(3) = &H2A99
            End If
            If ix = 3 Then
                lb = "#3 "
                ad(0) = &H2AA1
                ad(1) = &H2AA2
                ad(2) = &H2AA3
                ad(3) = &H2AA4
                ad(4) = &H2AA5
                ad(5) = &H2AA6
                ad(6) = &H2AA7
                ad(7) = &H2AA8
                ad(8) = &H2AA9
                ad(9) = &H2AAA
                ad2(0) = &H2ABC
                ad2(1) = &H2ABB
                ad2(2) = &H2ABA
                ad2(3) = &H2AB9
            End If
            If ix = 4 Then
                lb = "#4 "
                ad(0) = &H2AC1
                ad(1) = &H2AC2
                ad(2) = &H2AC3
                ad(3) = &H2AC4
                ad(4) = &H2AC5
                ad(5) = &H2AC6
                ad(6) = &H2AC7
                ad(7) = &H2AC8
                ad(8) = &H2AC9
                ad(9) = &H2ACA
                ad2(0) = &H2ADC
                ad2(1) = &H2ADB
                ad2(2) = &H2ADA
                ad2(3) = &H2AD9
            End If
            If ix = 5 Then
                WriteLine()
                WriteLine("FINAL BATTLE CHAMPION")
                lb = ""
                ' The closing entry starts at &H2AC1 + &H20 = &H2AE1, and its score block runs
                ' from &H2AF9 to &H2AFC.
                ad(0) = &H2AE1
                ad(1) = &H2AE2
                ad(2) = &H2AE3
                ad(3) = &H2AE4
                ad(4) = &H2AE5
                ad(5) = &H2AE6
                ad(6) = &H2AE7
                ad(7) = &H2AE8
                ad(8) = &H2AE9
                ad(9) = &H2AEA
                ad2(0) = &H2AFC
                ad2(1) = &H2AFB
                ad2(2) = &H2AFA
                ad2(3) = &H2AF9
            End If
            FileGet(1, adr(0), ad(0))
            FileGet(1, adr(1), ad(1))
            FileGet(1, adr(2), ad(2))
            FileGet(1, adr(3), ad(3))
            FileGet(1, adr(4), ad(4))
            FileGet(1, adr(5), ad(5))
            FileGet(1, adr(6), ad(6))
            FileGet(1, adr(7), ad(7))
            FileGet(1, adr(8), ad(8))
            FileGet(1, adr(9), ad(9))
            ' The score bytes go into adr2 in significance order, not address order, so the
            ' arithmetic below can weight index 0 highest.
            FileGet(1, adr2(0), ad2(0))
            FileGet(1, adr2(1), ad2(1))
            FileGet(1, adr2(2), ad2(2))
            FileGet(1, adr2(3), ad2(3))
            ' Bytes after the first zero are discarded even if they look printable, because the
            ' stored name is treated as zero-terminated within its ten-byte slot.
            Dim lastb As Integer = 0
            For ix2 = 0 To 9
                If adr(ix2) = 0 Then
                    lastb = 1
                End If
                If lastb = 1 Then
                    adr(ix2) = &H0
                End If
            Next
            parse = Chr(adr(0)) & Chr(adr(1)) & Chr(adr(2)) & Chr(adr(3)) & Chr(adr(4)) & Chr(adr(5)) & Chr(adr(6)) & Chr(adr(7)) & Chr(adr(8)) & Chr(adr(9))
            parse = Replace(parse, Chr(0), "")
            ' If all four bytes are zero, the result formats as "0", which the loop pads with
            ' fourteen spaces.
            lb2 = FormatNumber(adr2(0) * 16777216000 / 1000 + adr2(1) * 65536 + adr2(2) * 256 + adr2(3), 0)
            Do While Len(lb2) <= 14
                lb2 = " " & lb2
            Loop
            ' Headings and entry lines both go to the console, so the whole table appears in the
            ' order of the six passes.
            WriteLine(lb & parse & "   " & lb2)
        Next

    End Sub

    ''' <summary>
    ''' Uses the layout whose entries start at &amp;H2A31, 8 positions before avr_200's, with the
    ''' &amp;H20 step and the final-battle heading.
    ''' </summary>
    Public Sub avr_106()

        Dim ix As Integer
        Dim adr(9) As Byte
        Dim parse As String
        Dim ix2 As Integer
        Dim adr2(3) As Byte
        Dim ad(9) As Integer
        Dim ad2(3) As Integer
        Dim lb As String = ""
        Dim lb2 As String
        For ix = 0 To 5
            If ix = 0 Then
                WriteLine("GRAND CHAMPION")
                lb = ""
                ' Grand champion name bytes run from &H2A31 to &H2A3A, and its score follows at
                ' &H2A49 to &H2A4C.
                ad(0) = &H2A31
                ad(1) = &H2A32
                ad(2) = &H2A33
                ad(3) = &H2A34
                ad(4) = &H2A35
                ad(5) = &H2A36
                ad(6) = &H2A37
                ad(7) = &H2A38
                ad(8) = &H2A39
                ad(9) = &H2A3A
                ' As in the other routines, the highest score address supplies the top byte:
                ' &H2A4C is weighted 2^24.
                ad2(0) = &H2A4C
                ad2(1) = &H2A4B
                ad2(2) = &H2A4A
                ad2(3) = &H2A49
            End If
            If ix = 1 Then
                WriteLine()
                WriteLine("HIGH SCORES")
                lb = "#1 "
                ad(0) = &H2A51
                ad(1) = &H2A52
                ad(2) = &H2A53
                ad(3) = &H2A54
                ad(4) = &H2A55
                ad(5) = &H2A56
                ad(6) = &H2A57
                ad(7) = &H2A58
                ad(8) = &H2A59
                ad(9) = &H2A5A
                ad2(0) = &H2A6C
                ad2(1) = &H2A6B
                ad2(2) = &H2A6A
                ad2(3) = &H2A69
            End If
            If ix = 2 Then
                lb = "#2 "
                ad(0) = &H2A71
                ad(1) = &H2A72
                ad(2) = &H2A73
                ad(3) = &H2A74
                ad(4) = &H2A75
                ad(5) = &H2A76
                ad(6) = &H2A77
                ad(7) = &H2A78
                ad(8) = &H2A79
                ad(9) = &H2A7A
                ad2(0) = &H2A8C
                ad2(1) = &H2A8B
                ad2(2) = &H2A8A
                ad2(3) = &H2A89
            End If
            If ix = 3 Then
                lb = "#3 "
                ad(0) = &H2A91
                ad(1) = &H2A92
                ad(2) = &H2A93
                ad(3) = &H2A94
                ad(4) = &H2A95
                ad(5) = &H2A96
                ad(6) = &H2A97
                ad(7) = &H2A98
                ad(8) = &H2A99
                ad(9) = &H2A9A
                ad2(0) = &H2AAC
                ad2(1) = &H2AAB
                ad2(2) = &H2AAA
                ad2(3) = &H2AA9
            End If
            If ix = 4 Then
                lb = "#4 "
                ad(0) = &H2AB1
                ad(1) = &H2AB2
                ad(2) = &H2AB3
                ad(3) = &H2AB4
                ad(4) = &H2AB5
                ad(5) = &H2AB6
                ad(6) = &H2AB7
                ad(7) = &H2AB8
                ad(8) = &H2AB9
                ad(9) = &H2ABA
                ad2(0) = &H2ACC
                ad2(1) = &H2ACB
                ad2(2) = &H2ACA
                ad2(3) = &H2AC9
            End If
            If ix = 5 Then
                WriteLine()
                WriteLine("FINAL BATTLE CHAMPION")
                lb = ""
                ' The closing entry starts at &H2AB1 + &H20 = &H2AD1, and its score block runs
                ' from &H2AE9 to &H2AEC.
                ad(0) = &H2AD1
                ad(1) = &H2AD2
                ad(2) = &H2AD3
                ad(3) = &H2AD4
                ad(4) = &H2AD5
                ad(5) = &H2AD6
                ad(6) = &H2AD7
                ad(7) = &H2AD8
                ad(8) = &H2AD9
                ad(9) = &H2ADA
                ad2(0) = &H2AEC
                ad2(1) = &H2AEB
                ad2(2) = &H2AEA
                ad2(3) = &H2AE9
            End If
            ' Fourteen single-byte reads per entry, eighty-four for the whole table, all from file
            ' number 1.
            FileGet(1, adr(0), ad(0))
            FileGet(1, adr(1), ad(1))
            FileGet(1, adr(2), ad(2))
            FileGet(1, adr(3), ad(3))
            FileGet(1, adr(4), ad(4))
            FileGet(1, adr(5), ad(5))
            FileGet(1, adr(6), ad(6))
            FileGet(1, adr(7), ad(7))
            FileGet(1, adr(8), ad(8))
            FileGet(1, adr(9), ad(9))
            FileGet(1, adr2(0), ad2(0))
            FileGet(1, adr2(1), ad2(1))
            FileGet(1, adr2(2), ad2(2))
            FileGet(1, adr2(3), ad2(3))
            ' If no zero byte appears, all ten bytes are kept and the name is exactly ten
            ' characters long.
            Dim lastb As Integer = 0
            For ix2 = 0 To 9
                If adr(ix2) = 0 Then
                    lastb = 1
                End If
                If lastb = 1 Then
                    adr(ix2) = &H0
                End If
            Next
            parse = Chr(adr(0)) & Chr(adr(1)) & Chr(adr(2)) & Chr(adr(3)) & Chr(adr(4)) & Chr(adr(5)) & Chr(adr(6)) & Chr(adr(7)) & Chr(adr(8)) & Chr(adr(9))
            parse = Replace(parse, Chr(0), "")
            ' The division by 1000 comes after the multiplication, so the result is exact: for any
            ' byte b, b * 16777216000 is a multiple of 1000.
            lb2 = FormatNumber(adr2(0) * 16777216000 / 1000 + adr2(1) * 65536 + adr2(2) * 256 + adr2(3), 0)
            Do While Len(lb2) <= 14
                lb2 = " " & lb2
            Loop
            ' The score field is at least 15 characters wide, so scores up to the 32-bit maximum
            ' stay right-aligned as long as the grouped digits fit that width.
            WriteLine(lb & parse & "   " & lb2)
        Next

    End Sub

End Module
