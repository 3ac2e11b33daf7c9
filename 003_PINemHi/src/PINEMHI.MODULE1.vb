' Prints the stored high-score tables of several pinball games to the console, with one routine
' per game, by reading single bytes at fixed positions from the file already open as file number
' 1. Each routine steps through a fixed list of table entries. For each entry it sets the header
' text, a rank prefix and the byte positions of three initials and of the score, then reads those
' bytes and formats one line. The position arrays keep their values from one entry to the next, so
' an entry that sets fewer positions still reads the leftover positions of an earlier entry. File
' 1 must be open before any routine here is called, and these routines do not close it.
Imports System
Imports Microsoft.VisualBasic

Partial Module Module1

    ''' <summary>
    ''' Prints seven entries: a top champion, a grand champion, four numbered high scores and a
    ''' party champion. Every entry assigns all eight positions before they are read, so in this
    ''' routine nothing carries over from one entry to the next.
    ''' </summary>
    Public Sub cv_20h()

        ' One byte per initial; each byte is turned into a character with Chr when the line is
        ' built.
        Dim initials(2) As Byte
        Dim InitialsString As String
        ' 1-based file positions passed to FileGet. Each entry overwrites them but nothing clears
        ' them, so a position an entry does not set keeps its earlier value.
        Dim highscorelocation(2) As Integer
        Dim scorelocation(4) As Integer
        ' Score bytes for the current entry, most significant byte first. For most entries each
        ' byte carries two decimal digits.
        Dim Score(4) As Byte
        Dim RankingSpace As String
        Dim scoreString As String
        ' ReDim without Preserve re-creates the arrays at the same bounds with zeroed elements.
        ' Entry 0 then assigns every position before the first read.
        ReDim highscorelocation(2)
        ReDim scorelocation(4)
        RankingSpace = ""
        ' One pass per table entry. The If blocks below select that entry's header, prefix and
        ' positions before the shared read and print steps.
        For rank As Integer = 0 To 6
            ' Top champion: only Score(0) and Score(1) are printed. Positions 1 to 4 all name the
            ' same byte, so Score(2) to Score(4) are read but play no part in this entry's output.
            If rank = 0 Then
                Console.WriteLine("CANNON BALL CHAMPION")
                RankingSpace = "" 'last space before initials
                highscorelocation(0) = &H174F  'Player Initials
                highscorelocation(1) = &H1750
                highscorelocation(2) = &H1751
                scorelocation(0) = &H1752 'Player Score
                scorelocation(1) = &H1753
                scorelocation(2) = &H1753
                scorelocation(3) = &H1753
                scorelocation(4) = &H1753
            End If
            ' Grand champion has an empty prefix and a ten-digit score spread over five bytes.
            If rank = 1 Then
                Console.WriteLine()
                Console.WriteLine("GRAND CHAMPION")
                RankingSpace = "" 'last space before initials
                highscorelocation(0) = &H1DB6  'Player Initials
                highscorelocation(1) = &H1DB7
                highscorelocation(2) = &H1DB8
                scorelocation(0) = &H1DB9 'Player Score
                scorelocation(1) = &H1DBA
                scorelocation(2) = &H1DBB
                scorelocation(3) = &H1DBC
                scorelocation(4) = &H1DBD
            End If
            ' The section header is printed only here, before the first numbered score. Entries 3
            ' to 5 change only the prefix and positions, so their lines follow directly under it.
            If rank = 2 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                RankingSpace = "1) " 'last space before initials
                highscorelocation(0) = &H1D94  'Player Initials
                highscorelocation(1) = &H1D95
                highscorelocation(2) = &H1D96
                scorelocation(0) = &H1D97 'Player Score
                scorelocation(1) = &H1D98
                scorelocation(2) = &H1D99
                scorelocation(3) = &H1D9A
                scorelocation(4) = &H1D9B
            End If
            ' Numbered entries lie eight bytes apart: three initials plus five score bytes. Entry
            ' 2 starts at &H1D94 and entry 3 at &H1D9C.
            If rank = 3 Then
                RankingSpace = "2) " 'last space before initials
                highscorelocation(0) = &H1D9C  'Player Initials
                highscorelocation(1) = &H1D9D
                highscorelocation(2) = &H1D9E
                scorelocation(0) = &H1D9F 'Player Score
                scorelocation(1) = &H1DA0
                scorelocation(2) = &H1DA1
                scorelocation(3) = &H1DA2
                scorelocation(4) = &H1DA3
            End If
            If rank = 4 Then
                RankingSpace = "3) " 'last space before initials
                highscorelocation(0) = &H1DA4  'Player Initials
                highscorelocation(1) = &H1DA5
                highscorelocation(2) = &H1DA6
                scorelocation(0) = &H1DA7 'Player Score
                scorelocation(1) = &H1DA8
                scorelocation(2) = &H1DA9
                scorelocation(3) = &H1DAA
                scorelocation(4) = &H1DAB
            End If
            If rank = 5 Then
                RankingSpace = "4) " 'last space before initials
                highscorelocation(0) = &H1DAC  'Player Initials
                highscorelocation(1) = &H1DAD
                highscorelocation(2) = &H1DAE
                scorelocation(0) = &H1DAF 'Player Score
                scorelocation(1) = &H1DB0
                scorelocation(2) = &H1DB1
                scorelocation(3) = &H1DB2
                scorelocation(4) = &H1DB3
            End If
            ' Party champion has its own header and a full five-byte score, read at positions
            ' separate from the numbered list.
            If rank = 6 Then
                Console.WriteLine()
                Console.WriteLine("PARTY CHAMPION")
                RankingSpace = "" 'last space before initials
                highscorelocation(0) = &H1756  'Player Initials
                highscorelocation(1) = &H1757
                highscorelocation(2) = &H1758
                scorelocation(0) = &H1759 'Player Score
                scorelocation(1) = &H175A
                scorelocation(2) = &H175B
                scorelocation(3) = &H175C
                scorelocation(4) = &H175D
            End If
            ' Eight single-byte reads at the positions chosen above. FileGet into a Byte variable
            ' reads one byte at the given position of file 1.
            FileGet(1, initials(0), highscorelocation(0))
            FileGet(1, initials(1), highscorelocation(1))
            FileGet(1, initials(2), highscorelocation(2))
            FileGet(1, Score(0), scorelocation(0))
            FileGet(1, Score(1), scorelocation(1))
            FileGet(1, Score(2), scorelocation(2))
            FileGet(1, Score(3), scorelocation(3))
            FileGet(1, Score(4), scorelocation(4))
            ' Builds the three-character initials from the raw byte values. For example, bytes 65,
            ' 66 and 67 give ABC.
            InitialsString = Convert.ToString(Chr(initials(0))) & Convert.ToString(Chr(initials(1))) & Convert.ToString(Chr(initials(2)))
            ' The top champion's two bytes are used as plain byte values, not digit pairs, and
            ' combined as hundreds and units: bytes 3 and 25 give 3*100+25 = 325. Byte times the
            ' Integer 100 is computed as Integer, so the largest result, 255*100+255 = 25755,
            ' fits. Because + binds tighter than &, the sum is formed before it is joined to the
            ' text.
            If rank = 0 Then
                Console.WriteLine(RankingSpace & InitialsString & " - " & (Score(0) * 100) + Score(1))
            Else
                ' Decodes a ten-digit packed-decimal score. Hex turns each byte into its hex
                ' digits, which read as decimal text when both nibbles are 0 to 9. Implicit
                ' conversion then multiplies each pair into place. Example: bytes 00 12 34 56 78
                ' give 0 + 12*1000000 + 34*10000 + 56*100 + 78 = 12,345,678. Hex drops a leading
                ' zero (byte 05 gives "5"), which leaves the value unchanged. FormatNumber with 0
                ' decimals adds the culture's digit grouping.
                scoreString = FormatNumber(((Hex(Score(0)) * 100000000) + (Hex(Score(1)) * 1000000) + (Hex(Score(2)) * 10000) + (Hex(Score(3)) * 100) + (Hex(Score(4)))), 0)
                ' Left-pads the score to 13 characters so scores right-align in a column. 13 is
                ' the width of the largest value, 9,999,999,999. A string already longer than 12
                ' is left as is. Example: "12,345,678" has 10 characters and gets three spaces.
                Do Until Len(scoreString) > 12
                    scoreString = " " & scoreString
                Loop
                Console.WriteLine(RankingSpace & InitialsString & "   " & scoreString)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Prints seven entries: a top entry, four numbered entries, and two entries with short
    ''' two-byte values. The last two entries set only score positions 0 and 1. Their positions 2 to
    ''' 4 keep entry 4's values and are read, but those bytes do not reach the output.
    ''' </summary>
    Public Sub dw_l2()

        Dim initials(2) As Byte
        Dim InitialsString As String
        Dim highscorelocation(2) As Integer
        Dim scorelocation(4) As Integer
        Dim Score(4) As Byte
        Dim RankingSpace As String
        Dim scoreString As String
        ReDim highscorelocation(2)
        ReDim scorelocation(4)
        RankingSpace = ""
        For rank As Integer = 0 To 6
            If rank = 0 Then
                Console.WriteLine("GREATEST TIME LORD")
                RankingSpace = "" 'last space before initials
                highscorelocation(0) = &H1D3A  'Player Initials
                highscorelocation(1) = &H1D3B
                highscorelocation(2) = &H1D3C
                scorelocation(0) = &H1D3D 'Player Score
                scorelocation(1) = &H1D3E
                scorelocation(2) = &H1D3F
                scorelocation(3) = &H1D40
                scorelocation(4) = &H1D41
            End If
            ' The numbered list starts at &H1D18 and steps by eight bytes per entry (three
            ' initials plus five score bytes).
            If rank = 1 Then
                Console.WriteLine()
                Console.WriteLine("BEST TIME LORDS")
                RankingSpace = "1) " 'last space before initials
                highscorelocation(0) = &H1D18  'Player Initials
                highscorelocation(1) = &H1D19
                highscorelocation(2) = &H1D1A
                scorelocation(0) = &H1D1B 'Player Score
                scorelocation(1) = &H1D1C
                scorelocation(2) = &H1D1D
                scorelocation(3) = &H1D1E
                scorelocation(4) = &H1D1F
            End If
            If rank = 2 Then
                RankingSpace = "2) " 'last space before initials
                highscorelocation(0) = &H1D20  'Player Initials
                highscorelocation(1) = &H1D21
                highscorelocation(2) = &H1D22
                scorelocation(0) = &H1D23 'Player Score
                scorelocation(1) = &H1D24
                scorelocation(2) = &H1D25
                scorelocation(3) = &H1D26
                scorelocation(4) = &H1D27
            End If
            If rank = 3 Then
                RankingSpace = "3) " 'last space before initials
                highscorelocation(0) = &H1D28  'Player Initials
                highscorelocation(1) = &H1D29
                highscorelocation(2) = &H1D2A
                scorelocation(0) = &H1D2B 'Player Score
                scorelocation(1) = &H1D2C
                scorelocation(2) = &H1D2D
                scorelocation(3) = &H1D2E
                scorelocation(4) = &H1D2F
            End If
            If rank = 4 Then
                RankingSpace = "4) " 'last space before initials
                highscorelocation(0) = &H1D30  'Player Initials
                highscorelocation(1) = &H1D31
                highscorelocation(2) = &H1D32
                scorelocation(0) = &H1D33 'Player Score
                scorelocation(1) = &H1D34
                scorelocation(2) = &H1D35
                scorelocation(3) = &H1D36
                scorelocation(4) = &H1D37
            End If
            ' The two score bytes start at &H1F8E, not directly after the initials at &H1F88 to
            ' &H1F8A.
            If rank = 5 Then
                Console.WriteLine()
                Console.WriteLine("LOOP CHAMPION")
                RankingSpace = "" 'last space before initials
                highscorelocation(0) = &H1F88  'Player Initials
                highscorelocation(1) = &H1F89
                highscorelocation(2) = &H1F8A
                scorelocation(0) = &H1F8E 'Player Score
                scorelocation(1) = &H1F8F
            End If
            ' Like entry 5, this entry sets only two score positions. Reads of Score(2) to
            ' Score(4) still use entry 4's positions.
            If rank = 6 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST DAVROS MULTIBALL WAVE")
                RankingSpace = "" 'last space before initials
                highscorelocation(0) = &H1F7E 'Player Initials
                highscorelocation(1) = &H1F7F
                highscorelocation(2) = &H1F80
                scorelocation(0) = &H1F81 'Player Score
                scorelocation(1) = &H1F82
            End If
            ' Every entry reads all five score positions, including the carried-over ones for
            ' entries 5 and 6.
            FileGet(1, initials(0), highscorelocation(0))
            FileGet(1, initials(1), highscorelocation(1))
            FileGet(1, initials(2), highscorelocation(2))
            FileGet(1, Score(0), scorelocation(0))
            FileGet(1, Score(1), scorelocation(1))
            FileGet(1, Score(2), scorelocation(2))
            FileGet(1, Score(3), scorelocation(3))
            FileGet(1, Score(4), scorelocation(4))
            InitialsString = Convert.ToString(Chr(initials(0))) & Convert.ToString(Chr(initials(1))) & Convert.ToString(Chr(initials(2)))
            ' Entries 5 and 6 hold a four-digit packed-decimal value, printed without grouping or
            ' padding. Example: bytes 01 and 23 give 1*100 + 23 = 123.
            If rank = 5 Or rank = 6 Then
                Console.WriteLine(RankingSpace & InitialsString & "  " & ((Hex(Score(0)) * 100) + Hex(Score(1))))
            Else
                ' Ten-digit decode with grouping, as for the five-byte scores in cv_20h. For
                ' example, bytes 00 00 98 76 54 give 987,654.
                scoreString = FormatNumber(((Hex(Score(0)) * 100000000) + (Hex(Score(1)) * 1000000) + (Hex(Score(2)) * 10000) + (Hex(Score(3)) * 100) + (Hex(Score(4)))), 0)
                ' Padding to 13 characters again right-aligns the numbered scores under the top
                ' entry.
                Do Until Len(scoreString) > 12
                    scoreString = " " & scoreString
                Loop
                Console.WriteLine(RankingSpace & InitialsString & "   " & scoreString)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Prints seven entries with six-byte, twelve-digit scores: a club champion, four numbered
    ''' leader-board entries, a daily high score, and a hole-in-one entry that prints one byte. The
    ''' hole-in-one entry sets only score position 0, so its other five score reads reuse the daily
    ''' entry's positions.
    ''' </summary>
    Public Sub ngg_13()

        Dim initials(2) As Byte
        Dim InitialsString As String
        Dim highscorelocation(2) As Integer
        ' Six score bytes here, one more than in the ten-digit tables above. Both this array and
        ' the position array need bound 5.
        Dim scorelocation(5) As Integer
        Dim Score(5) As Byte
        Dim RankingSpace As String
        Dim scoreString As String
        ReDim highscorelocation(2)
        ReDim scorelocation(5)
        RankingSpace = ""
        For rank As Integer = 0 To 6
            If rank = 0 Then
                Console.WriteLine("CLUB CHAMPION")
                RankingSpace = "" 'last space before initials
                highscorelocation(0) = &H1CEA  'Player Initials
                highscorelocation(1) = &H1CEB
                highscorelocation(2) = &H1CEC
                scorelocation(0) = &H1CED 'Player Score
                scorelocation(1) = &H1CEE
                scorelocation(2) = &H1CEF
                scorelocation(3) = &H1CF0
                scorelocation(4) = &H1CF1
                scorelocation(5) = &H1CF2
            End If
            ' Leader-board entries lie nine bytes apart (three initials plus six score bytes).
            ' Entry 1 starts at &H1CC4 and entry 2 at &H1CCD.
            If rank = 1 Then
                Console.WriteLine()
                Console.WriteLine("LEADER BOARD")
                RankingSpace = "1) " 'last space before initials
                highscorelocation(0) = &H1CC4  'Player Initials
                highscorelocation(1) = &H1CC5
                highscorelocation(2) = &H1CC6
                scorelocation(0) = &H1CC7 'Player Score
                scorelocation(1) = &H1CC8
                scorelocation(2) = &H1CC9
                scorelocation(3) = &H1CCA
                scorelocation(4) = &H1CCB
                scorelocation(5) = &H1CCC
            End If
            If rank = 2 Then
                RankingSpace = "2) " 'last space before initials
                highscorelocation(0) = &H1CCD  'Player Initials
                highscorelocation(1) = &H1CCE
                highscorelocation(2) = &H1CCF
                scorelocation(0) = &H1CD0 'Player Score
                scorelocation(1) = &H1CD1
                scorelocation(2) = &H1CD2
                scorelocation(3) = &H1CD3
                scorelocation(4) = &H1CD4
                scorelocation(5) = &H1CD5
            End If
            If rank = 3 Then
                RankingSpace = "3) " 'last space before initials
                highscorelocation(0) = &H1CD6  'Player Initials
                highscorelocation(1) = &H1CD7
                highscorelocation(2) = &H1CD8
                scorelocation(0) = &H1CD9 'Player Score
                scorelocation(1) = &H1CDA
                scorelocation(2) = &H1CDB
                scorelocation(3) = &H1CDC
                scorelocation(4) = &H1CDD
                scorelocation(5) = &H1CDE
            End If
            If rank = 4 Then
                RankingSpace = "4) " 'last space before initials
                highscorelocation(0) = &H1CDF  'Player Initials
                highscorelocation(1) = &H1CE0
                highscorelocation(2) = &H1CE1
                scorelocation(0) = &H1CE2 'Player Score
                scorelocation(1) = &H1CE3
                scorelocation(2) = &H1CE4
                scorelocation(3) = &H1CE5
                scorelocation(4) = &H1CE6
                scorelocation(5) = &H1CE7
            End If
            ' The daily score sets all six positions, so it carries nothing over from entry 4.
            If rank = 5 Then
                Console.WriteLine()
                Console.WriteLine("TODAY'S HIGH SCORE")
                RankingSpace = "" 'last space before initials
                highscorelocation(0) = &H1F5E  'Player Initials
                highscorelocation(1) = &H1F5F
                highscorelocation(2) = &H1F60
                scorelocation(0) = &H1F61 'Player Score
                scorelocation(1) = &H1F62
                scorelocation(2) = &H1F63
                scorelocation(3) = &H1F64
                scorelocation(4) = &H1F65
                scorelocation(5) = &H1F66
            End If
            ' Only Score(0) is used for this entry. Positions 1 to 5 still name entry 5's bytes
            ' and are read again.
            If rank = 6 Then
                Console.WriteLine()
                Console.WriteLine("HOLE IN ONE CHAMPION")
                RankingSpace = "" 'last space before initials
                highscorelocation(0) = &H1F58   'Player Initials
                highscorelocation(1) = &H1F59
                highscorelocation(2) = &H1F5A
                scorelocation(0) = &H1F5B 'Player Score
            End If
            ' Nine single-byte reads: three initials and six score bytes.
            FileGet(1, initials(0), highscorelocation(0))
            FileGet(1, initials(1), highscorelocation(1))
            FileGet(1, initials(2), highscorelocation(2))
            FileGet(1, Score(0), scorelocation(0))
            FileGet(1, Score(1), scorelocation(1))
            FileGet(1, Score(2), scorelocation(2))
            FileGet(1, Score(3), scorelocation(3))
            FileGet(1, Score(4), scorelocation(4))
            FileGet(1, Score(5), scorelocation(5))
            InitialsString = Convert.ToString(Chr(initials(0))) & Convert.ToString(Chr(initials(1))) & Convert.ToString(Chr(initials(2)))
            ' The hole-in-one value is a single byte printed as its hex digits. For example, byte
            ' &H07 prints 7 and byte &H12 prints 12.
            If rank = 6 Then
                Console.WriteLine(RankingSpace & InitialsString & "   " & Hex(Score(0)))
            Else
                ' Twelve-digit decode: the multipliers fall by a factor of 100 per byte, starting
                ' from 10^10 (a Long literal, too large for Integer). Example: bytes 00 01 23 45
                ' 67 89 give 1*100000000 + 23*1000000 + 45*10000 + 67*100 + 89 = 123,456,789.
                scoreString = FormatNumber(((Hex(Score(0)) * 10000000000) + (Hex(Score(1)) * 100000000) + (Hex(Score(2)) * 1000000) + (Hex(Score(3)) * 10000) + (Hex(Score(4)) * 100) + (Hex(Score(5)))), 0)
                ' Pads to 15 characters, the width of the largest twelve-digit value,
                ' 999,999,999,999, when the culture groups by three digits with a one-character
                ' separator.
                Do Until Len(scoreString) > 14
                    scoreString = " " & scoreString
                Loop
                Console.WriteLine(RankingSpace & InitialsString & "   " & scoreString)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Prints the same club champion and four leader-board entries as ngg_13, read from the same
    ''' positions, without ngg_13's daily and hole-in-one entries; every entry uses the twelve-digit
    ''' format.
    ''' </summary>
    Public Sub ngg_p06()

        Dim initials(2) As Byte
        Dim InitialsString As String
        Dim highscorelocation(2) As Integer
        Dim scorelocation(5) As Integer
        Dim Score(5) As Byte
        Dim RankingSpace As String
        Dim scoreString As String
        ReDim highscorelocation(2)
        ReDim scorelocation(5)
        RankingSpace = ""
        ' Five passes only. Every entry sets all nine positions and shares one output format, so
        ' there is no per-rank branch when printing.
        For rank As Integer = 0 To 4
            If rank = 0 Then
                Console.WriteLine("CLUB CHAMPION")
                RankingSpace = "" 'last space before initials
                highscorelocation(0) = &H1CEA  'Player Initials
                highscorelocation(1) = &H1CEB
                highscorelocation(2) = &H1CEC
                scorelocation(0) = &H1CED 'Player Score
                scorelocation(1) = &H1CEE
                scorelocation(2) = &H1CEF
                scorelocation(3) = &H1CF0
                scorelocation(4) = &H1CF1
                scorelocation(5) = &H1CF2
            End If
            If rank = 1 Then
                Console.WriteLine()
                Console.WriteLine("LEADER BOARD")
                RankingSpace = "1) " 'last space before initials
                highscorelocation(0) = &H1CC4  'Player Initials
                highscorelocation(1) = &H1CC5
                highscorelocation(2) = &H1CC6
                scorelocation(0) = &H1CC7 'Player Score
                scorelocation(1) = &H1CC8
                scorelocation(2) = &H1CC9
                scorelocation(3) = &H1CCA
                scorelocation(4) = &H1CCB
                scorelocation(5) = &H1CCC
            End If
            If rank = 2 Then
                RankingSpace = "2) " 'last space before initials
                highscorelocation(0) = &H1CCD  'Player Initials
                highscorelocation(1) = &H1CCE
                highscorelocation(2) = &H1CCF
                scorelocation(0) = &H1CD0 'Player Score
                scorelocation(1) = &H1CD1
                scorelocation(2) = &H1CD2
                scorelocation(3) = &H1CD3
                scorelocation(4) = &H1CD4
                scorelocation(5) = &H1CD5
            End If
            If rank = 3 Then
                RankingSpace = "3) " 'last space before initials
                highscorelocation(0) = &H1CD6  'Player Initials
                highscorelocation(1) = &H1CD7
                highscorelocation(2) = &H1CD8
                scorelocation(0) = &H1CD9 'Player Score
                scorelocation(1) = &H1CDA
                scorelocation(2) = &H1CDB
                scorelocation(3) = &H1CDC
                scorelocation(4) = &H1CDD
                scorelocation(5) = &H1CDE
            End If
            If rank = 4 Then
                RankingSpace = "4) " 'last space before initials
                highscorelocation(0) = &H1CDF  'Player Initials
                highscorelocation(1) = &H1CE0
                highscorelocation(2) = &H1CE1
                scorelocation(0) = &H1CE2 'Player Score
                scorelocation(1) = &H1CE3
                scorelocation(2) = &H1CE4
                scorelocation(3) = &H1CE5
                scorelocation(4) = &H1CE6
                scorelocation(5) = &H1CE7
            End If
            FileGet(1, initials(0), highscorelocation(0))
            FileGet(1, initials(1), highscorelocation(1))
            FileGet(1, initials(2), highscorelocation(2))
            FileGet(1, Score(0), scorelocation(0))
            FileGet(1, Score(1), scorelocation(1))
            FileGet(1, Score(2), scorelocation(2))
            FileGet(1, Score(3), scorelocation(3))
            FileGet(1, Score(4), scorelocation(4))
            FileGet(1, Score(5), scorelocation(5))
            ' Same twelve-digit decode and 15-character padding as ngg_13. It is computed before
            ' the initials are built, which is harmless because neither step uses the other's
            ' result.
            scoreString = FormatNumber(((Hex(Score(0)) * 10000000000) + (Hex(Score(1)) * 100000000) + (Hex(Score(2)) * 1000000) + (Hex(Score(3)) * 10000) + (Hex(Score(4)) * 100) + (Hex(Score(5)))), 0)
            InitialsString = Convert.ToString(Chr(initials(0))) & Convert.ToString(Chr(initials(1))) & Convert.ToString(Chr(initials(2)))
            Do Until Len(scoreString) > 14
                scoreString = " " & scoreString
            Loop
            Console.WriteLine(RankingSpace & InitialsString & "   " & scoreString)
        Next

    End Sub

    ''' <summary>
    ''' Prints up to 21 entries: a grand champion, four numbered agents, ten initials-only entries,
    ''' a buy-in champion with four buy-in scores, and a loop count. The buy-in entries are always
    ''' read but printed only when the buyins option is 1. The initials-only entries set no score
    ''' positions, so their score reads reuse entry 4's positions. Entry 20 likewise reuses entry
    ''' 19's positions for score bytes 1 to 4.
    ''' </summary>
    Public Sub ts_lx5()

        ' Only the exact value 1 turns on buy-in output. Any other value, including 0, hides the
        ' header and score lines of entries 15 to 19.
        Dim buyins As Integer
        Dim initials(2) As Byte
        Dim InitialsString As String
        Dim highscorelocation(2) As Integer
        Dim scorelocation(5) As Integer
        Dim Score(5) As Byte
        Dim RankingSpace As String
        Dim scoreString As String

        ' Read once before the loop, so changing the ini file has no effect until the next call.
        buyins = ReadIniValue(".\pinemhi.ini", "options", "buyins")

        ReDim highscorelocation(2)
        ' scorelocation has six slots, but this routine assigns and reads only the first five.
        ReDim scorelocation(5)
        RankingSpace = ""
        For rank As Integer = 0 To 20
            If rank = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                RankingSpace = "" 'last space before initials
                highscorelocation(0) = &H1D41  'Player Initials
                highscorelocation(1) = &H1D42
                highscorelocation(2) = &H1D43
                scorelocation(0) = &H1D44 'Player Score
                scorelocation(1) = &H1D45
                scorelocation(2) = &H1D46
                scorelocation(3) = &H1D47
                scorelocation(4) = &H1D48
            End If
            ' Numbered agents start at &H1D1F and step by eight bytes per entry.
            If rank = 1 Then
                Console.WriteLine()
                Console.WriteLine("BEST AGENTS")
                RankingSpace = "1) " 'last space before initials
                highscorelocation(0) = &H1D1F  'Player Initials
                highscorelocation(1) = &H1D20
                highscorelocation(2) = &H1D21
                scorelocation(0) = &H1D22 'Player Score
                scorelocation(1) = &H1D23
                scorelocation(2) = &H1D24
                scorelocation(3) = &H1D25
                scorelocation(4) = &H1D26
            End If
            If rank = 2 Then
                RankingSpace = "2) " 'last space before initials
                highscorelocation(0) = &H1D27  'Player Initials
                highscorelocation(1) = &H1D28
                highscorelocation(2) = &H1D29
                scorelocation(0) = &H1D2A 'Player Score
                scorelocation(1) = &H1D2B
                scorelocation(2) = &H1D2C
                scorelocation(3) = &H1D2D
                scorelocation(4) = &H1D2E
            End If
            If rank = 3 Then
                RankingSpace = "3) " 'last space before initials
                highscorelocation(0) = &H1D2F  'Player Initials
                highscorelocation(1) = &H1D30
                highscorelocation(2) = &H1D31
                scorelocation(0) = &H1D32 'Player Score
                scorelocation(1) = &H1D33
                scorelocation(2) = &H1D34
                scorelocation(3) = &H1D35
                scorelocation(4) = &H1D36
            End If
            If rank = 4 Then
                RankingSpace = "4) " 'last space before initials
                highscorelocation(0) = &H1D37  'Player Initials
                highscorelocation(1) = &H1D38
                highscorelocation(2) = &H1D39
                scorelocation(0) = &H1D3A 'Player Score
                scorelocation(1) = &H1D3B
                scorelocation(2) = &H1D3C
                scorelocation(3) = &H1D3D
                scorelocation(4) = &H1D3E
            End If
            ' Ten initials-only entries, three bytes each, run from &H1F7F to &H1F9C. They assign
            ' no score positions, so the score reads below still use entry 4's positions.
            If rank = 5 Then
                Console.WriteLine()
                Console.WriteLine("FINAL BATTLE IMMORTALS")
                RankingSpace = "1) " 'last space before initials
                highscorelocation(0) = &H1F7F  'Player Initials
                highscorelocation(1) = &H1F80
                highscorelocation(2) = &H1F81
            End If
            If rank = 6 Then
                RankingSpace = "2) " 'last space before initials
                highscorelocation(0) = &H1F82  'Player Initials
                highscorelocation(1) = &H1F83
                highscorelocation(2) = &H1F84
            End If
            If rank = 7 Then
                RankingSpace = "3) " 'last space before initials
                highscorelocation(0) = &H1F85  'Player Initials
                highscorelocation(1) = &H1F86
                highscorelocation(2) = &H1F87
            End If
            If rank = 8 Then
                RankingSpace = "4) " 'last space before initials
                highscorelocation(0) = &H1F88  'Player Initials
                highscorelocation(1) = &H1F89
                highscorelocation(2) = &H1F8A
            End If
            If rank = 9 Then
                RankingSpace = "5) " 'last space before initials
                highscorelocation(0) = &H1F8B  'Player Initials
                highscorelocation(1) = &H1F8C
                highscorelocation(2) = &H1F8D
            End If
            If rank = 10 Then
                RankingSpace = "6) " 'last space before initials
                highscorelocation(0) = &H1F8E  'Player Initials
                highscorelocation(1) = &H1F8F
                highscorelocation(2) = &H1F90
            End If
            If rank = 11 Then
                RankingSpace = "7) " 'last space before initials
                highscorelocation(0) = &H1F91  'Player Initials
                highscorelocation(1) = &H1F92
                highscorelocation(2) = &H1F93
            End If
            If rank = 12 Then
                RankingSpace = "8) " 'last space before initials
                highscorelocation(0) = &H1F94
                highscorelocation(1) = &H1F95
                highscorelocation(2) = &H1F96
            End If
            If rank = 13 Then
                RankingSpace = "9) " 'last space before initials
                highscorelocation(0) = &H1F97 'Player Initials
                highscorelocation(1) = &H1F98
                highscorelocation(2) = &H1F99
            End If
            If rank = 14 Then
                RankingSpace = "10) " 'last space before initials
                highscorelocation(0) = &H1F9A  'Player Initials
                highscorelocation(1) = &H1F9B
                highscorelocation(2) = &H1F9C
            End If
            If rank = 15 Then
                ' Only the header depends on buyins. The positions are set in every case, so the
                ' reads below always happen.
                If buyins = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUYIN CHAMPION")
                End If
                RankingSpace = "" 'last space before initials
                highscorelocation(0) = &H1FCA  'Player Initials
                highscorelocation(1) = &H1FCB
                highscorelocation(2) = &H1FCC
                scorelocation(0) = &H1FCD 'Player Score
                scorelocation(1) = &H1FCE
                scorelocation(2) = &H1FCF
                scorelocation(3) = &H1FD0
                scorelocation(4) = &H1FD1
            End If
            If rank = 16 Then
                If buyins = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUYIN SCORES")
                End If
                RankingSpace = "1) " 'last space before initials
                ' Buy-in scores start at &H1FA8 and step by eight bytes, the same layout as the
                ' numbered agents.
                highscorelocation(0) = &H1FA8 'Player Initials
                highscorelocation(1) = &H1FA9
                highscorelocation(2) = &H1FAA
                scorelocation(0) = &H1FAB 'Player Score
                scorelocation(1) = &H1FAC
                scorelocation(2) = &H1FAD
                scorelocation(3) = &H1FAE
                scorelocation(4) = &H1FAF
            End If
            If rank = 17 Then
                RankingSpace = "2) " 'last space before initials
                highscorelocation(0) = &H1FB0  'Player Initials
                highscorelocation(1) = &H1FB1
                highscorelocation(2) = &H1FB2
                scorelocation(0) = &H1FB3 'Player Score
                scorelocation(1) = &H1FB4
                scorelocation(2) = &H1FB5
                scorelocation(3) = &H1FB6
                scorelocation(4) = &H1FB7
            End If
            If rank = 18 Then
                RankingSpace = "3) " 'last space before initials
                highscorelocation(0) = &H1FB8  'Player Initials
                highscorelocation(1) = &H1FB9
                highscorelocation(2) = &H1FBA
                scorelocation(0) = &H1FBB 'Player Score
                scorelocation(1) = &H1FBC
                scorelocation(2) = &H1FBD
                scorelocation(3) = &H1FBE
                scorelocation(4) = &H1FBF
            End If
            If rank = 19 Then
                RankingSpace = "4) " 'last space before initials
                highscorelocation(0) = &H1FC0  'Player Initials
                highscorelocation(1) = &H1FC1
                highscorelocation(2) = &H1FC2
                scorelocation(0) = &H1FC3 'Player Score
                scorelocation(1) = &H1FC4
                scorelocation(2) = &H1FC5
                scorelocation(3) = &H1FC6
                scorelocation(4) = &H1FC7
            End If
            ' The loop count is one byte. Score positions 1 to 4 keep entry 19's values and are
            ' read but unused.
            If rank = 20 Then
                Console.WriteLine()
                Console.WriteLine("SHADOW LOOP CHAMP")
                RankingSpace = "" 'last space before initials
                highscorelocation(0) = &H1FA1  'Player Initials
                highscorelocation(1) = &H1FA2
                highscorelocation(2) = &H1FA3
                scorelocation(0) = &H1FA4 'Player Score
            End If
            ' All eight reads run for every entry, including the initials-only entries whose score
            ' bytes are ignored.
            FileGet(1, initials(0), highscorelocation(0))
            FileGet(1, initials(1), highscorelocation(1))
            FileGet(1, initials(2), highscorelocation(2))
            FileGet(1, Score(0), scorelocation(0))
            FileGet(1, Score(1), scorelocation(1))
            FileGet(1, Score(2), scorelocation(2))
            FileGet(1, Score(3), scorelocation(3))
            FileGet(1, Score(4), scorelocation(4))
            InitialsString = Convert.ToString(Chr(initials(0))) & Convert.ToString(Chr(initials(1))) & Convert.ToString(Chr(initials(2)))
            ' An initials-only entry whose first byte is &HFF (Hex gives "FF") prints nothing. Any
            ' other value prints the prefix and initials with no score.
            If rank = 5 Or rank = 6 Or rank = 7 Or rank = 8 Or rank = 9 Or rank = 10 Or rank = 11 Or rank = 12 Or rank = 13 Or rank = 14 Then
                If Hex(initials(0)) <> "FF" Then
                    Console.WriteLine(RankingSpace & InitialsString)
                End If
            End If
            If rank = 20 Then
                ' Prints the byte's hex digits followed by LOOPS. For example, byte &H15 prints 15
                ' LOOPS.
                Console.WriteLine(RankingSpace & InitialsString & "   " & Hex(Score(0)) & " LOOPS")
            End If
            ' Entries with five-byte scores. Entries 0 to 4 always print. For entries 15 to 19,
            ' the empty Then branch below suppresses the line unless buyins is 1.
            If rank = 0 Or rank = 1 Or rank = 2 Or rank = 3 Or rank = 4 Or rank = 15 Or rank = 16 Or rank = 17 Or rank = 18 Or rank = 19 Then
                If buyins <> 1 And (rank = 15 Or rank = 16 Or rank = 17 Or rank = 18 Or rank = 19) Then
                Else
                    ' Ten-digit decode and 13-character padding as for the other five-byte tables.
                    ' For example, bytes 00 01 00 00 00 give 1,000,000.
                    scoreString = FormatNumber(((Hex(Score(0)) * 100000000) + (Hex(Score(1)) * 1000000) + (Hex(Score(2)) * 10000) + (Hex(Score(3)) * 100) + (Hex(Score(4)))), 0)
                    Do Until Len(scoreString) > 12
                        scoreString = " " & scoreString
                    Loop
                    Console.WriteLine(RankingSpace & InitialsString & "   " & scoreString)
                End If
            End If
        Next
    End Sub

End Module
