' Prints high-score tables read from a binary image open as file number 1, with one Sub per layout
' and each using hard-coded byte positions. Every Sub walks a fixed loop of rows. For each row it
' sets the three positions of the initials and the four or five positions of the score digits,
' reads single bytes with FileGet, and writes a heading and a ranked line to the console. Scores
' are stored as packed decimal pairs: Hex turns each byte into its two digits, which are scaled by
' powers of 100, summed, formatted with group separators and left-padded to a fixed width. File
' number 1 must already be open for the whole call, nothing is closed or returned, and the Subs
' share no other state, so they can be called in any order.
Partial Module Module1

    ''' <summary>
    ''' Runs seven rows: six ranked belts with four-byte scores, then a last row printed
    ''' differently. For the current row, offset holds the three positions of the initials and item
    ''' holds the four positions of the score.
    ''' </summary>
    Public Sub tmnt_103()
        Dim ss As String
        Dim offset() As Integer
        Dim title(2) As Byte
        Dim name_ As String
        Dim item() As Integer
        Dim score(3) As Byte
        Dim s As String
        ' The ReDim sizes match the fixed arrays: offset(2) gives three slots and item(3) gives
        ' four, so each index reads one byte into the same index of title or score.
        ReDim offset(2)
        ReDim item(3)
        ss = ""
        ' Each pass first picks positions by X, then runs the same read-and-print code. The If
        ' blocks test distinct values, so exactly one of them sets the positions for each X from 0
        ' to 6.
        For X = 0 To 6
            If X = 0 Then
                Console.WriteLine("BLACK BELT")
                ss = "1) "
                ' A row's initials sit in three consecutive bytes, and each later row follows
                ' directly, stepping by three (&H1DCD, &H1DD0, &H1DD3 and so on).
                offset(0) = &H1DCD
                offset(1) = &H1DCE
                offset(2) = &H1DCF
                ' The four score bytes are consecutive, most significant first, and each row's
                ' block starts four bytes after the previous one.
                item(0) = &H1DA1
                item(1) = &H1DA2
                item(2) = &H1DA3
                item(3) = &H1DA4
            End If
            If X = 1 Then
                Console.WriteLine("BROWN BELT")
                ss = "2) "
                offset(0) = &H1DD0
                offset(1) = &H1DD1
                offset(2) = &H1DD2
                item(0) = &H1DA5
                item(1) = &H1DA6
                item(2) = &H1DA7
                item(3) = &H1DA8
            End If
            If X = 2 Then
                Console.WriteLine("BLUE BELT")
                ss = "3) "
                offset(0) = &H1DD3
                offset(1) = &H1DD4
                offset(2) = &H1DD5
                item(0) = &H1DA9
                item(1) = &H1DAA
                item(2) = &H1DAB
                item(3) = &H1DAC
            End If
            If X = 3 Then
                Console.WriteLine("PURPLE BELT")
                ss = "4) "
                offset(0) = &H1DD6
                offset(1) = &H1DD7
                offset(2) = &H1DD8
                item(0) = &H1DAD
                item(1) = &H1DAE
                item(2) = &H1DAF
                item(3) = &H1DB0
            End If
            If X = 4 Then
                Console.WriteLine("ORANGE BELT")
                ss = "5) "
                offset(0) = &H1DD9
                offset(1) = &H1DDA
                offset(2) = &H1DDB
                item(0) = &H1DB1
                item(1) = &H1DB2
                item(2) = &H1DB3
                item(3) = &H1DB4
            End If
            If X = 5 Then
                Console.WriteLine("YELLOW BELT")
                ss = "6) "
                offset(0) = &H1DDC
                offset(1) = &H1DDD
                offset(2) = &H1DDE
                item(0) = &H1DB5
                item(1) = &H1DB6
                item(2) = &H1DB7
                item(3) = &H1DB8
            End If
            If X = 6 Then
                Console.WriteLine()
                Console.WriteLine("LOOP RECORD")
                ss = ""
                offset(0) = &H1704
                offset(1) = &H1705
                offset(2) = &H1706
                ' Only item(0) changes here. item(1) to item(3) keep the YELLOW BELT positions
                ' from the previous pass, so those three reads still happen, but their bytes are
                ' not used in this row's line.
                item(0) = &H1703
            End If
            ' FileGet reads one Byte from file number 1 at the given position into the array slot.
            ' If that file number is not open, an error is raised, and this Sub does not catch it.
            FileGet(1, title(0), offset(0))
            FileGet(1, title(1), offset(1))
            FileGet(1, title(2), offset(2))
            FileGet(1, score(0), item(0))
            FileGet(1, score(1), item(1))
            FileGet(1, score(2), item(2))
            FileGet(1, score(3), item(3))
            ' Each byte becomes one character, so the name always has exactly three characters.
            name_ = Chr(title(0)) & Chr(title(1)) & Chr(title(2))
            If X = 6 Then
                ' The last row prints only the first score byte, in hex: a byte of &H42 appears as
                ' 42, and a byte below &H10 appears as a single digit such as 7.
                Console.WriteLine(ss & name_ & "  " & Hex(score(0)))
            Else
                ' Hex gives each byte's digits as a string, which becomes a number when
                ' multiplied. For bytes &H01, &H23, &H45, &H67 the sum is 1*1000000 + 23*10000 +
                ' 45*100 + 67 = 1234567, and FormatNumber with zero decimals shows it as 1,234,567
                ' using the current regional grouping.
                s = FormatNumber(Hex(score(0)) * 1000000 + Hex(score(1)) * 10000 + Hex(score(2)) * 100 + Hex(score(3)), 0)
                ' Padding stops once the length reaches 10. So 1,234,567 (9 characters) gains one
                ' leading space, a score of 500 gains seven, and longer strings are left
                ' unchanged.
                While (Len(s) <= 9)
                    s = " " & s
                End While
                Console.WriteLine(ss & name_ & "   " & s)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads rows the same way as tmnt_103, but with six ranked rows, all of them four-byte scores,
    ''' and no special last row.
    ''' </summary>
    Public Sub trek_201()
        Dim ss As String
        Dim offset() As Integer
        Dim title(2) As Byte
        Dim name_ As String
        Dim item() As Integer
        Dim score(3) As Byte
        Dim s As String
        ReDim offset(2)
        ReDim item(3)
        ss = ""
        For X = 0 To 5
            If X = 0 Then
                Console.WriteLine("ADMIRAL")
                ss = "#1 "
                ' Initials start at &H16AB and scores at &H1679, and each later row steps by three
                ' and four bytes respectively.
                offset(0) = &H16AB
                offset(1) = &H16AC
                offset(2) = &H16AD
                item(0) = &H1679
                item(1) = &H167A
                item(2) = &H167B
                item(3) = &H167C
            End If
            If X = 1 Then
                Console.WriteLine("REAR ADMIRAL")
                ss = "#2 "
                offset(0) = &H16AE
                offset(1) = &H16AF
                offset(2) = &H16B0
                item(0) = &H167D
                item(1) = &H167E
                item(2) = &H167F
                item(3) = &H1680
            End If
            If X = 2 Then
                Console.WriteLine("CAPTAIN")
                ss = "#3 "
                offset(0) = &H16B1
                offset(1) = &H16B2
                offset(2) = &H16B3
                item(0) = &H1681
                item(1) = &H1682
                item(2) = &H1683
                item(3) = &H1684
            End If
            If X = 3 Then
                Console.WriteLine("COMMANDER")
                ss = "#4 "
                offset(0) = &H16B4
                offset(1) = &H16B5
                offset(2) = &H16B6
                item(0) = &H1685
                item(1) = &H1686
                item(2) = &H1687
                item(3) = &H1688
            End If
            If X = 4 Then
                Console.WriteLine("LIEUTENANT")
                ss = "#5 "
                offset(0) = &H16B7
                offset(1) = &H16B8
                offset(2) = &H16B9
                item(0) = &H1689
                item(1) = &H168A
                item(2) = &H168B
                item(3) = &H168C
            End If
            If X = 5 Then
                Console.WriteLine("LIEUTENANT J.G")
                ss = "#6 "
                offset(0) = &H16BA
                offset(1) = &H16BB
                offset(2) = &H16BC
                item(0) = &H168D
                item(1) = &H168E
                item(2) = &H168F
                item(3) = &H1690
            End If
            FileGet(1, title(0), offset(0))
            FileGet(1, title(1), offset(1))
            FileGet(1, title(2), offset(2))
            FileGet(1, score(0), item(0))
            FileGet(1, score(1), item(1))
            FileGet(1, score(2), item(2))
            FileGet(1, score(3), item(3))
            name_ = Chr(title(0)) & Chr(title(1)) & Chr(title(2))
            ' Four packed-decimal bytes give up to eight digits. For example, &H00 &H05 &H00 &H00
            ' gives 0 + 5*10000 + 0 + 0 = 50,000, which is then padded to ten characters.
            s = FormatNumber(Hex(score(0)) * 1000000 + Hex(score(1)) * 10000 + Hex(score(2)) * 100 + Hex(score(3)), 0)
            While (Len(s) <= 9)
                s = " " & s
            End While
            Console.WriteLine(ss & name_ & "   " & s)
        Next
    End Sub

    ''' <summary>
    ''' Uses the same layout as trek_201, with every position for initials and scores &amp;H1F lower
    ''' (&amp;H168C against &amp;H16AB, and &amp;H165A against &amp;H1679).
    ''' </summary>
    Public Sub trek_110()
        Dim ss As String
        Dim offset() As Integer
        Dim title(2) As Byte
        Dim name_ As String
        Dim item() As Integer
        Dim score(3) As Byte
        Dim s As String
        ReDim offset(2)
        ReDim item(3)
        ss = ""
        For X = 0 To 5
            If X = 0 Then
                Console.WriteLine("ADMIRAL")
                ss = "#1 "
                offset(0) = &H168C
                offset(1) = &H168D
                offset(2) = &H168E
                item(0) = &H165A
                item(1) = &H165B
                item(2) = &H165C
                item(3) = &H165D
            End If
            If X = 1 Then
                Console.WriteLine("REAR ADMIRAL")
                ss = "#2 "
                offset(0) = &H168F
                offset(1) = &H1690
                offset(2) = &H1691
                item(0) = &H165E
                item(1) = &H165F
                item(2) = &H1660
                item(3) = &H1661
            End If
            If X = 2 Then
                Console.WriteLine("CAPTAIN")
                ss = "#3 "
                offset(0) = &H1692
                offset(1) = &H1693
                offset(2) = &H1694
                item(0) = &H1662
                item(1) = &H1663
                item(2) = &H1664
                item(3) = &H1665
            End If
            If X = 3 Then
                Console.WriteLine("COMMANDER")
                ss = "#4 "
                offset(0) = &H1695
                offset(1) = &H1696
                offset(2) = &H1697
                item(0) = &H1666
                item(1) = &H1667
                item(2) = &H1668
                item(3) = &H1669
            End If
            If X = 4 Then
                Console.WriteLine("LIEUTENANT")
                ss = "#5 "
                offset(0) = &H1698
                offset(1) = &H1699
                offset(2) = &H169A
                item(0) = &H166A
                item(1) = &H166B
                item(2) = &H166C
                item(3) = &H166D
            End If
            If X = 5 Then
                Console.WriteLine("LIEUTENANT J.G")
                ss = "#6 "
                offset(0) = &H169B
                offset(1) = &H169C
                offset(2) = &H169D
                item(0) = &H166E
                item(1) = &H166F
                item(2) = &H1670
                item(3) = &H1671
            End If

            FileGet(1, title(0), offset(0))
            FileGet(1, title(1), offset(1))
            FileGet(1, title(2), offset(2))
            FileGet(1, score(0), item(0))
            FileGet(1, score(1), item(1))
            FileGet(1, score(2), item(2))
            FileGet(1, score(3), item(3))
            name_ = Chr(title(0)) & Chr(title(1)) & Chr(title(2))

            ' Uses the same four-byte scaling as trek_201. A zero byte gives Hex "0" and adds
            ' nothing, so leading zero bytes leave no leading zeros in the number.
            s = FormatNumber(Hex(score(0)) * 1000000 + Hex(score(1)) * 10000 + Hex(score(2)) * 100 + Hex(score(3)), 0)

            While (Len(s) <= 9)
                s = " " & s
            End While

            Console.WriteLine(ss & name_ & "   " & s)
        Next
    End Sub

    ''' <summary>
    ''' Runs six rows with five-byte scores. Unlike the other layouts, each row's top score byte is
    ''' not next to the others: it sits in a separate run starting at &amp;H1CED, while the lower
    ''' four bytes form a contiguous block per row starting at &amp;H1CD5.
    ''' </summary>
    Public Sub hook_408()
        Dim ss As String
        Dim offset() As Integer
        Dim title(2) As Byte
        Dim name_ As String
        Dim item() As Integer
        ' score holds five entries here, one more than in the four-byte layouts, and the ReDim of
        ' item below must match that size.
        Dim score(4) As Byte
        Dim s As String
        ReDim offset(2)
        ReDim item(4)
        ss = ""
        For X = 0 To 5
            If X = 0 Then
                Console.WriteLine("PAN THE MAN")
                ss = "#1 "
                offset(0) = &H1D0F
                offset(1) = &H1D10
                offset(2) = &H1D11
                ' item(0) comes from the separate run (&H1CED, &H1CEE and so on), and item(1) to
                ' item(4) come from the row's four-byte block.
                item(0) = &H1CED
                item(1) = &H1CD5
                item(2) = &H1CD6
                item(3) = &H1CD7
                item(4) = &H1CD8
            End If
            If X = 1 Then
                Console.WriteLine("RUFFIO")
                ss = "#2 "
                offset(0) = &H1D12
                offset(1) = &H1D13
                offset(2) = &H1D14
                item(0) = &H1CEE
                item(1) = &H1CD9
                item(2) = &H1CDA
                item(3) = &H1CDB
                item(4) = &H1CDC
            End If
            If X = 2 Then
                Console.WriteLine("THUDBUTT")
                ss = "#3 "
                offset(0) = &H1D15
                offset(1) = &H1D16
                offset(2) = &H1D17
                item(0) = &H1CEF
                item(1) = &H1CDD
                item(2) = &H1CDE
                item(3) = &H1CDF
                item(4) = &H1CE0
            End If
            If X = 3 Then
                Console.WriteLine("ACE")
                ss = "#4 "
                offset(0) = &H1D18
                offset(1) = &H1D19
                offset(2) = &H1D1A
                item(0) = &H1CF0
                item(1) = &H1CE1
                item(2) = &H1CE2
                item(3) = &H1CE3
                item(4) = &H1CE4
            End If
            If X = 4 Then
                Console.WriteLine("MR SMEE")
                ss = "#5 "
                offset(0) = &H1D1B
                offset(1) = &H1D1C
                offset(2) = &H1D1D
                item(0) = &H1CF1
                item(1) = &H1CE5
                item(2) = &H1CE6
                item(3) = &H1CE7
                item(4) = &H1CE8
            End If
            If X = 5 Then
                Console.WriteLine("TOOTLES")
                ss = "#6 "
                offset(0) = &H1D1E
                offset(1) = &H1D1F
                offset(2) = &H1D20
                item(0) = &H1CF2
                item(1) = &H1CE9
                item(2) = &H1CEA
                item(3) = &H1CEB
                item(4) = &H1CEC
            End If
            FileGet(1, title(0), offset(0))
            FileGet(1, title(1), offset(1))
            FileGet(1, title(2), offset(2))
            FileGet(1, score(0), item(0))
            FileGet(1, score(1), item(1))
            FileGet(1, score(2), item(2))
            FileGet(1, score(3), item(3))
            FileGet(1, score(4), item(4))
            ' The top byte is scaled by 100000000, so bytes &H01 &H23 &H45 &H67 &H89 give
            ' 123456789, shown as 123,456,789 (11 characters). The score is built before the name
            ' here, which makes no difference because all bytes are already read.
            s = FormatNumber(Hex(score(0)) * 100000000 + Hex(score(1)) * 1000000 + Hex(score(2)) * 10000 + Hex(score(3)) * 100 + Hex(score(4)), 0)
            name_ = Chr(title(0)) & Chr(title(1)) & Chr(title(2))

            ' The width is 13 characters for five-byte scores, so 123,456,789 gets two leading
            ' spaces.
            While (Len(s) <= 12)
                s = " " & s
            End While

            Console.WriteLine(ss & name_ & "   " & s)
        Next
    End Sub

    ''' <summary>
    ''' Runs seven passes. The first reads three characters and one byte for a line of its own. The
    ''' next six print ranked rows with five-byte scores laid out like hook_408: a separate top-byte
    ''' run from &amp;H1695 and four-byte blocks from &amp;H167D.
    ''' </summary>
    Public Sub rab_130()
        Dim ss As String
        Dim offset() As Integer
        Dim title(2) As Byte
        Dim name_ As String
        Dim item() As Integer
        Dim score(4) As Byte
        Dim s As String
        ReDim offset(2)
        ReDim item(4)
        ss = ""
        ' Pass X = 0 prints no heading, so the first output line is the name-and-value line.
        For X = 0 To 6
            If X = 0 Then
                ss = ""
                offset(0) = &H1711
                offset(1) = &H1712
                offset(2) = &H1713
                ' All five score positions point at the same byte &H1710 on this pass. All five
                ' reads happen, but only score(0) is used by the X = 0 line below.
                item(0) = &H1710
                item(1) = &H1710
                item(2) = &H1710
                item(3) = &H1710
                item(4) = &H1710
            End If
            If X = 1 Then
                ' The blank line separates the first pass's single line from the ranked table that
                ' follows.
                Console.WriteLine()
                Console.WriteLine("TOP MOOSE")
                ss = "#1 "
                offset(0) = &H16BB
                offset(1) = &H16BC
                offset(2) = &H16BD
                item(0) = &H1695
                item(1) = &H167D
                item(2) = &H167E
                item(3) = &H167F
                item(4) = &H1680
            End If
            If X = 2 Then
                Console.WriteLine("DEPUTY MOOSE")
                ss = "#2 "
                offset(0) = &H16BE
                offset(1) = &H16BF
                offset(2) = &H16C0
                item(0) = &H1696
                item(1) = &H1681
                item(2) = &H1682
                item(3) = &H1683
                item(4) = &H1684
            End If
            If X = 3 Then
                Console.WriteLine("BIG MOOSE")
                ss = "#3 "
                offset(0) = &H16C1
                offset(1) = &H16C2
                offset(2) = &H16C3
                item(0) = &H1697
                item(1) = &H1685
                item(2) = &H1686
                item(3) = &H1687
                item(4) = &H1688
            End If
            If X = 4 Then
                Console.WriteLine("HEAD MOOSE")
                ss = "#4 "
                offset(0) = &H16C4
                offset(1) = &H16C5
                offset(2) = &H16C6
                item(0) = &H1698
                item(1) = &H1689
                item(2) = &H168A
                item(3) = &H168B
                item(4) = &H168C
            End If
            If X = 5 Then
                Console.WriteLine("BOSS MOOSE")
                ss = "#5 "
                offset(0) = &H16C7
                offset(1) = &H16C8
                offset(2) = &H16C9
                item(0) = &H1699
                item(1) = &H168D
                item(2) = &H168E
                item(3) = &H168F
                item(4) = &H1690
            End If
            If X = 6 Then
                Console.WriteLine("MOOSE")
                ss = "#6 "
                offset(0) = &H16CA
                offset(1) = &H16CB
                offset(2) = &H16CC
                item(0) = &H169A
                item(1) = &H1691
                item(2) = &H1692
                item(3) = &H1693
                item(4) = &H1694
            End If

            FileGet(1, title(0), offset(0))
            FileGet(1, title(1), offset(1))
            FileGet(1, title(2), offset(2))

            FileGet(1, score(0), item(0))
            FileGet(1, score(1), item(1))
            FileGet(1, score(2), item(2))
            FileGet(1, score(3), item(3))
            FileGet(1, score(4), item(4))

            name_ = Chr(title(0)) & Chr(title(1)) & Chr(title(2))
            If X = 0 Then
                ' The byte's hex digits are read as a number, multiplied by 100 and subtracted
                ' from 1993. A byte of &H05 prints 1993 - 500 = 1493 after the name.
                Console.WriteLine(name_ & " GOT TO " & 1993 - (Hex(score(0)) * 100))
            Else
                ' Uses the same five-byte scaling and 13-character padding as hook_408.
                s = FormatNumber(Hex(score(0)) * 100000000 + Hex(score(1)) * 1000000 + Hex(score(2)) * 10000 + Hex(score(3)) * 100 + Hex(score(4)), 0)
                While (Len(s) <= 12)
                    s = " " & s
                End While
                Console.WriteLine(ss & name_ & "   " & s)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Uses the same table positions as rab_130 for rows 1 to 6. Only the first pass differs: it
    ''' reads the initials from &amp;H16FC and the single byte used in its line from &amp;H16FB.
    ''' </summary>
    Public Sub rab_103()
        Dim ss As String
        Dim offset() As Integer
        Dim title(2) As Byte
        Dim name_ As String
        Dim item() As Integer
        Dim score(4) As Byte
        Dim s As String
        ReDim offset(2)
        ReDim item(4)
        ss = ""
        For X = 0 To 6
            If X = 0 Then
                ss = ""
                offset(0) = &H16FC
                offset(1) = &H16FD
                offset(2) = &H16FE
                ' item(1) to item(4) still point at &H1710 and are read but unused on this pass.
                ' The following passes overwrite every slot.
                item(0) = &H16FB
                item(1) = &H1710
                item(2) = &H1710
                item(3) = &H1710
                item(4) = &H1710
            End If
            If X = 1 Then
                Console.WriteLine()
                Console.WriteLine("TOP MOOSE")
                ss = "#1 "
                offset(0) = &H16BB
                offset(1) = &H16BC
                offset(2) = &H16BD
                item(0) = &H1695
                item(1) = &H167D
                item(2) = &H167E
                item(3) = &H167F
                item(4) = &H1680
            End If
            If X = 2 Then
                Console.WriteLine("DEPUTY MOOSE")
                ss = "#2 "
                offset(0) = &H16BE
                offset(1) = &H16BF
                offset(2) = &H16C0
                item(0) = &H1696
                item(1) = &H1681
                item(2) = &H1682
                item(3) = &H1683
                item(4) = &H1684
            End If
            If X = 3 Then
                Console.WriteLine("BIG MOOSE")
                ss = "#3 "
                offset(0) = &H16C1
                offset(1) = &H16C2
                offset(2) = &H16C3
                item(0) = &H1697
                item(1) = &H1685
                item(2) = &H1686
                item(3) = &H1687
                item(4) = &H1688
            End If
            If X = 4 Then
                Console.WriteLine("HEAD MOOSE")
                ss = "#4 "
                offset(0) = &H16C4
                offset(1) = &H16C5
                offset(2) = &H16C6
                item(0) = &H1698
                item(1) = &H1689
                item(2) = &H168A
                item(3) = &H168B
                item(4) = &H168C
            End If
            If X = 5 Then
                Console.WriteLine("BOSS MOOSE")
                ss = "#5 "
                offset(0) = &H16C7
                offset(1) = &H16C8
                offset(2) = &H16C9
                item(0) = &H1699
                item(1) = &H168D
                item(2) = &H168E
                item(3) = &H168F
                item(4) = &H1690
            End If
            If X = 6 Then
                Console.WriteLine("MOOSE")
                ss = "#6 "
                offset(0) = &H16CA
                offset(1) = &H16CB
                offset(2) = &H16CC
                item(0) = &H169A
                item(1) = &H1691
                item(2) = &H1692
                item(3) = &H1693
                item(4) = &H1694
            End If

            FileGet(1, title(0), offset(0))
            FileGet(1, title(1), offset(1))
            FileGet(1, title(2), offset(2))

            FileGet(1, score(0), item(0))
            FileGet(1, score(1), item(1))
            FileGet(1, score(2), item(2))
            FileGet(1, score(3), item(3))
            FileGet(1, score(4), item(4))

            name_ = Chr(title(0)) & Chr(title(1)) & Chr(title(2))
            If X = 0 Then
                ' Uses the same calculation as rab_130: 1993 minus the byte's two hex digits, read
                ' as a number, times 100.
                Console.WriteLine(name_ & " GOT TO " & 1993 - (Hex(score(0)) * 100))
            Else
                ' Uses the same scaling as hook_408. For example, five bytes that are all &H00
                ' except a last byte of &H50 give 50, which is padded with eleven spaces to 13
                ' characters.
                s = FormatNumber(Hex(score(0)) * 100000000 + Hex(score(1)) * 1000000 + Hex(score(2)) * 10000 + Hex(score(3)) * 100 + Hex(score(4)), 0)

                While (Len(s) <= 12)
                    s = " " & s
                End While
                Console.WriteLine(ss & name_ & "   " & s)
            End If
        Next
    End Sub

End Module
