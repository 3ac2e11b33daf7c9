' Decodes high-score tables stored at fixed byte positions of file number 1 and prints them to the
' console, with one routine per storage layout. Each routine reads single bytes with FileGet into
' a Byte array, so file 1 must already be open for reading before any of these routines is called.
' Most layouts keep one decimal digit per byte in the high nibble; the routine extracts it with a
' right shift by four and weights it by a power of ten, after first mapping blank bytes to a value
' whose high nibble is zero. Other layouts are decoded as two-digit pairs through Hex, as digits
' stored as 240 plus the value, or as four-entry tables that include initials. Every result passes
' through FormatNumber with no decimals, so the group separators follow the current culture.
Imports System
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Security.Permissions
Imports System.Windows.Forms

Partial Module Module1
    ''' <summary>
    ''' Reads six bytes at positions 172 to 177, with n(0) as the lowest digit. n(0) is weighted by
    ''' 10 rather than 1, so the printed score always ends in a fixed 0.
    ''' </summary>
    Public Sub dollyptb()
        'segmented. only 1/2 of the byte is used to store data
        Dim scorers(5) As Integer  'byte location to start sampling from
        Dim n(5) As Byte
        Dim scorestring As String
        Dim seg As Integer
        Console.WriteLine("HIGHEST SCORE")
        scorers(0) = 172
        scorers(1) = 173
        scorers(2) = 174
        scorers(3) = 175
        scorers(4) = 176
        scorers(5) = 177
        ' Each read fills one element of n, and the position argument picks the byte to read.
        FileGet(1, n(0), scorers(0))
        FileGet(1, n(1), scorers(1))
        FileGet(1, n(2), scorers(2))
        FileGet(1, n(3), scorers(3))
        FileGet(1, n(4), scorers(4))
        FileGet(1, n(5), scorers(5))
        ' A byte of 255 becomes 15, whose high nibble is 0, so an unset digit prints as 0 instead
        ' of 15.
        For seg = 0 To 5 '0=0 1 =16 2 = 32 3=48 4=64 5=80
            If n(seg) = 255 Then n(seg) = 15
        Next
        ' Example: if n(5) down to n(0) are 16, 32, 48, 64, 80, 0, the high nibbles are 1, 2, 3,
        ' 4, 5, 0. The sum is 1000000 + 200000 + 30000 + 4000 + 500 + 0 = 1,234,500.
        scorestring = FormatNumber(CInt((n(5) >> 4) * 1000000 + (n(4) >> 4) * 100000 + (n(3) >> 4) * 10000 + (n(2) >> 4) * 1000 + (n(1) >> 4) * 100 + (n(0) >> 4) * 10), 0) '1000 000
        Console.WriteLine(scorestring)
    End Sub
    ''' <summary>
    ''' Uses the same six positions and the same blank rule as dollyptb, but n(0) has weight 1, so
    ''' no trailing zero is added and the highest weight is 100000.
    ''' </summary>
    Public Sub dollyptn()
        'segmented. only 1/2 of the byte is used to store data
        Dim scorers(5) As Integer  'byte location to start sampling from
        Dim n(5) As Byte
        Dim scorestring As String
        Dim seg As Integer
        Console.WriteLine("HIGHEST SCORE")
        scorers(0) = 172
        scorers(1) = 173
        scorers(2) = 174
        scorers(3) = 175
        scorers(4) = 176
        scorers(5) = 177
        FileGet(1, n(0), scorers(0))
        FileGet(1, n(1), scorers(1))
        FileGet(1, n(2), scorers(2))
        FileGet(1, n(3), scorers(3))
        FileGet(1, n(4), scorers(4))
        FileGet(1, n(5), scorers(5))
        For seg = 0 To 5 '0=0 1 =16 2 = 32 3=48 4=64 5=80
            If n(seg) = 255 Then n(seg) = 15
        Next
        ' Example: high nibbles 0, 1, 2, 3, 4, 5 from n(5) down to n(0) give 10000 + 2000 + 300 +
        ' 40 + 5, shown as 12,345 in an English culture.
        scorestring = FormatNumber(CInt((n(5) >> 4) * 100000 + (n(4) >> 4) * 10000 + (n(3) >> 4) * 1000 + (n(2) >> 4) * 100 + (n(1) >> 4) * 10 + (n(0) >> 4)), 0) '1000 000
        Console.WriteLine(scorestring)
    End Sub
    ''' <summary>
    ''' Uses the same decoding as dollyptn, but reads positions 208 to 213.
    ''' </summary>
    Public Sub evelknie()
        Dim scorers(5) As Integer  'byte location to start sampling from
        Dim n(5) As Byte
        Dim scorestring As String
        Dim seg As Integer
        Console.WriteLine("HIGHEST SCORE")
        scorers(0) = 208
        scorers(1) = 209
        scorers(2) = 210
        scorers(3) = 211
        scorers(4) = 212
        scorers(5) = 213
        FileGet(1, n(0), scorers(0))
        FileGet(1, n(1), scorers(1))
        FileGet(1, n(2), scorers(2))
        FileGet(1, n(3), scorers(3))
        FileGet(1, n(4), scorers(4))
        FileGet(1, n(5), scorers(5))
        For seg = 0 To 5 '0=0 1 =16 2 = 32 3=48 4=64 5=80
            If n(seg) = 255 Then n(seg) = 15
        Next
        scorestring = FormatNumber(CInt((n(5) >> 4) * 100000 + (n(4) >> 4) * 10000 + (n(3) >> 4) * 1000 + (n(2) >> 4) * 100 + (n(1) >> 4) * 10 + (n(0) >> 4)), 0) '1000 000
        Console.WriteLine(scorestring)
    End Sub
    ''' <summary>
    ''' Reads positions 208 to 213 like evelknie, but clears every byte above 239 to 0 before
    ''' decoding. Those are the bytes whose high nibble is 15, so each of them counts as digit 0.
    ''' </summary>
    Public Sub stingray()
        Dim scorers(5) As Integer  'byte location to start sampling from
        Dim n(5) As Byte
        Dim scorestring As String
        Dim seg As Integer
        Console.WriteLine("HIGHEST SCORE")
        scorers(0) = 208
        scorers(1) = 209
        scorers(2) = 210
        scorers(3) = 211
        scorers(4) = 212
        scorers(5) = 213
        FileGet(1, n(0), scorers(0))
        FileGet(1, n(1), scorers(1))
        FileGet(1, n(2), scorers(2))
        FileGet(1, n(3), scorers(3))
        FileGet(1, n(4), scorers(4))
        FileGet(1, n(5), scorers(5))
        For seg = 0 To 5 '0=0 1 =16 2 = 32 3=48 4=64 5=80
            If n(seg) > 239 Then n(seg) = 0
        Next
        scorestring = FormatNumber(CInt((n(5) >> 4) * 100000 + (n(4) >> 4) * 10000 + (n(3) >> 4) * 1000 + (n(2) >> 4) * 100 + (n(1) >> 4) * 10 + (n(0) >> 4)), 0) '1000 000
        Console.WriteLine(scorestring)
    End Sub
    ''' <summary>
    ''' Reads positions 208 to 213 and uses dollyptb's weighting, so the score always ends in a
    ''' fixed 0.
    ''' </summary>
    Public Sub paragonb()
        Dim scorers(5) As Integer  'byte location to start sampling from
        Dim n(5) As Byte
        Dim scorestring As String
        Dim seg As Integer
        Console.WriteLine("HIGHEST SCORE")
        scorers(0) = 208
        scorers(1) = 209
        scorers(2) = 210
        scorers(3) = 211
        scorers(4) = 212
        scorers(5) = 213
        FileGet(1, n(0), scorers(0))
        FileGet(1, n(1), scorers(1))
        FileGet(1, n(2), scorers(2))
        FileGet(1, n(3), scorers(3))
        FileGet(1, n(4), scorers(4))
        FileGet(1, n(5), scorers(5))
        For seg = 0 To 5 '0=0 1 =16 2 = 32 3=48 4=64 5=80
            If n(seg) = 255 Then n(seg) = 15
        Next
        scorestring = FormatNumber(CInt((n(5) >> 4) * 1000000 + (n(4) >> 4) * 100000 + (n(3) >> 4) * 10000 + (n(2) >> 4) * 1000 + (n(1) >> 4) * 100 + (n(0) >> 4) * 10), 0) '1000 000
        Console.WriteLine(scorestring)
    End Sub
    ''' <summary>
    ''' Only the exact value 242 is cleared here. Any other byte from 240 to 255 still decodes as
    ''' digit 15; for example, n(5) = 240 adds 15 * 100000 = 1,500,000.
    ''' </summary>
    Public Sub blkshpsq()
        Dim scorers(5) As Integer  'byte location to start sampling from
        Dim n(5) As Byte
        Dim scorestring As String
        Dim seg As Integer
        Console.WriteLine("HIGHEST SCORE")
        scorers(0) = 208
        scorers(1) = 209
        scorers(2) = 210
        scorers(3) = 211
        scorers(4) = 212
        scorers(5) = 213
        FileGet(1, n(0), scorers(0))
        FileGet(1, n(1), scorers(1))
        FileGet(1, n(2), scorers(2))
        FileGet(1, n(3), scorers(3))
        FileGet(1, n(4), scorers(4))
        FileGet(1, n(5), scorers(5))
        For seg = 0 To 5 '0=0 1 =16 2 = 32 3=48 4=64 5=80
            If n(seg) = 242 Then n(seg) = 0
        Next
        scorestring = FormatNumber(CInt((n(5) >> 4) * 100000 + (n(4) >> 4) * 10000 + (n(3) >> 4) * 1000 + (n(2) >> 4) * 100 + (n(1) >> 4) * 10 + (n(0) >> 4)), 0) '1000 000
        Console.WriteLine(scorestring)

    End Sub
    ''' <summary>
    ''' Decodes seven digits from positions 1561 to 1567, with n(6) as the highest digit at weight
    ''' 1000000. Only a byte of exactly 240 is treated as blank. The largest possible sum, 15 *
    ''' 1111111 = 16,666,665, fits in an Integer.
    ''' </summary>
    Public Sub eballchp()
        Dim scorers(6) As Integer  'byte location to start sampling from
        Dim n(6) As Byte
        Dim scorestring As String
        Dim seg As Integer
        Console.WriteLine("HIGHEST SCORE")
        scorers(0) = 1561
        scorers(1) = 1562
        scorers(2) = 1563
        scorers(3) = 1564
        scorers(4) = 1565
        scorers(5) = 1566
        scorers(6) = 1567

        FileGet(1, n(0), scorers(0))
        FileGet(1, n(1), scorers(1))
        FileGet(1, n(2), scorers(2))
        FileGet(1, n(3), scorers(3))
        FileGet(1, n(4), scorers(4))
        FileGet(1, n(5), scorers(5))
        FileGet(1, n(6), scorers(6))
        ' Any byte other than exactly 240 keeps its high nibble, including 255, which decodes as
        ' 15.
        For seg = 0 To 6 '0= 1 = 2 = 3= 4=  5=0
            If n(seg) = 240 Then n(seg) = 0
        Next
        scorestring = FormatNumber(CInt((n(6) >> 4) * 1000000 + (n(5) >> 4) * 100000 + (n(4) >> 4) * 10000 + (n(3) >> 4) * 1000 + (n(2) >> 4) * 100 + (n(1) >> 4) * 10 + (n(0) >> 4)), 0) '1000 000
        Console.WriteLine(scorestring)

    End Sub
    ''' <summary>
    ''' Prints four ranked entries. Each entry has three initials bytes starting at 1732 and seven
    ''' score bytes starting at 1561, and each entry's block starts right after the previous one: 3
    ''' bytes later for initials and 7 bytes later for scores.
    ''' </summary>
    Public Sub hvymetal()
        Dim scorers(2) As Integer  'byte location to start sampling from
        Dim n(2) As Byte
        Dim scorestringa As String
        Dim numstringa As String
        Dim scorestring As String
        Dim numstring As String
        Dim scorersa(6) As Integer  'byte location to start sampling from
        Dim na(6) As Byte
        Dim seg As Integer
        Dim ctr As Integer
        ctr = 0
        scorestringa = ""
        ' Each pass only sets the positions and the rank label; all four entries share the reading
        ' and printing code below.
        For ctr = 0 To 3 Step 1
            If ctr = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                scorestringa = "1) "
                scorers(0) = 1732
                scorers(1) = 1733
                scorers(2) = 1734
                scorersa(0) = 1561
                scorersa(1) = 1562
                scorersa(2) = 1563
                scorersa(3) = 1564
                scorersa(4) = 1565
                scorersa(5) = 1566
                scorersa(6) = 1567
            End If
            If ctr = 1 Then
                scorestringa = "2) "
                scorers(0) = 1735
                scorers(1) = 1736
                scorers(2) = 1737
                scorersa(0) = 1568
                scorersa(1) = 1569
                scorersa(2) = 1570
                scorersa(3) = 1571
                scorersa(4) = 1572
                scorersa(5) = 1573
                scorersa(6) = 1574
            End If
            If ctr = 2 Then
                scorestringa = "3) "
                scorers(0) = 1738
                scorers(1) = 1739
                scorers(2) = 1740
                scorersa(0) = 1575
                scorersa(1) = 1576
                scorersa(2) = 1577
                scorersa(3) = 1578
                scorersa(4) = 1579
                scorersa(5) = 1580
                scorersa(6) = 1581
            End If
            If ctr = 3 Then
                scorestringa = "4) "
                scorers(0) = 1741
                scorers(1) = 1742
                scorers(2) = 1743
                scorersa(0) = 1582
                scorersa(1) = 1583
                scorersa(2) = 1584
                scorersa(3) = 1585
                scorersa(4) = 1586
                scorersa(5) = 1587
                scorersa(6) = 1588
            End If
            FileGet(1, n(0), scorers(0))
            FileGet(1, n(1), scorers(1))
            FileGet(1, n(2), scorers(2))
            FileGet(1, na(0), scorersa(0))
            FileGet(1, na(1), scorersa(1))
            FileGet(1, na(2), scorersa(2))
            FileGet(1, na(3), scorersa(3))
            FileGet(1, na(4), scorersa(4))
            FileGet(1, na(5), scorersa(5))
            FileGet(1, na(6), scorersa(6))
            For seg = 0 To 2 '0=0 1 =16 2 = 32 3=48 4=64 5=80
                ' Initials bytes store a character code minus 48, so 17 + 48 = 65 prints as "A".
                ' The values 79 and 255 print as a space.
                If n(seg) = 79 Or n(seg) = 255 Then n(seg) = 32 Else n(seg) = n(seg) + 48
            Next
            ' Unlike the single-score routines, this one does not check score bytes for blanks, so
            ' a byte of 255 adds digit 15 at its weight.
            scorestring = FormatNumber(CInt((na(6) >> 4) * 1000000 + (na(5) >> 4) * 100000 + (na(4) >> 4) * 10000 + (na(3) >> 4) * 1000 + (na(2) >> 4) * 100 + (na(1) >> 4) * 10 + (na(0) >> 4)), 0) '1000 000
            ' Initials print from n(2) down to n(0), so the byte at the highest position appears
            ' first.
            numstringa = Chr(n(2)) & Chr(n(1)) & Chr(n(0))
            ' Left-pads the score with spaces to at least 9 characters so the column lines up. For
            ' example, "123,450" has 7 characters and gets two leading spaces.
            Do Until Len(scorestring) > 8 : scorestring = " " & scorestring : Loop
            Console.WriteLine(scorestringa & numstringa & "   " & scorestring)
        Next ctr
    End Sub
    ''' <summary>
    ''' Decodes seven digits from positions 167 to 173 using the high-nibble method and the
    ''' 255-as-blank rule, with n(6) as the highest digit.
    ''' </summary>
    Public Sub spyhuntr()
        Dim scorers(6) As Integer  'byte location to start sampling from
        Dim n(6) As Byte
        Dim scorestring As String
        Dim seg As Integer
        Console.WriteLine("HIGHEST SCORE")
        scorers(0) = 167
        scorers(1) = 168
        scorers(2) = 169
        scorers(3) = 170
        scorers(4) = 171
        scorers(5) = 172
        scorers(6) = 173
        FileGet(1, n(0), scorers(0))
        FileGet(1, n(1), scorers(1))
        FileGet(1, n(2), scorers(2))
        FileGet(1, n(3), scorers(3))
        FileGet(1, n(4), scorers(4))
        FileGet(1, n(5), scorers(5))
        FileGet(1, n(6), scorers(6))
        For seg = 0 To 6 '0=0 1 =16 2 = 32 3=48 4=64 5=80
            If n(seg) = 255 Then n(seg) = 15
        Next
        scorestring = FormatNumber(CInt((n(6) >> 4) * 1000000 + (n(5) >> 4) * 100000 + (n(4) >> 4) * 10000 + (n(3) >> 4) * 1000 + (n(2) >> 4) * 100 + (n(1) >> 4) * 10 + (n(0) >> 4)), 0) '1000 000
        Console.WriteLine(scorestring)
    End Sub
    ''' <summary>
    ''' Prints four ranked entries of four bytes each, covering positions 1845 to 1860. Each byte
    ''' holds two decimal digits, and n(0) is the most significant pair.
    ''' </summary>
    Public Sub sorcr_l1()
        Dim scorers(3) As Integer  'byte location to start sampling from
        Dim n(3) As Byte
        Dim scorestring As String
        Dim scorestringa As String
        Dim seg As Integer
        Dim ctr As Integer
        ctr = 0
        scorestringa = ""
        For ctr = 0 To 3 Step 1
            If ctr = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                scorestringa = "1) "
                scorers(0) = 1845
                scorers(1) = 1846
                scorers(2) = 1847
                scorers(3) = 1848
            End If
            If ctr = 1 Then
                scorestringa = "2) "
                scorers(0) = 1849
                scorers(1) = 1850
                scorers(2) = 1851
                scorers(3) = 1852
            End If
            If ctr = 2 Then
                scorestringa = "3) "
                scorers(0) = 1853
                scorers(1) = 1854
                scorers(2) = 1855
                scorers(3) = 1856
            End If
            If ctr = 3 Then
                scorestringa = "4) "
                scorers(0) = 1857
                scorers(1) = 1858
                scorers(2) = 1859
                scorers(3) = 1860
            End If
            FileGet(1, n(0), scorers(0))
            FileGet(1, n(1), scorers(1))
            FileGet(1, n(2), scorers(2))
            FileGet(1, n(3), scorers(3))
            ' Hex turns each byte into hexadecimal text, and the multiplication converts that text
            ' back as a decimal number, so &H34 counts as 34. Both nibbles must therefore be 0 to
            ' 9. Example: bytes 0, &H12, &H34, &H50 give 0 + 120000 + 3400 + 50 = 123,450.
            scorestring = FormatNumber(Hex(n(0)) * 1000000 + Hex(n(1)) * 10000 + Hex(n(2)) * 100 + Hex(n(3)), 0) '1000 000
            ' Pads to at least 10 characters, one more than the other tables, which leaves room
            ' for the extra digit pair.
            Do Until Len(scorestring) > 9 : scorestring = " " & scorestring : Loop
            Console.WriteLine(scorestringa & scorestring)
        Next ctr
    End Sub
    ''' <summary>
    ''' Reads seven bytes at positions 104 to 110, each expected to hold 240 plus its digit. Here
    ''' n(0) is the most significant digit, which is the reverse of the nibble routines.
    ''' </summary>
    Public Sub strlt_l1()
        Dim scorers(6) As Integer  'byte location to start sampling from
        Dim n(6) As Byte
        Dim scorestring As String
        Dim seg As Integer
        Console.WriteLine("HIGHEST SCORE")
        scorers(0) = 104
        scorers(1) = 105
        scorers(2) = 106
        scorers(3) = 107
        scorers(4) = 108
        scorers(5) = 109
        scorers(6) = 110
        FileGet(1, n(0), scorers(0))
        FileGet(1, n(1), scorers(1))
        FileGet(1, n(2), scorers(2))
        FileGet(1, n(3), scorers(3))
        FileGet(1, n(4), scorers(4))
        FileGet(1, n(5), scorers(5))
        FileGet(1, n(6), scorers(6))
        ' Example: bytes 240, 240, 241, 242, 243, 244, 240 give digits 0, 0, 1, 2, 3, 4, 0, which
        ' sum to 10000 + 2000 + 300 + 40 = 12,340.
        scorestring = FormatNumber(CInt((n(0) - 240) * 1000000 + (n(1) - 240) * 100000 + (n(2) - 240) * 10000 + (n(3) - 240) * 1000 + (n(4) - 240) * 100 + (n(5) - 240) * 10 + (n(6) - 240)), 0) '1000 000
        Console.WriteLine(scorestring)
    End Sub
    ''' <summary>
    ''' Prints four ranked seven-byte entries using strlt_l1's decoding. The first entry sits at 104
    ''' to 110, as in strlt_l1, and the other three start at 48, 56 and 64, eight bytes apart.
    ''' </summary>
    Public Sub lsrcu_l2()
        Dim scorers(6) As Integer  'byte location to start sampling from
        Dim n(6) As Byte
        Dim scorestring As String
        Dim scorestringa As String
        Dim seg As Integer
        Dim ctr As Integer
        ctr = 0
        scorestringa = ""
        ' The ranks do not follow position order: rank 1 is read from the highest positions.
        For ctr = 0 To 3 Step 1
            If ctr = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                scorestringa = "1) "
                scorers(0) = 104
                scorers(1) = 105
                scorers(2) = 106
                scorers(3) = 107
                scorers(4) = 108
                scorers(5) = 109
                scorers(6) = 110
            End If
            If ctr = 1 Then
                scorestringa = "2) "
                scorers(0) = 48
                scorers(1) = 49
                scorers(2) = 50
                scorers(3) = 51
                scorers(4) = 52
                scorers(5) = 53
                scorers(6) = 54
            End If
            If ctr = 2 Then
                scorestringa = "3) "
                scorers(0) = 56
                scorers(1) = 57
                scorers(2) = 58
                scorers(3) = 59
                scorers(4) = 60
                scorers(5) = 61
                scorers(6) = 62
            End If
            If ctr = 3 Then
                scorestringa = "4) "
                scorers(0) = 64
                scorers(1) = 65
                scorers(2) = 66
                scorers(3) = 67
                scorers(4) = 68
                scorers(5) = 69
                scorers(6) = 70
            End If
            FileGet(1, n(0), scorers(0))
            FileGet(1, n(1), scorers(1))
            FileGet(1, n(2), scorers(2))
            FileGet(1, n(3), scorers(3))
            FileGet(1, n(4), scorers(4))
            FileGet(1, n(5), scorers(5))
            FileGet(1, n(6), scorers(6))
            scorestring = FormatNumber(CInt((n(0) - 240) * 1000000 + (n(1) - 240) * 100000 + (n(2) - 240) * 10000 + (n(3) - 240) * 1000 + (n(4) - 240) * 100 + (n(5) - 240) * 10 + (n(6) - 240)), 0) '1000 000
            ' Left-pads to at least 9 characters so the four scores right-align under their rank
            ' labels.
            Do Until Len(scorestring) > 8 : scorestring = " " & scorestring : Loop
            Console.WriteLine(scorestringa & scorestring)
        Next ctr
    End Sub
End Module
