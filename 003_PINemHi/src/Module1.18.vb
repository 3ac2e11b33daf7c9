' Prints high-score tables from a data file that must already be open as file number 1. Each Sub
' loops over six ranks and picks the byte positions of that rank's three-character name and
' five-byte score. It reads those bytes one at a time with FileGet and writes a line of rank tag,
' name and right-aligned score to the console. A score is decoded by reading the hex text of each
' byte as two decimal digits and weighting the five pairs by powers of 100. The Subs share no
' state, so they can be called in any order once the file is open.
Partial Module Module1

    ''' <summary>
    ''' Prints six score lines, each preceded by its own title line. Names come from three
    ''' consecutive bytes per rank starting at &amp;H16BB. Each score comes from one leading byte in
    ''' the block &amp;H1695 to &amp;H169A plus four trailing bytes in the block &amp;H167D to
    ''' &amp;H1694.
    ''' </summary>
    Public Sub lah_112()
        ' s holds the raw name bytes and idx holds the position of each one.
        Dim s(2) As Byte
        Dim ts As String
        Dim idx(2) As Integer
        ' b holds the five score bytes, most significant first, and idx2 holds the position each
        ' one is read from.
        Dim b(4) As Byte
        Dim s2 As String
        Dim idx2(4) As Integer
        ' co is the rank tag such as "#1 ", set again in every pass before it is printed.
        Dim co As String = ""

        '----------!-----!-----!-----!-----!-----!-----!
        For x = 0 To 5
            ' Exactly one of these If blocks matches each x from 0 to 5, so co, idx and idx2 are
            ' fully overwritten before the reads. From rank to rank, the name positions step by 3,
            ' the four low score bytes step by 4 and the leading byte steps by 1.
            If x = 0 Then
                ' Because a title is written inside every rank's block, the output alternates
                ' between a title line and a score line.
                Console.WriteLine("SLATER")
                co = "#1 "
                idx(0) = &H16BB
                idx(1) = &H16BC
                idx(2) = &H16BD
                ' The leading score byte sits in a separate one-byte-per-rank block after the
                ' four-byte groups, so rank 1 combines &H1695 with &H167D to &H1680.
                idx2(0) = &H1695
                idx2(1) = &H167D
                idx2(2) = &H167E
                idx2(3) = &H167F
                idx2(4) = &H1680
            End If
            If x = 1 Then
                Console.WriteLine("DANNY")
                co = "#2 "
                idx(0) = &H16BE
                idx(1) = &H16BF
                idx(2) = &H16C0
                idx2(0) = &H1696
                idx2(1) = &H1681
                idx2(2) = &H1682
                idx2(3) = &H1683
                idx2(4) = &H1684
            End If
            If x = 2 Then
                Console.WriteLine("THE RIPPER")
                co = "#3 "
                idx(0) = &H16C1
                idx(1) = &H16C2
                idx(2) = &H16C3
                idx2(0) = &H1697
                idx2(1) = &H1685
                idx2(2) = &H1686
                idx2(3) = &H1687
                idx2(4) = &H1688
            End If
            If x = 3 Then
                Console.WriteLine("BENEDICT")
                co = "#4 "
                idx(0) = &H16C4
                idx(1) = &H16C5
                idx(2) = &H16C6
                idx2(0) = &H1698
                idx2(1) = &H1689
                idx2(2) = &H168A
                idx2(3) = &H168B
                idx2(4) = &H168C
            End If
            If x = 4 Then
                Console.WriteLine("VIVALDI")
                co = "#5 "
                idx(0) = &H16C7
                idx(1) = &H16C8
                idx(2) = &H16C9
                idx2(0) = &H1699
                idx2(1) = &H168D
                idx2(2) = &H168E
                idx2(3) = &H168F
                idx2(4) = &H1690
            End If
            If x = 5 Then
                Console.WriteLine("PRACTICE")
                co = "#6 "
                idx(0) = &H16CA
                idx(1) = &H16CB
                idx(2) = &H16CC
                idx2(0) = &H169A
                idx2(1) = &H1691
                idx2(2) = &H1692
                idx2(3) = &H1693
                idx2(4) = &H1694
            End If
            ' Each FileGet reads one byte into the element from file number 1 at the given record
            ' number. The file must already be open under that number, or the call raises an
            ' error.
            FileGet(1, s(0), idx(0))
            FileGet(1, s(1), idx(1))
            FileGet(1, s(2), idx(2))
            ' Keep b in this order, because the decoding below weights b(0) by 100000000 and b(4)
            ' by 1.
            FileGet(1, b(0), idx2(0))
            FileGet(1, b(1), idx2(1))
            FileGet(1, b(2), idx2(2))
            FileGet(1, b(3), idx2(3))
            FileGet(1, b(4), idx2(4))

            ' Example: the bytes &H00, &H01, &H23, &H45, &H67 give Hex texts "0", "1", "23", "45",
            ' "67". Each text is converted to a number by the multiplication, giving 0 + 1000000 +
            ' 230000 + 4500 + 67 = 1234567, which FormatNumber with 0 decimals groups as
            ' "1,234,567" under comma grouping. A byte with a letter digit, such as &H1A, gives
            ' "1A", and the conversion rejects it with an exception.
            s2 = CStr(FormatNumber(Hex(b(0)) * 100000000 + Hex(b(1)) * 1000000 + Hex(b(2)) * 10000 + Hex(b(3)) * 100 + Hex(b(4)), 0))
            ' Chr turns each byte into a character through the current ANSI code page, so the name
            ' prints as its stored bytes.
            ts = Chr(s(0)) & Chr(s(1)) & Chr(s(2))
            ' The loop pads on the left until the length reaches 13, right-aligning the score.
            ' "1,234,567" has 9 characters and gets 4 spaces. The largest decodable score,
            ' "9,999,999,999", is already 13 characters and gets none.
            Do While Len(s2) <= 12
                s2 = " " & s2
            Loop
            ' Each line is the rank tag, the three-character name, three spaces and the 13-wide
            ' score.
            Console.WriteLine(co & ts & "   " & s2)
        Next

    End Sub
    ''' <summary>
    ''' Uses the same positions and decoding as lah_112, but writes a single heading before the
    ''' first rank, so the six score lines follow each other directly.
    ''' </summary>
    Public Sub tomy_400()
        Dim s(2) As Byte
        Dim ts As String
        Dim idx(2) As Integer
        Dim b(4) As Byte
        Dim s2 As String
        Dim idx2(4) As Integer
        Dim co As String = ""

        '----------!-----!-----!-----!-----!-----!-----!
        For x = 0 To 5
            If x = 0 Then
                ' The heading is printed only when x is 0, and the other ranks only set co and the
                ' positions.
                Console.WriteLine("HIGHEST SCORES")
                co = "#1 "
                idx(0) = &H16BB
                idx(1) = &H16BC
                idx(2) = &H16BD
                ' The score split matches lah_112: one leading byte from &H1695 to &H169A and four
                ' bytes from &H167D upward.
                idx2(0) = &H1695
                idx2(1) = &H167D
                idx2(2) = &H167E
                idx2(3) = &H167F
                idx2(4) = &H1680
            End If
            If x = 1 Then
                co = "#2 "
                idx(0) = &H16BE
                idx(1) = &H16BF
                idx(2) = &H16C0
                idx2(0) = &H1696
                idx2(1) = &H1681
                idx2(2) = &H1682
                idx2(3) = &H1683
                idx2(4) = &H1684
            End If
            If x = 2 Then
                co = "#3 "
                idx(0) = &H16C1
                idx(1) = &H16C2
                idx(2) = &H16C3
                idx2(0) = &H1697
                idx2(1) = &H1685
                idx2(2) = &H1686
                idx2(3) = &H1687
                idx2(4) = &H1688
            End If
            If x = 3 Then
                co = "#4 "
                idx(0) = &H16C4
                idx(1) = &H16C5
                idx(2) = &H16C6
                idx2(0) = &H1698
                idx2(1) = &H1689
                idx2(2) = &H168A
                idx2(3) = &H168B
                idx2(4) = &H168C
            End If
            If x = 4 Then
                co = "#5 "
                idx(0) = &H16C7
                idx(1) = &H16C8
                idx(2) = &H16C9
                idx2(0) = &H1699
                idx2(1) = &H168D
                idx2(2) = &H168E
                idx2(3) = &H168F
                idx2(4) = &H1690
            End If
            If x = 5 Then
                co = "#6 "
                idx(0) = &H16CA
                idx(1) = &H16CB
                idx(2) = &H16CC
                idx2(0) = &H169A
                idx2(1) = &H1691
                idx2(2) = &H1692
                idx2(3) = &H1693
                idx2(4) = &H1694
            End If
            ' These reads use file number 1 at the positions chosen above, one byte per call.
            FileGet(1, s(0), idx(0))
            FileGet(1, s(1), idx(1))
            FileGet(1, s(2), idx(2))
            FileGet(1, b(0), idx2(0))
            FileGet(1, b(1), idx2(1))
            FileGet(1, b(2), idx2(2))
            FileGet(1, b(3), idx2(3))
            FileGet(1, b(4), idx2(4))

            ' This is the same two-digits-per-byte decoding as lah_112, so the largest result is
            ' 9999999999.
            s2 = CStr(FormatNumber(Hex(b(0)) * 100000000 + Hex(b(1)) * 1000000 + Hex(b(2)) * 10000 + Hex(b(3)) * 100 + Hex(b(4)), 0))
            ts = Chr(s(0)) & Chr(s(1)) & Chr(s(2))
            ' Pads the score to a width of 13 by adding leading spaces.
            Do While Len(s2) <= 12
                s2 = " " & s2
            Loop
            Console.WriteLine(co & ts & "   " & s2)
        Next

    End Sub
    ''' <summary>
    ''' Uses the lah_112 layout shifted up by &amp;HA0, with a title line before every rank. Names
    ''' start at &amp;H175B, the four low score bytes at &amp;H171D, and the leading score bytes run
    ''' from &amp;H1735 to &amp;H173A.
    ''' </summary>
    Public Sub wwfr_103()
        Dim s(2) As Byte
        Dim ts As String
        Dim idx(2) As Integer
        Dim b(4) As Byte
        Dim s2 As String
        Dim idx2(4) As Integer
        Dim co As String = ""

        '----------!-----!-----!-----!-----!-----!-----!
        For x = 0 To 5
            If x = 0 Then
                Console.WriteLine("KING O' RING")
                co = "#1 "
                idx(0) = &H175B
                idx(1) = &H175C
                idx(2) = &H175D
                ' The leading score byte for rank 1 is &H1735, and later ranks step by 1 up to
                ' &H173A.
                idx2(0) = &H1735
                ' The four low score bytes step by 4 per rank, from &H171D to &H1734.
                idx2(1) = &H171D
                idx2(2) = &H171E
                idx2(3) = &H171F
                idx2(4) = &H1720
            End If
            If x = 1 Then
                Console.WriteLine("WORLD CHAMP")
                co = "#2 "
                idx(0) = &H175E
                idx(1) = &H175F
                idx(2) = &H1760
                idx2(0) = &H1736
                idx2(1) = &H1721
                idx2(2) = &H1722
                idx2(3) = &H1723
                idx2(4) = &H1724
            End If
            If x = 2 Then
                Console.WriteLine("TOP TITAN")
                co = "#3 "
                idx(0) = &H1761
                idx(1) = &H1762
                idx(2) = &H1763
                idx2(0) = &H1737
                idx2(1) = &H1725
                idx2(2) = &H1726
                idx2(3) = &H1727
                idx2(4) = &H1728
            End If
            If x = 3 Then
                Console.WriteLine("SURVIVOR")
                co = "#4 "
                idx(0) = &H1764
                idx(1) = &H1765
                idx(2) = &H1766
                idx2(0) = &H1738
                idx2(1) = &H1729
                idx2(2) = &H172A
                idx2(3) = &H172B
                idx2(4) = &H172C
            End If
            If x = 4 Then
                Console.WriteLine("MANIAC")
                co = "#5 "
                idx(0) = &H1767
                idx(1) = &H1768
                idx(2) = &H1769
                idx2(0) = &H1739
                idx2(1) = &H172D
                idx2(2) = &H172E
                idx2(3) = &H172F
                idx2(4) = &H1730
            End If
            If x = 5 Then
                Console.WriteLine("DINK")
                co = "#6 "
                idx(0) = &H176A
                idx(1) = &H176B
                idx(2) = &H176C
                idx2(0) = &H173A
                idx2(1) = &H1731
                idx2(2) = &H1732
                idx2(3) = &H1733
                idx2(4) = &H1734
            End If
            ' Reads from file number 1, which must be open before this Sub runs.
            FileGet(1, s(0), idx(0))
            FileGet(1, s(1), idx(1))
            FileGet(1, s(2), idx(2))
            FileGet(1, b(0), idx2(0))
            FileGet(1, b(1), idx2(1))
            FileGet(1, b(2), idx2(2))
            FileGet(1, b(3), idx2(3))
            FileGet(1, b(4), idx2(4))

            ' Each byte's hex text must contain only decimal digits for this conversion to
            ' succeed.
            s2 = CStr(FormatNumber(Hex(b(0)) * 100000000 + Hex(b(1)) * 1000000 + Hex(b(2)) * 10000 + Hex(b(3)) * 100 + Hex(b(4)), 0))
            ts = Chr(s(0)) & Chr(s(1)) & Chr(s(2))
            ' Right-aligns the score in 13 characters, as the other tables do.
            Do While Len(s2) <= 12
                s2 = " " & s2
            Loop
            Console.WriteLine(co & ts & "   " & s2)
        Next
    End Sub
    ''' <summary>
    ''' Uses exactly the lah_112 positions and also prints a title line before each rank, with
    ''' different title texts.
    ''' </summary>
    Public Sub gnr_300()
        Dim s(2) As Byte
        Dim ts As String
        Dim idx(2) As Integer
        Dim b(4) As Byte
        Dim s2 As String
        Dim idx2(4) As Integer
        Dim co As String = ""

        '----------!-----!-----!-----!-----!-----!-----!
        For x = 0 To 5
            If x = 0 Then
                Console.WriteLine("PRODUCER")
                co = "#1 "
                idx(0) = &H16BB
                idx(1) = &H16BC
                idx(2) = &H16BD
                ' The leading score byte for each rank comes from the &H1695 block and the other
                ' four bytes from &H167D onward, as in lah_112.
                idx2(0) = &H1695
                idx2(1) = &H167D
                idx2(2) = &H167E
                idx2(3) = &H167F
                idx2(4) = &H1680
            End If
            If x = 1 Then
                Console.WriteLine("PROMOTER")
                co = "#2 "
                idx(0) = &H16BE
                idx(1) = &H16BF
                idx(2) = &H16C0
                idx2(0) = &H1696
                idx2(1) = &H1681
                idx2(2) = &H1682
                idx2(3) = &H1683
                idx2(4) = &H1684
            End If
            If x = 2 Then
                Console.WriteLine("SECURITY")
                co = "#3 "
                idx(0) = &H16C1
                idx(1) = &H16C2
                idx(2) = &H16C3
                idx2(0) = &H1697
                idx2(1) = &H1685
                idx2(2) = &H1686
                idx2(3) = &H1687
                idx2(4) = &H1688
            End If
            If x = 3 Then
                Console.WriteLine("ROADIE")
                co = "#4 "
                idx(0) = &H16C4
                idx(1) = &H16C5
                idx(2) = &H16C6
                idx2(0) = &H1698
                idx2(1) = &H1689
                idx2(2) = &H168A
                idx2(3) = &H168B
                idx2(4) = &H168C
            End If
            If x = 4 Then
                Console.WriteLine("GROUPIE")
                co = "#5 "
                idx(0) = &H16C7
                idx(1) = &H16C8
                idx(2) = &H16C9
                idx2(0) = &H1699
                idx2(1) = &H168D
                idx2(2) = &H168E
                idx2(3) = &H168F
                idx2(4) = &H1690
            End If
            If x = 5 Then
                Console.WriteLine("FAN")
                co = "#6 "
                idx(0) = &H16CA
                idx(1) = &H16CB
                idx(2) = &H16CC
                idx2(0) = &H169A
                idx2(1) = &H1691
                idx2(2) = &H1692
                idx2(3) = &H1693
                idx2(4) = &H1694
            End If
            ' Reads one byte per call from file number 1 at each chosen position.
            FileGet(1, s(0), idx(0))
            FileGet(1, s(1), idx(1))
            FileGet(1, s(2), idx(2))
            FileGet(1, b(0), idx2(0))
            FileGet(1, b(1), idx2(1))
            FileGet(1, b(2), idx2(2))
            FileGet(1, b(3), idx2(3))
            FileGet(1, b(4), idx2(4))

            ' For example, the bytes &H00, &H00, &H50, &H00, &H00 decode to 50 * 10000 = 500000,
            ' shown as "500,000".
            s2 = CStr(FormatNumber(Hex(b(0)) * 100000000 + Hex(b(1)) * 1000000 + Hex(b(2)) * 10000 + Hex(b(3)) * 100 + Hex(b(4)), 0))
            ts = Chr(s(0)) & Chr(s(1)) & Chr(s(2))
            Do While Len(s2) <= 12
                s2 = " " & s2
            Loop
            ' The row format matches the other Subs, so the columns line up across all the tables.
            Console.WriteLine(co & ts & "   " & s2)
        Next
    End Sub
    ''' <summary>
    ''' Identical to tomy_400 in positions, decoding and output shape, with only the heading text
    ''' differing.
    ''' </summary>
    Public Sub frankst()
        Dim s(2) As Byte
        Dim ts As String
        Dim idx(2) As Integer
        Dim b(4) As Byte
        Dim s2 As String
        Dim idx2(4) As Integer
        Dim co As String = ""

        '----------!-----!-----!-----!-----!-----!-----!
        For x = 0 To 5
            If x = 0 Then
                ' The single heading is written before rank 1 only.
                Console.WriteLine("HIGH SCORES")
                co = "#1 "
                idx(0) = &H16BB
                idx(1) = &H16BC
                idx(2) = &H16BD
                idx2(0) = &H1695
                idx2(1) = &H167D
                idx2(2) = &H167E
                idx2(3) = &H167F
                idx2(4) = &H1680
            End If
            If x = 1 Then
                co = "#2 "
                idx(0) = &H16BE
                idx(1) = &H16BF
                idx(2) = &H16C0
                idx2(0) = &H1696
                idx2(1) = &H1681
                idx2(2) = &H1682
                idx2(3) = &H1683
                idx2(4) = &H1684
            End If
            If x = 2 Then
                co = "#3 "
                idx(0) = &H16C1
                idx(1) = &H16C2
                idx(2) = &H16C3
                idx2(0) = &H1697
                idx2(1) = &H1685
                idx2(2) = &H1686
                idx2(3) = &H1687
                idx2(4) = &H1688
            End If
            If x = 3 Then
                co = "#4 "
                idx(0) = &H16C4
                idx(1) = &H16C5
                idx(2) = &H16C6
                idx2(0) = &H1698
                idx2(1) = &H1689
                idx2(2) = &H168A
                idx2(3) = &H168B
                idx2(4) = &H168C
            End If
            If x = 4 Then
                co = "#5 "
                idx(0) = &H16C7
                idx(1) = &H16C8
                idx(2) = &H16C9
                idx2(0) = &H1699
                idx2(1) = &H168D
                idx2(2) = &H168E
                idx2(3) = &H168F
                idx2(4) = &H1690
            End If
            If x = 5 Then
                co = "#6 "
                idx(0) = &H16CA
                idx(1) = &H16CB
                idx(2) = &H16CC
                idx2(0) = &H169A
                idx2(1) = &H1691
                idx2(2) = &H1692
                idx2(3) = &H1693
                idx2(4) = &H1694
            End If
            ' Reads from file number 1 at the same positions as lah_112 and tomy_400.
            FileGet(1, s(0), idx(0))
            FileGet(1, s(1), idx(1))
            FileGet(1, s(2), idx(2))
            FileGet(1, b(0), idx2(0))
            FileGet(1, b(1), idx2(1))
            FileGet(1, b(2), idx2(2))
            FileGet(1, b(3), idx2(3))
            FileGet(1, b(4), idx2(4))

            ' Decodes the five bytes as two decimal digits each, most significant first.
            s2 = CStr(FormatNumber(Hex(b(0)) * 100000000 + Hex(b(1)) * 1000000 + Hex(b(2)) * 10000 + Hex(b(3)) * 100 + Hex(b(4)), 0))
            ts = Chr(s(0)) & Chr(s(1)) & Chr(s(2))
            Do While Len(s2) <= 12
                s2 = " " & s2
            Loop
            Console.WriteLine(co & ts & "   " & s2)
        Next

    End Sub
    ''' <summary>
    ''' Stores each score as five contiguous bytes per rank from &amp;H167D to &amp;H169A, stepping
    ''' by 5 per rank, with no separate leading-byte block. Names use the same positions as the
    ''' other Subs, and one heading precedes the first rank.
    ''' </summary>
    Public Sub baywatch()
        Dim s(2) As Byte
        Dim ts As String
        Dim idx(2) As Integer
        Dim b(4) As Byte
        Dim s2 As String
        Dim idx2(4) As Integer
        Dim co As String = ""

        '----------!-----!-----!-----!-----!-----!-----!
        For x = 0 To 5
            If x = 0 Then
                Console.WriteLine("HIGH SCORES")
                co = "#1 "
                idx(0) = &H16BB
                idx(1) = &H16BC
                idx(2) = &H16BD
                ' Rank 1's score is &H167D to &H1681, most significant first, and rank 2 starts at
                ' &H1682, which is &H167D + 5.
                idx2(0) = &H167D
                idx2(1) = &H167E
                idx2(2) = &H167F
                idx2(3) = &H1680
                idx2(4) = &H1681
            End If
            If x = 1 Then
                co = "#2 "
                idx(0) = &H16BE
                idx(1) = &H16BF
                idx(2) = &H16C0
                idx2(0) = &H1682
                idx2(1) = &H1683
                idx2(2) = &H1684
                idx2(3) = &H1685
                idx2(4) = &H1686
            End If
            If x = 2 Then
                co = "#3 "
                idx(0) = &H16C1
                idx(1) = &H16C2
                idx(2) = &H16C3
                idx2(0) = &H1687
                idx2(1) = &H1688
                idx2(2) = &H1689
                idx2(3) = &H168A
                idx2(4) = &H168B
            End If
            If x = 3 Then
                co = "#4 "
                idx(0) = &H16C4
                idx(1) = &H16C5
                idx(2) = &H16C6
                idx2(0) = &H168C
                idx2(1) = &H168D
                idx2(2) = &H168E
                idx2(3) = &H168F
                idx2(4) = &H1690
            End If
            If x = 4 Then
                co = "#5 "
                idx(0) = &H16C7
                idx(1) = &H16C8
                idx(2) = &H16C9
                idx2(0) = &H1691
                idx2(1) = &H1692
                idx2(2) = &H1693
                idx2(3) = &H1694
                ' In this layout &H1695 is rank 5's last score byte, while lah_112 reads that same
                ' position as rank 1's leading byte.
                idx2(4) = &H1695
            End If
            If x = 5 Then
                co = "#6 "
                idx(0) = &H16CA
                idx(1) = &H16CB
                idx(2) = &H16CC
                idx2(0) = &H1696
                idx2(1) = &H1697
                idx2(2) = &H1698
                idx2(3) = &H1699
                idx2(4) = &H169A
            End If
            FileGet(1, s(0), idx(0))
            FileGet(1, s(1), idx(1))
            FileGet(1, s(2), idx(2))
            ' The position order in idx2 must run from most to least significant to match the
            ' weights in the decoding.
            FileGet(1, b(0), idx2(0))
            FileGet(1, b(1), idx2(1))
            FileGet(1, b(2), idx2(2))
            FileGet(1, b(3), idx2(3))
            FileGet(1, b(4), idx2(4))

            ' The decoding is the same as in the other Subs. Bytes &H00, &H00, &H01, &H00, &H00
            ' give 1 * 10000 = 10000, shown as "10,000".
            s2 = CStr(FormatNumber(Hex(b(0)) * 100000000 + Hex(b(1)) * 1000000 + Hex(b(2)) * 10000 + Hex(b(3)) * 100 + Hex(b(4)), 0))
            ts = Chr(s(0)) & Chr(s(1)) & Chr(s(2))
            Do While Len(s2) <= 12
                s2 = " " & s2
            Loop
            ' Prints the tag, name and padded score, for six lines in total after the heading.
            Console.WriteLine(co & ts & "   " & s2)
        Next

    End Sub
End Module
