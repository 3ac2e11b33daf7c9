' Prints high-score tables read from the open file number 1. Each table routine reads single bytes
' at fixed 1-based positions with FileGet and writes the decoded results to the console. Ranks 1
' to 5 use the same layout in every table: three name bytes starting at 1671 + 4 × rank index, and
' four score bytes starting at 1691 + 4 × rank index. Each score byte holds two decimal digits,
' which the code recovers by passing its hex text through CDbl. A sixth pass reads a record-holder
' name at 297–299 and, in some tables, one extra byte shown as its two hex digits; the routine for
' a seven-digit single score uses its own layout at positions 120–126.
Partial Module Module1

    ''' <summary>
    ''' Prints five ranked entries under "HIGH HOPPERS", then the "RECORD HEAT WAVE" name. File
    ''' number 1 must already be open, because every read goes through that handle and the method
    ''' opens or closes nothing.
    ''' </summary>
    Public Sub carhop()
        ' These buffers are filled again on every pass, so a short read can leave the previous
        ' pass's bytes in place.
        Dim recordname(2) As Byte
        Dim recordscore(3) As Byte
        Dim recordnamex As String
        ' Both arrays hold file positions, not data; each pass of the loop sets them before the
        ' reads below.
        Dim filenamepos(2) As Integer
        Dim filescorepos(3) As Integer
        Dim prefix As String
        ' It starts empty so the variable has a value before the first pass; pass 0 sets it again
        ' straight away.
        prefix = ""
        Dim x As Integer
        ' Passes 0–4 are ranks 1–5. Pass 5 is the single record line, which reuses the same read
        ' code with different positions.
        For x = 0 To 5
            If x = 0 Then
                Console.WriteLine("HIGH HOPPERS")
                prefix = "1) "
                ' Name slots are four bytes apart but only three bytes are read, so the fourth
                ' byte of each slot (here 1674) is skipped. Score slots are contiguous, for
                ' example 1691–1694 for rank 1 and 1707–1710 for rank 5.
                filenamepos(0) = 1671
                filenamepos(1) = 1672
                filenamepos(2) = 1673
                filescorepos(0) = 1691
                filescorepos(1) = 1692
                filescorepos(2) = 1693
                filescorepos(3) = 1694
            End If
            If x = 1 Then
                prefix = "2) "
                filenamepos(0) = 1675
                filenamepos(1) = 1676
                filenamepos(2) = 1677
                filescorepos(0) = 1695
                filescorepos(1) = 1696
                filescorepos(2) = 1697
                filescorepos(3) = 1698
            End If
            If x = 2 Then
                prefix = "3) "
                filenamepos(0) = 1679
                filenamepos(1) = 1680
                filenamepos(2) = 1681
                filescorepos(0) = 1699
                filescorepos(1) = 1700
                filescorepos(2) = 1701
                filescorepos(3) = 1702
            End If
            If x = 3 Then
                prefix = "4) "
                filenamepos(0) = 1683
                filenamepos(1) = 1684
                filenamepos(2) = 1685
                filescorepos(0) = 1703
                filescorepos(1) = 1704
                filescorepos(2) = 1705
                filescorepos(3) = 1706
            End If
            If x = 4 Then
                prefix = "5) "
                filenamepos(0) = 1687
                filenamepos(1) = 1688
                filenamepos(2) = 1689
                filescorepos(0) = 1707
                filescorepos(1) = 1708
                filescorepos(2) = 1709
                filescorepos(3) = 1710
            End If
            If x = 5 Then
                ' Pass 5 sets only the name positions, so filescorepos still holds rank 5's
                ' 1707–1710. The score bytes are read again but never printed in this table.
                Console.WriteLine()
                Console.WriteLine("RECORD HEAT WAVE")
                prefix = ""
                filenamepos(0) = 297
                filenamepos(1) = 298
                filenamepos(2) = 299
            End If
            ' FileGet with a Byte variable reads exactly one byte at the given position, and each
            ' call moves to an absolute position. The order of these seven calls therefore does
            ' not affect the values read.
            FileGet(1, recordname(0), filenamepos(0))
            FileGet(1, recordname(1), filenamepos(1))
            FileGet(1, recordname(2), filenamepos(2))
            ' The score is read on every pass, including pass 5, so all seven positions must lie
            ' inside the file.
            FileGet(1, recordscore(0), filescorepos(0))
            FileGet(1, recordscore(1), filescorepos(1))
            FileGet(1, recordscore(2), filescorepos(2))
            FileGet(1, recordscore(3), filescorepos(3))
            ' Each byte becomes one character through Chr, so the name is always three characters
            ' long, including any padding or control bytes stored in the file.
            recordnamex = Chr(recordname(0)) & Chr(recordname(1)) & Chr(recordname(2))
            If x = 5 Then
                Console.WriteLine(recordnamex)
            Else
                Dim f As String
                ' The byte's hex text is read as a decimal number, so each byte holds two decimal
                ' digits. For example, bytes &H01 &H23 &H45 &H67 give 1×1000000 + 23×10000 +
                ' 45×100 + 67 = 1234567, and FormatNumber with no decimals then groups the digits.
                ' A nibble above 9 makes the hex text non-numeric, so each nibble must stay within
                ' 0–9.
                f = FormatNumber(CDbl(Hex(recordscore(0))) * 1000000 + CDbl(Hex(recordscore(1))) * 10000 + CDbl(Hex(recordscore(2))) * 100 + CDbl(Hex(recordscore(3))), 0)
                ' Pads on the left to exactly ten characters so the scores line up. For example,
                ' "1,234,567" (nine characters) gets one space; text of ten or more characters is
                ' left as it is.
                While Len(f) <= 9
                    f = " " & f
                End While
                ' This produces a line such as "1) ABC    1,234,567": the prefix, the name, three
                ' spaces, then the ten-character score.
                Console.WriteLine((prefix + recordnamex) + ("   " + f))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Uses the same positions, decoding and output as carhop. Only the two heading texts differ,
    ''' so a change to the layout has to be made in both places.
    ''' </summary>
    Public Sub vegas()
        Dim recordname(2) As Byte
        Dim recordscore(3) As Byte
        Dim recordnamex As String
        Dim filenamepos(2) As Integer
        Dim filescorepos(3) As Integer
        Dim prefix As String
        prefix = ""
        Dim x As Integer
        For x = 0 To 5
            If x = 0 Then
                Console.WriteLine("HIGH ROLLERS")
                prefix = "1) "
                filenamepos(0) = 1671
                filenamepos(1) = 1672
                filenamepos(2) = 1673
                filescorepos(0) = 1691
                filescorepos(1) = 1692
                filescorepos(2) = 1693
                filescorepos(3) = 1694
            End If
            If x = 1 Then
                prefix = "2) "
                filenamepos(0) = 1675
                filenamepos(1) = 1676
                filenamepos(2) = 1677
                filescorepos(0) = 1695
                filescorepos(1) = 1696
                filescorepos(2) = 1697
                filescorepos(3) = 1698
            End If
            If x = 2 Then
                prefix = "3) "
                filenamepos(0) = 1679
                filenamepos(1) = 1680
                filenamepos(2) = 1681
                filescorepos(0) = 1699
                filescorepos(1) = 1700
                filescorepos(2) = 1701
                filescorepos(3) = 1702
            End If
            If x = 3 Then
                prefix = "4) "
                filenamepos(0) = 1683
                filenamepos(1) = 1684
                filenamepos(2) = 1685
                filescorepos(0) = 1703
                filescorepos(1) = 1704
                filescorepos(2) = 1705
                filescorepos(3) = 1706
            End If
            If x = 4 Then
                prefix = "5) "
                filenamepos(0) = 1687
                filenamepos(1) = 1688
                filenamepos(2) = 1689
                filescorepos(0) = 1707
                filescorepos(1) = 1708
                filescorepos(2) = 1709
                filescorepos(3) = 1710
            End If
            ' As in carhop, the score positions keep rank 5's values here; the score bytes read on
            ' this pass go unused.
            If x = 5 Then
                Console.WriteLine()
                Console.WriteLine("SLOT KING")
                prefix = ""
                filenamepos(0) = 297
                filenamepos(1) = 298
                filenamepos(2) = 299
            End If
            ' All seven reads come from file number 1, the same handle the other routines in this
            ' module use.
            FileGet(1, recordname(0), filenamepos(0))
            FileGet(1, recordname(1), filenamepos(1))
            FileGet(1, recordname(2), filenamepos(2))
            FileGet(1, recordscore(0), filescorepos(0))
            FileGet(1, recordscore(1), filescorepos(1))
            FileGet(1, recordscore(2), filescorepos(2))
            FileGet(1, recordscore(3), filescorepos(3))
            recordnamex = Chr(recordname(0)) & Chr(recordname(1)) & Chr(recordname(2))
            If x = 5 Then
                Console.WriteLine(recordnamex)
            Else
                Dim f As String
                ' This is the same two-digits-per-byte decoding as the other ranked tables. Bytes
                ' &H00 &H50 &H00 &H00, for example, give 500000.
                f = FormatNumber(CDbl(Hex(recordscore(0))) * 1000000 + CDbl(Hex(recordscore(1))) * 10000 + CDbl(Hex(recordscore(2))) * 100 + CDbl(Hex(recordscore(3))), 0)
                While Len(f) <= 9
                    f = " " & f
                End While
                Console.WriteLine((prefix + recordnamex) + ("   " + f))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rank 1 is printed under its own heading, and ranks 2–5 follow under a second heading. The
    ''' last pass prints a name together with one value byte read from 1758.
    ''' </summary>
    Public Sub tfight()
        Dim recordname(2) As Byte
        Dim recordscore(3) As Byte
        Dim recordnamex As String
        Dim filenamepos(2) As Integer
        Dim filescorepos(3) As Integer
        Dim prefix As String
        prefix = ""
        Dim x As Integer
        For x = 0 To 5
            If x = 0 Then
                Console.WriteLine("WORLD CHAMPION")
                prefix = "1) "
                filenamepos(0) = 1671
                filenamepos(1) = 1672
                filenamepos(2) = 1673
                filescorepos(0) = 1691
                filescorepos(1) = 1692
                filescorepos(2) = 1693
                filescorepos(3) = 1694
            End If
            If x = 1 Then
                ' The blank line and the second heading are written inside pass 1, before rank 2
                ' is read, so they appear between the first and second entries.
                Console.WriteLine()
                Console.WriteLine("TOP CONTENDERS")
                prefix = "2) "
                filenamepos(0) = 1675
                filenamepos(1) = 1676
                filenamepos(2) = 1677
                filescorepos(0) = 1695
                filescorepos(1) = 1696
                filescorepos(2) = 1697
                filescorepos(3) = 1698
            End If
            If x = 2 Then
                prefix = "3) "
                filenamepos(0) = 1679
                filenamepos(1) = 1680
                filenamepos(2) = 1681
                filescorepos(0) = 1699
                filescorepos(1) = 1700
                filescorepos(2) = 1701
                filescorepos(3) = 1702
            End If
            If x = 3 Then
                prefix = "4) "
                filenamepos(0) = 1683
                filenamepos(1) = 1684
                filenamepos(2) = 1685
                filescorepos(0) = 1703
                filescorepos(1) = 1704
                filescorepos(2) = 1705
                filescorepos(3) = 1706
            End If
            If x = 4 Then
                prefix = "5) "
                filenamepos(0) = 1687
                filenamepos(1) = 1688
                filenamepos(2) = 1689
                filescorepos(0) = 1707
                filescorepos(1) = 1708
                filescorepos(2) = 1709
                filescorepos(3) = 1710
            End If
            If x = 5 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST PUNCHES")
                prefix = ""
                filenamepos(0) = 297
                filenamepos(1) = 298
                filenamepos(2) = 299
                ' Only index 0 is replaced. Indexes 1–3 still hold rank 5's positions 1708–1710;
                ' those bytes are read on this pass but not shown.
                filescorepos(0) = 1758
            End If
            FileGet(1, recordname(0), filenamepos(0))
            FileGet(1, recordname(1), filenamepos(1))
            FileGet(1, recordname(2), filenamepos(2))
            FileGet(1, recordscore(0), filescorepos(0))
            FileGet(1, recordscore(1), filescorepos(1))
            FileGet(1, recordscore(2), filescorepos(2))
            FileGet(1, recordscore(3), filescorepos(3))
            recordnamex = Chr(recordname(0)) & Chr(recordname(1)) & Chr(recordname(2))
            If x = 5 Then
                ' Hex gives the byte's two digits without a leading zero. For example, &H42 prints
                ' as "ABC - 42" and &H07 prints as "ABC - 7".
                Console.WriteLine(recordnamex + " - " + Hex(recordscore(0)))
            Else
                Dim f As String
                ' Ranks 1–5 use the shared eight-digit decoding. Only the last pass differs,
                ' showing a single byte instead of this sum.
                f = FormatNumber(CDbl(Hex(recordscore(0))) * 1000000 + CDbl(Hex(recordscore(1))) * 10000 + CDbl(Hex(recordscore(2))) * 100 + CDbl(Hex(recordscore(3))), 0)
                While Len(f) <= 9
                    f = " " & f
                End While
                Console.WriteLine((prefix + recordnamex) + ("   " + f))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Follows tfight's pattern with a single heading over ranks 1–5. Its final line takes its
    ''' value byte from 1742.
    ''' </summary>
    Public Sub silvslug()
        Dim recordname(2) As Byte
        Dim recordscore(3) As Byte
        Dim recordnamex As String
        Dim filenamepos(2) As Integer
        Dim filescorepos(3) As Integer
        Dim prefix As String
        prefix = ""
        Dim x As Integer
        For x = 0 To 5
            If x = 0 Then
                Console.WriteLine("SILVER SLUGGERS")
                prefix = "1) "
                filenamepos(0) = 1671
                filenamepos(1) = 1672
                filenamepos(2) = 1673
                filescorepos(0) = 1691
                filescorepos(1) = 1692
                filescorepos(2) = 1693
                filescorepos(3) = 1694
            End If
            If x = 1 Then
                prefix = "2) "
                filenamepos(0) = 1675
                filenamepos(1) = 1676
                filenamepos(2) = 1677
                filescorepos(0) = 1695
                filescorepos(1) = 1696
                filescorepos(2) = 1697
                filescorepos(3) = 1698
            End If
            If x = 2 Then
                prefix = "3) "
                filenamepos(0) = 1679
                filenamepos(1) = 1680
                filenamepos(2) = 1681
                filescorepos(0) = 1699
                filescorepos(1) = 1700
                filescorepos(2) = 1701
                filescorepos(3) = 1702
            End If
            If x = 3 Then
                prefix = "4) "
                filenamepos(0) = 1683
                filenamepos(1) = 1684
                filenamepos(2) = 1685
                filescorepos(0) = 1703
                filescorepos(1) = 1704
                filescorepos(2) = 1705
                filescorepos(3) = 1706
            End If
            If x = 4 Then
                prefix = "5) "
                filenamepos(0) = 1687
                filenamepos(1) = 1688
                filenamepos(2) = 1689
                filescorepos(0) = 1707
                filescorepos(1) = 1708
                filescorepos(2) = 1709
                filescorepos(3) = 1710
            End If
            If x = 5 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST RUNS TO DATE")
                prefix = ""
                filenamepos(0) = 297
                filenamepos(1) = 298
                filenamepos(2) = 299
                ' As in tfight, only the first score position is moved for the record line, and
                ' the other three keep rank 5's offsets.
                filescorepos(0) = 1742
            End If
            FileGet(1, recordname(0), filenamepos(0))
            FileGet(1, recordname(1), filenamepos(1))
            FileGet(1, recordname(2), filenamepos(2))
            FileGet(1, recordscore(0), filescorepos(0))
            FileGet(1, recordscore(1), filescorepos(1))
            FileGet(1, recordscore(2), filescorepos(2))
            FileGet(1, recordscore(3), filescorepos(3))
            recordnamex = Chr(recordname(0)) & Chr(recordname(1)) & Chr(recordname(2))
            If x = 5 Then
                ' The record value is limited to one byte, so it covers two digits at most, and it
                ' is printed without padding.
                Console.WriteLine(recordnamex + " - " + Hex(recordscore(0)))
            Else
                Dim f As String
                f = FormatNumber(CDbl(Hex(recordscore(0))) * 1000000 + CDbl(Hex(recordscore(1))) * 10000 + CDbl(Hex(recordscore(2))) * 100 + CDbl(Hex(recordscore(3))), 0)
                ' Padding uses the same ten-character width as the other tables, so the columns
                ' line up when several tables are printed.
                While Len(f) <= 9
                    f = " " & f
                End While
                Console.WriteLine((prefix + recordnamex) + ("   " + f))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Has the same structure as silvslug. The final line's byte comes from 1760, two positions
    ''' after the one tfight uses.
    ''' </summary>
    Public Sub deadweap()
        Dim recordname(2) As Byte
        Dim recordscore(3) As Byte
        Dim recordnamex As String
        Dim filenamepos(2) As Integer
        Dim filescorepos(3) As Integer
        Dim prefix As String
        prefix = ""
        Dim x As Integer
        For x = 0 To 5
            If x = 0 Then
                Console.WriteLine("TOP COPS")
                prefix = "1) "
                filenamepos(0) = 1671
                filenamepos(1) = 1672
                filenamepos(2) = 1673
                filescorepos(0) = 1691
                filescorepos(1) = 1692
                filescorepos(2) = 1693
                filescorepos(3) = 1694
            End If
            If x = 1 Then
                prefix = "2) "
                filenamepos(0) = 1675
                filenamepos(1) = 1676
                filenamepos(2) = 1677
                filescorepos(0) = 1695
                filescorepos(1) = 1696
                filescorepos(2) = 1697
                filescorepos(3) = 1698
            End If
            If x = 2 Then
                prefix = "3) "
                filenamepos(0) = 1679
                filenamepos(1) = 1680
                filenamepos(2) = 1681
                filescorepos(0) = 1699
                filescorepos(1) = 1700
                filescorepos(2) = 1701
                filescorepos(3) = 1702
            End If
            If x = 3 Then
                prefix = "4) "
                filenamepos(0) = 1683
                filenamepos(1) = 1684
                filenamepos(2) = 1685
                filescorepos(0) = 1703
                filescorepos(1) = 1704
                filescorepos(2) = 1705
                filescorepos(3) = 1706
            End If
            If x = 4 Then
                prefix = "5) "
                filenamepos(0) = 1687
                filenamepos(1) = 1688
                filenamepos(2) = 1689
                filescorepos(0) = 1707
                filescorepos(1) = 1708
                filescorepos(2) = 1709
                filescorepos(3) = 1710
            End If
            If x = 5 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST ARRESTS")
                prefix = ""
                filenamepos(0) = 297
                filenamepos(1) = 298
                filenamepos(2) = 299
                ' This position differs from tfight's 1758 and silvslug's 1742; the other three
                ' score indexes still hold rank 5's offsets.
                filescorepos(0) = 1760
            End If
            FileGet(1, recordname(0), filenamepos(0))
            FileGet(1, recordname(1), filenamepos(1))
            FileGet(1, recordname(2), filenamepos(2))
            FileGet(1, recordscore(0), filescorepos(0))
            FileGet(1, recordscore(1), filescorepos(1))
            FileGet(1, recordscore(2), filescorepos(2))
            FileGet(1, recordscore(3), filescorepos(3))
            recordnamex = Chr(recordname(0)) & Chr(recordname(1)) & Chr(recordname(2))
            If x = 5 Then
                ' The name and value are joined with " - ", and the value is shown as hex text
                ' without a leading zero.
                Console.WriteLine(recordnamex + " - " + Hex(recordscore(0)))
            Else
                Dim f As String
                f = FormatNumber(CDbl(Hex(recordscore(0))) * 1000000 + CDbl(Hex(recordscore(1))) * 10000 + CDbl(Hex(recordscore(2))) * 100 + CDbl(Hex(recordscore(3))), 0)
                While Len(f) <= 9
                    f = " " & f
                End While
                Console.WriteLine((prefix + recordnamex) + ("   " + f))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Like carhop and vegas, the last pass prints only the three-character name under its heading,
    ''' and the score bytes read on that pass are not used.
    ''' </summary>
    Public Sub lca()
        Dim recordname(2) As Byte
        Dim recordscore(3) As Byte
        Dim recordnamex As String
        Dim filenamepos(2) As Integer
        Dim filescorepos(3) As Integer
        Dim prefix As String
        prefix = ""
        Dim x As Integer
        For x = 0 To 5
            If x = 0 Then
                Console.WriteLine("OSCAR WINNERS")
                prefix = "1) "
                filenamepos(0) = 1671
                filenamepos(1) = 1672
                filenamepos(2) = 1673
                filescorepos(0) = 1691
                filescorepos(1) = 1692
                filescorepos(2) = 1693
                filescorepos(3) = 1694
            End If
            If x = 1 Then
                prefix = "2) "
                filenamepos(0) = 1675
                filenamepos(1) = 1676
                filenamepos(2) = 1677
                filescorepos(0) = 1695
                filescorepos(1) = 1696
                filescorepos(2) = 1697
                filescorepos(3) = 1698
            End If
            If x = 2 Then
                prefix = "3) "
                filenamepos(0) = 1679
                filenamepos(1) = 1680
                filenamepos(2) = 1681
                filescorepos(0) = 1699
                filescorepos(1) = 1700
                filescorepos(2) = 1701
                filescorepos(3) = 1702
            End If
            If x = 3 Then
                prefix = "4) "
                filenamepos(0) = 1683
                filenamepos(1) = 1684
                filenamepos(2) = 1685
                filescorepos(0) = 1703
                filescorepos(1) = 1704
                filescorepos(2) = 1705
                filescorepos(3) = 1706
            End If
            If x = 4 Then
                prefix = "5) "
                filenamepos(0) = 1687
                filenamepos(1) = 1688
                filenamepos(2) = 1689
                filescorepos(0) = 1707
                filescorepos(1) = 1708
                filescorepos(2) = 1709
                filescorepos(3) = 1710
            End If
            If x = 5 Then
                Console.WriteLine()
                ' The blank line before this heading separates the ranked list from the single
                ' name that follows.
                Console.WriteLine("5 OF A KIND")
                prefix = ""
                filenamepos(0) = 297
                filenamepos(1) = 298
                filenamepos(2) = 299
            End If
            FileGet(1, recordname(0), filenamepos(0))
            FileGet(1, recordname(1), filenamepos(1))
            FileGet(1, recordname(2), filenamepos(2))
            FileGet(1, recordscore(0), filescorepos(0))
            FileGet(1, recordscore(1), filescorepos(1))
            FileGet(1, recordscore(2), filescorepos(2))
            FileGet(1, recordscore(3), filescorepos(3))
            recordnamex = Chr(recordname(0)) & Chr(recordname(1)) & Chr(recordname(2))
            If x = 5 Then
                Console.WriteLine(recordnamex)
            Else
                Dim f As String
                ' This is the same decoding, so a score with every byte &H99 gives 99999999,
                ' printed as "99,999,999" (ten characters with no padding needed).
                f = FormatNumber(CDbl(Hex(recordscore(0))) * 1000000 + CDbl(Hex(recordscore(1))) * 10000 + CDbl(Hex(recordscore(2))) * 100 + CDbl(Hex(recordscore(3))), 0)
                While Len(f) <= 9
                    f = " " & f
                End While
                Console.WriteLine((prefix + recordnamex) + ("   " + f))
            End If
        Next
    End Sub
    'odin_dlx
    Public Sub odin_dlx()
        ' Index 0 holds the least significant digit and index 6 the most significant. Unlike the
        ' other tables, no name is read here.
        Dim recordscore(6) As Byte
        Dim filescorepos(6) As Integer
        Console.WriteLine("HIGHEST SCORE")
        ' The seven digit positions are consecutive, from 120 through 126.
        filescorepos(0) = 120
        filescorepos(1) = 121
        filescorepos(2) = 122
        filescorepos(3) = 123
        filescorepos(4) = 124
        filescorepos(5) = 125
        filescorepos(6) = 126

        ' Each call reads one byte from file number 1 into the matching array slot.
        FileGet(1, recordscore(0), filescorepos(0))
        FileGet(1, recordscore(1), filescorepos(1))
        FileGet(1, recordscore(2), filescorepos(2))
        FileGet(1, recordscore(3), filescorepos(3))
        FileGet(1, recordscore(4), filescorepos(4))
        FileGet(1, recordscore(5), filescorepos(5))
        FileGet(1, recordscore(6), filescorepos(6))

        Dim f As String
        ' Each byte is used as one plain decimal digit weighted by its power of ten; hex
        ' conversion is not used here. For example, digits 0,5,0,0,2,1,0 (indexes 0–6) give 100000
        ' + 20000 + 50 = 120050, printed as "120,050". Even all bytes at 255 total 283333305,
        ' which stays within Integer range.
        f = FormatNumber((recordscore(6) * 1000000 + recordscore(5) * 100000 + recordscore(4) * 10000 + recordscore(3) * 1000 + recordscore(2) * 100 + recordscore(1) * 10 + recordscore(0)), 0)

        ' The value is printed without the ten-character padding used by the ranked tables.
        Console.WriteLine(f)
    End Sub
End Module
