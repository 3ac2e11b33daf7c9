' Prints high-score tables to the console by reading single bytes from file number 1, which must
' already be open, at fixed positions. Each Sub loops over rows and sets, for each row, a heading,
' a rank prefix and arrays of read positions. It then reads three bytes as character codes for a
' three-letter name and four or five bytes as a score. Every score byte is read as two decimal
' digits: Hex gives its digit text, implicit conversion turns that text back into a number, and
' powers of ten weight it before FormatNumber groups it and leading spaces right-align it. The
' Subs share no state except the file number, so once the file is open they can be called in any
' order.
Partial Module Module1

    ''' <summary>
    ''' Prints a five-row ranked table and then one extra row holding only a name. Each ranked score
    ''' comes from five bytes, which gives up to ten digits.
    ''' </summary>
    Sub smb()
        ' Dim3 holds the file positions of the three name bytes. Dim9 receives the bytes read from
        ' them.
        Dim Dim3(2) As Integer
        Dim Dim9(2) As Byte
        ' Dim4 holds the file positions of the five score bytes. Dim10 receives the bytes read
        ' from them.
        Dim Dim4(4) As Integer
        Dim Dim10(4) As Byte
        Dim fname As String = ""
        ' Rows 0 to 4 are the ranked entries, and row 5 is the extra named entry. The If blocks
        ' below only load positions. The shared read-and-print code after them runs for every row.
        For count = 0 To 5
            If count = 0 Then
                Console.WriteLine("MARIO'S FRIENDS")
                fname = "1) "
                ' Name positions for ranked rows advance by 5 per row, and score positions start
                ' at 1702 and advance by 5. Name and score ranges do not overlap.
                Dim3(0) = 1677
                Dim3(1) = 1678
                Dim3(2) = 1679
                Dim4(0) = 1702
                Dim4(1) = 1703
                Dim4(2) = 1704
                Dim4(3) = 1705
                Dim4(4) = 1706
            End If
            If count = 1 Then
                fname = "2) "
                Dim3(0) = 1682
                Dim3(1) = 1683
                Dim3(2) = 1684
                Dim4(0) = 1707
                Dim4(1) = 1708
                Dim4(2) = 1709
                Dim4(3) = 1710
                Dim4(4) = 1711
            End If
            If count = 2 Then
                fname = "3) "
                Dim3(0) = 1687
                Dim3(1) = 1688
                Dim3(2) = 1689
                Dim4(0) = 1712
                Dim4(1) = 1713
                Dim4(2) = 1714
                Dim4(3) = 1715
                Dim4(4) = 1716
            End If
            If count = 3 Then
                fname = "4) "
                Dim3(0) = 1692
                Dim3(1) = 1693
                Dim3(2) = 1694
                Dim4(0) = 1717
                Dim4(1) = 1718
                Dim4(2) = 1719
                Dim4(3) = 1720
                Dim4(4) = 1721
            End If
            If count = 4 Then
                fname = "5) "
                Dim3(0) = 1697
                Dim3(1) = 1698
                Dim3(2) = 1699
                Dim4(0) = 1722
                Dim4(1) = 1723
                Dim4(2) = 1724
                Dim4(3) = 1725
                Dim4(4) = 1726
            End If
            ' Only the name positions change here. Dim4 keeps row 4's positions, so the five score
            ' reads below still run, but their bytes are never printed for this row.
            If count = 5 Then
                Console.WriteLine()
                Console.WriteLine("SUPER MARIO")
                fname = ""
                Dim3(0) = 297
                Dim3(1) = 298
                Dim3(2) = 299
            End If
            ' FileGet reads one byte into each Dim9 or Dim10 element from the position in the
            ' matching Dim3 or Dim4 element. The file must be open as number 1, or these calls
            ' fail.
            FileGet(1, Dim9(0), Dim3(0))
            FileGet(1, Dim9(1), Dim3(1))
            FileGet(1, Dim9(2), Dim3(2))
            FileGet(1, Dim10(0), Dim4(0))
            FileGet(1, Dim10(1), Dim4(1))
            FileGet(1, Dim10(2), Dim4(2))
            FileGet(1, Dim10(3), Dim4(3))
            FileGet(1, Dim10(4), Dim4(4))
            ' Chr maps each byte to a character code, so three ASCII letter bytes become a
            ' three-letter name.
            Dim AZ As String = Chr(Dim9(0)) & Chr(Dim9(1)) & Chr(Dim9(2))

            If count = 5 Then
                Console.WriteLine(AZ)
            Else
                ' Each Hex result is the byte's two hex digits, such as "23" for &H23. That text
                ' converts to the decimal number 23 only when both nibbles are 0 to 9. Example:
                ' bytes 01 23 45 67 89 give 1×10^8 + 23×10^6 + 45×10^4 + 67×100 + 89 = 123456789,
                ' and FormatNumber with 0 decimals groups it as "123,456,789".
                Dim Temp5 As String = FormatNumber(Hex(Dim10(0)) * 100000000.0 + Hex(Dim10(1)) * 1000000.0 + Hex(Dim10(2)) * 10000.0 + Hex(Dim10(3)) * 100.0 + Hex(Dim10(4)), 0)
                ' Pads on the left until the text is 13 characters long, so scores line up on the
                ' right. The largest ten-digit score, 9,999,999,999, is exactly 13 characters, so
                ' it gets no padding.
                Do While Len(Temp5) <= 12
                    Temp5 = " " & Temp5
                Loop
                Console.WriteLine(fname & AZ & "   " & Temp5)
            End If
        Next count
    End Sub

    ''' <summary>
    ''' Same layout as smb, but with four score bytes. The last byte is weighted by 10 instead of 1,
    ''' so every printed score ends in a 0.
    ''' </summary>
    Sub opthund()
        Dim Dim3(2) As Integer
        Dim Dim9(2) As Byte
        Dim Dim4(3) As Integer
        Dim Dim10(3) As Byte
        Dim fname As String = ""
        For count = 0 To 5
            If count = 0 Then
                Console.WriteLine("HIGHEST GAME TO DATE")
                fname = "1) "
                ' Name and score positions both advance by 4 per row. Only three of each four name
                ' positions are read.
                Dim3(0) = 1671
                Dim3(1) = 1672
                Dim3(2) = 1673
                Dim4(0) = 1691
                Dim4(1) = 1692
                Dim4(2) = 1693
                Dim4(3) = 1694
            End If
            If count = 1 Then
                fname = "2) "
                Dim3(0) = 1675
                Dim3(1) = 1676
                Dim3(2) = 1677
                Dim4(0) = 1695
                Dim4(1) = 1696
                Dim4(2) = 1697
                Dim4(3) = 1698
            End If
            If count = 2 Then
                fname = "3) "
                Dim3(0) = 1679
                Dim3(1) = 1680
                Dim3(2) = 1681
                Dim4(0) = 1699
                Dim4(1) = 1700
                Dim4(2) = 1701
                Dim4(3) = 1702
            End If
            If count = 3 Then
                fname = "4) "
                Dim3(0) = 1683
                Dim3(1) = 1684
                Dim3(2) = 1685
                Dim4(0) = 1703
                Dim4(1) = 1704
                Dim4(2) = 1705
                Dim4(3) = 1706
            End If
            If count = 4 Then
                fname = "5) "
                Dim3(0) = 1687
                Dim3(1) = 1688
                Dim3(2) = 1689
                Dim4(0) = 1707
                Dim4(1) = 1708
                Dim4(2) = 1709
                Dim4(3) = 1710
            End If
            ' Dim4 still holds row 4's score positions, so those four bytes are read again, but
            ' only the name is printed.
            If count = 5 Then
                Console.WriteLine()
                Console.WriteLine("FIVE STAR GENERAL")
                fname = ""
                Dim3(0) = 297
                Dim3(1) = 298
                Dim3(2) = 299
            End If
            FileGet(1, Dim9(0), Dim3(0))
            FileGet(1, Dim9(1), Dim3(1))
            FileGet(1, Dim9(2), Dim3(2))
            FileGet(1, Dim10(0), Dim4(0))
            FileGet(1, Dim10(1), Dim4(1))
            FileGet(1, Dim10(2), Dim4(2))
            FileGet(1, Dim10(3), Dim4(3))
            Dim AZ As String = Chr(Dim9(0)) & Chr(Dim9(1)) & Chr(Dim9(2))

            If count = 5 Then
                Console.WriteLine(AZ)
            Else
                ' Weights 10^7, 10^5, 10^3 and 10 shift the eight BCD digits one place left.
                ' Example: bytes 12 34 56 78 give 120,000,000 + 3,400,000 + 56,000 + 780 =
                ' 123,456,780.
                Dim Temp5 As String = FormatNumber(Hex(Dim10(0)) * 10000000.0 + Hex(Dim10(1)) * 100000.0 + Hex(Dim10(2)) * 1000.0 + Hex(Dim10(3)) * 10.0, 0)
                ' Pads to 11 characters, the length of the largest result, "999,999,990". The
                ' example "123,456,780" is already 11 long, so it gets no padding.
                Do While Len(Temp5) <= 10
                    Temp5 = " " & Temp5
                Loop
                Console.WriteLine(fname & AZ & "   " & Temp5)
            End If
        Next count
    End Sub

    ''' <summary>
    ''' Uses the same positions and five-byte score decoding as smb's ranked rows. The loop stops at
    ''' row 4, so there is no extra named row.
    ''' </summary>
    Sub cueball()
        Dim Dim3(2) As Integer
        Dim Dim9(2) As Byte
        Dim Dim4(4) As Integer
        Dim Dim10(4) As Byte
        Dim fname As String = ""
        For count = 0 To 4
            If count = 0 Then
                Console.WriteLine("CUE BALL WIZARDS")
                fname = "1) "
                Dim3(0) = 1677
                Dim3(1) = 1678
                Dim3(2) = 1679
                Dim4(0) = 1702
                Dim4(1) = 1703
                Dim4(2) = 1704
                Dim4(3) = 1705
                Dim4(4) = 1706
            End If
            If count = 1 Then
                fname = "2) "
                Dim3(0) = 1682
                Dim3(1) = 1683
                Dim3(2) = 1684
                Dim4(0) = 1707
                Dim4(1) = 1708
                Dim4(2) = 1709
                Dim4(3) = 1710
                Dim4(4) = 1711
            End If
            If count = 2 Then
                fname = "3) "
                Dim3(0) = 1687
                Dim3(1) = 1688
                Dim3(2) = 1689
                Dim4(0) = 1712
                Dim4(1) = 1713
                Dim4(2) = 1714
                Dim4(3) = 1715
                Dim4(4) = 1716
            End If
            If count = 3 Then
                fname = "4) "
                Dim3(0) = 1692
                Dim3(1) = 1693
                Dim3(2) = 1694
                Dim4(0) = 1717
                Dim4(1) = 1718
                Dim4(2) = 1719
                Dim4(3) = 1720
                Dim4(4) = 1721
            End If
            If count = 4 Then
                fname = "5) "
                Dim3(0) = 1697
                Dim3(1) = 1698
                Dim3(2) = 1699
                Dim4(0) = 1722
                Dim4(1) = 1723
                Dim4(2) = 1724
                Dim4(3) = 1725
                Dim4(4) = 1726
            End If
            FileGet(1, Dim9(0), Dim3(0))
            FileGet(1, Dim9(1), Dim3(1))
            FileGet(1, Dim9(2), Dim3(2))
            FileGet(1, Dim10(0), Dim4(0))
            FileGet(1, Dim10(1), Dim4(1))
            FileGet(1, Dim10(2), Dim4(2))
            FileGet(1, Dim10(3), Dim4(3))
            FileGet(1, Dim10(4), Dim4(4))
            Dim AZ As String = Chr(Dim9(0)) & Chr(Dim9(1)) & Chr(Dim9(2))
            ' Same five-byte weighting as smb. For example, bytes 00 00 12 34 56 give 12×10^4 +
            ' 34×100 + 56 = 123,456, shown as "123,456" and then padded to 13 characters.
            Dim Temp5 As String = FormatNumber(Hex(Dim10(0)) * 100000000.0 + Hex(Dim10(1)) * 1000000.0 + Hex(Dim10(2)) * 10000.0 + Hex(Dim10(3)) * 100.0 + Hex(Dim10(4)), 0)
            Do While Len(Temp5) <= 12
                Temp5 = " " & Temp5
            Loop
            Console.WriteLine(fname & AZ & "   " & Temp5)
        Next count
    End Sub

    ''' <summary>
    ''' Ranked rows use opthund's positions and trailing-zero scores. The extra row prints a name
    ''' and a single byte as digits.
    ''' </summary>
    Sub surfnsaf()
        Dim Dim3(2) As Integer
        Dim Dim9(2) As Byte
        Dim Dim4(3) As Integer
        Dim Dim10(3) As Byte
        Dim fname As String = ""
        For count = 0 To 5
            If count = 0 Then
                Console.WriteLine("TOP WATER SLIDERS")
                fname = "1) "
                Dim3(0) = 1671
                Dim3(1) = 1672
                Dim3(2) = 1673
                Dim4(0) = 1691
                Dim4(1) = 1692
                Dim4(2) = 1693
                Dim4(3) = 1694
            End If
            If count = 1 Then
                fname = "2) "
                Dim3(0) = 1675
                Dim3(1) = 1676
                Dim3(2) = 1677
                Dim4(0) = 1695
                Dim4(1) = 1696
                Dim4(2) = 1697
                Dim4(3) = 1698
            End If
            If count = 2 Then
                fname = "3) "
                Dim3(0) = 1679
                Dim3(1) = 1680
                Dim3(2) = 1681
                Dim4(0) = 1699
                Dim4(1) = 1700
                Dim4(2) = 1701
                Dim4(3) = 1702
            End If
            If count = 3 Then
                fname = "4) "
                Dim3(0) = 1683
                Dim3(1) = 1684
                Dim3(2) = 1685
                Dim4(0) = 1703
                Dim4(1) = 1704
                Dim4(2) = 1705
                Dim4(3) = 1706
            End If
            If count = 4 Then
                fname = "5) "
                Dim3(0) = 1687
                Dim3(1) = 1688
                Dim3(2) = 1689
                Dim4(0) = 1707
                Dim4(1) = 1708
                Dim4(2) = 1709
                Dim4(3) = 1710
            End If
            ' Only Dim4(0) is reset. Dim4(1) to Dim4(3) keep row 4's positions, and those bytes
            ' are read but not shown.
            If count = 5 Then
                Console.WriteLine()
                Console.WriteLine("RAPIDS RECORD")
                fname = ""
                Dim3(0) = 297
                Dim3(1) = 298
                Dim3(2) = 299
                Dim4(0) = 1752
            End If
            FileGet(1, Dim9(0), Dim3(0))
            FileGet(1, Dim9(1), Dim3(1))
            FileGet(1, Dim9(2), Dim3(2))
            FileGet(1, Dim10(0), Dim4(0))
            FileGet(1, Dim10(1), Dim4(1))
            FileGet(1, Dim10(2), Dim4(2))
            FileGet(1, Dim10(3), Dim4(3))
            Dim AZ As String = Chr(Dim9(0)) & Chr(Dim9(1)) & Chr(Dim9(2))

            If count = 5 Then
                ' Hex prints the one byte's digit text with no number conversion. For example,
                ' &H07 shows as "7" and &H15 as "15".
                Console.WriteLine(AZ & " - " & Hex(Dim10(0)))
            Else
                ' Same trailing-zero decoding as opthund. Bytes 00 00 12 34 give 12×1000 + 34×10 =
                ' 12,340.
                Dim Temp5 As String = FormatNumber(Hex(Dim10(0)) * 10000000.0 + Hex(Dim10(1)) * 100000.0 + Hex(Dim10(2)) * 1000.0 + Hex(Dim10(3)) * 10.0, 0)
                Do While Len(Temp5) <= 10
                    Temp5 = " " & Temp5
                Loop
                Console.WriteLine(fname & AZ & "   " & Temp5)
            End If
        Next count
    End Sub

    ''' <summary>
    ''' Ranked rows use four bytes weighted 10^6, 10^4, 100 and 1, so the score has up to eight
    ''' digits with no extra zero. The extra row builds a three-digit value from two bytes.
    ''' </summary>
    Sub hoops()
        Dim Dim3(2) As Integer
        Dim Dim9(2) As Byte
        Dim Dim4(3) As Integer
        Dim Dim10(3) As Byte
        Dim fname As String = ""
        For count = 0 To 5
            If count = 0 Then
                Console.WriteLine("PREMIER SHOOTERS")
                fname = "1) "
                Dim3(0) = 1671
                Dim3(1) = 1672
                Dim3(2) = 1673
                Dim4(0) = 1691
                Dim4(1) = 1692
                Dim4(2) = 1693
                Dim4(3) = 1694
            End If
            If count = 1 Then
                fname = "2) "
                Dim3(0) = 1675
                Dim3(1) = 1676
                Dim3(2) = 1677
                Dim4(0) = 1695
                Dim4(1) = 1696
                Dim4(2) = 1697
                Dim4(3) = 1698
            End If
            If count = 2 Then
                fname = "3) "
                Dim3(0) = 1679
                Dim3(1) = 1680
                Dim3(2) = 1681
                Dim4(0) = 1699
                Dim4(1) = 1700
                Dim4(2) = 1701
                Dim4(3) = 1702
            End If
            If count = 3 Then
                fname = "4) "
                Dim3(0) = 1683
                Dim3(1) = 1684
                Dim3(2) = 1685
                Dim4(0) = 1703
                Dim4(1) = 1704
                Dim4(2) = 1705
                Dim4(3) = 1706
            End If
            If count = 4 Then
                fname = "5) "
                Dim3(0) = 1687
                Dim3(1) = 1688
                Dim3(2) = 1689
                Dim4(0) = 1707
                Dim4(1) = 1708
                Dim4(2) = 1709
                Dim4(3) = 1710
            End If
            If count = 5 Then
                Console.WriteLine()
                Console.WriteLine("HIGH BASKET POINTS")
                fname = ""
                Dim3(0) = 297
                Dim3(1) = 298
                Dim3(2) = 299
                ' Two new score positions are set. Dim4(2) and Dim4(3) keep row 4's positions, and
                ' those bytes are read but ignored.
                Dim4(0) = 1742
                Dim4(1) = 1743
            End If
            FileGet(1, Dim9(0), Dim3(0))
            FileGet(1, Dim9(1), Dim3(1))
            FileGet(1, Dim9(2), Dim3(2))
            FileGet(1, Dim10(0), Dim4(0))
            FileGet(1, Dim10(1), Dim4(1))
            FileGet(1, Dim10(2), Dim4(2))
            FileGet(1, Dim10(3), Dim4(3))
            Dim AZ As String = Chr(Dim9(0)) & Chr(Dim9(1)) & Chr(Dim9(2))

            If count = 5 Then
                ' Byte shifts discard bits pushed past the top. Shifting left by 4 and then right
                ' by 4 therefore clears the high nibble, so &H37 becomes &H70 and then &H07.
                Dim10(0) = (Dim10(0) << 4)
                Dim10(0) = (Dim10(0) >> 4)
                ' Multiplication binds before +, and + binds before &. The numeric sum is computed
                ' first and then appended to the text. Example: masked byte &H07 and byte &H45
                ' give 7×100 + 45 = 745. The + turns "45" into a number, so the row shows "ABC -
                ' 745" when the name is ABC.
                Console.WriteLine(AZ & " - " & Hex(Dim10(0)) * 100.0 + Hex(Dim10(1)))
            Else
                ' Example: bytes 12 34 56 78 give 12×10^6 + 34×10^4 + 56×100 + 78 = 12,345,678.
                Dim Temp5 As String = FormatNumber(Hex(Dim10(0)) * 1000000.0 + Hex(Dim10(1)) * 10000.0 + Hex(Dim10(2)) * 100.0 + Hex(Dim10(3)), 0)

                ' Pads to 10 characters, the length of the largest result, "99,999,999". The
                ' example "12,345,678" is already 10 long, so it gets no padding.
                Do While Len(Temp5) <= 9
                    Temp5 = " " & Temp5
                Loop
                Console.WriteLine(fname & AZ & "   " & Temp5)
            End If
        Next count
    End Sub

    ''' <summary>
    ''' Prints only a five-row ranked table. It uses the same positions and eight-digit decoding as
    ''' hoops' ranked rows and has no extra row.
    ''' </summary>
    Sub clas1812()
        Dim Dim3(2) As Integer
        Dim Dim9(2) As Byte
        Dim Dim4(3) As Integer
        Dim Dim10(3) As Byte
        Dim fname As String = ""
        For count = 0 To 4
            If count = 0 Then
                Console.WriteLine("VALEDICTORIANS")
                fname = "1) "
                Dim3(0) = 1671
                Dim3(1) = 1672
                Dim3(2) = 1673
                Dim4(0) = 1691
                Dim4(1) = 1692
                Dim4(2) = 1693
                Dim4(3) = 1694
            End If
            If count = 1 Then
                fname = "2) "
                Dim3(0) = 1675
                Dim3(1) = 1676
                Dim3(2) = 1677
                Dim4(0) = 1695
                Dim4(1) = 1696
                Dim4(2) = 1697
                Dim4(3) = 1698
            End If
            If count = 2 Then
                fname = "3) "
                Dim3(0) = 1679
                Dim3(1) = 1680
                Dim3(2) = 1681
                Dim4(0) = 1699
                Dim4(1) = 1700
                Dim4(2) = 1701
                Dim4(3) = 1702
            End If
            If count = 3 Then
                fname = "4) "
                Dim3(0) = 1683
                Dim3(1) = 1684
                Dim3(2) = 1685
                Dim4(0) = 1703
                Dim4(1) = 1704
                Dim4(2) = 1705
                Dim4(3) = 1706
            End If
            If count = 4 Then
                fname = "5) "
                Dim3(0) = 1687
                Dim3(1) = 1688
                Dim3(2) = 1689
                Dim4(0) = 1707
                Dim4(1) = 1708
                Dim4(2) = 1709
                Dim4(3) = 1710
            End If
            ' All seven reads use the positions chosen for this row. No position is left over from
            ' an earlier row.
            FileGet(1, Dim9(0), Dim3(0))
            FileGet(1, Dim9(1), Dim3(1))
            FileGet(1, Dim9(2), Dim3(2))
            FileGet(1, Dim10(0), Dim4(0))
            FileGet(1, Dim10(1), Dim4(1))
            FileGet(1, Dim10(2), Dim4(2))
            FileGet(1, Dim10(3), Dim4(3))

            ' The score text is built before the name here, unlike in the other Subs. The two do
            ' not depend on each other, so the output is unchanged.
            Dim Temp5 As String = FormatNumber(Hex(Dim10(0)) * 1000000.0 + Hex(Dim10(1)) * 10000.0 + Hex(Dim10(2)) * 100.0 + Hex(Dim10(3)), 0)
            Dim AZ As String = Chr(Dim9(0)) & Chr(Dim9(1)) & Chr(Dim9(2))
            ' Right-aligns to 10 characters. A one-digit score such as "5" gets nine leading
            ' spaces.
            Do While Len(Temp5) <= 9
                Temp5 = " " & Temp5
            Loop
            Console.WriteLine(fname & AZ & "   " & Temp5)
        Next count
    End Sub

    ''' <summary>
    ''' Same positions, heading-and-rows layout and decoding as clas1812. Only the heading text
    ''' differs.
    ''' </summary>
    Sub beav_butt()
        Dim Dim3(2) As Integer
        Dim Dim9(2) As Byte
        Dim Dim4(3) As Integer
        Dim Dim10(3) As Byte
        Dim fname As String = ""
        For count = 0 To 4
            If count = 0 Then
                Console.WriteLine("FARTKNOCKERS")
                fname = "1) "
                Dim3(0) = 1671
                Dim3(1) = 1672
                Dim3(2) = 1673
                Dim4(0) = 1691
                Dim4(1) = 1692
                Dim4(2) = 1693
                Dim4(3) = 1694
            End If
            If count = 1 Then
                fname = "2) "
                Dim3(0) = 1675
                Dim3(1) = 1676
                Dim3(2) = 1677
                Dim4(0) = 1695
                Dim4(1) = 1696
                Dim4(2) = 1697
                Dim4(3) = 1698
            End If
            If count = 2 Then
                fname = "3) "
                Dim3(0) = 1679
                Dim3(1) = 1680
                Dim3(2) = 1681
                Dim4(0) = 1699
                Dim4(1) = 1700
                Dim4(2) = 1701
                Dim4(3) = 1702
            End If
            If count = 3 Then
                fname = "4) "
                Dim3(0) = 1683
                Dim3(1) = 1684
                Dim3(2) = 1685
                Dim4(0) = 1703
                Dim4(1) = 1704
                Dim4(2) = 1705
                Dim4(3) = 1706
            End If
            If count = 4 Then
                fname = "5) "
                Dim3(0) = 1687
                Dim3(1) = 1688
                Dim3(2) = 1689
                Dim4(0) = 1707
                Dim4(1) = 1708
                Dim4(2) = 1709
                Dim4(3) = 1710
            End If
            ' The file must be open as number 1. Each read takes one byte from the position in the
            ' matching Dim3 or Dim4 element.
            FileGet(1, Dim9(0), Dim3(0))
            FileGet(1, Dim9(1), Dim3(1))
            FileGet(1, Dim9(2), Dim3(2))
            FileGet(1, Dim10(0), Dim4(0))
            FileGet(1, Dim10(1), Dim4(1))
            FileGet(1, Dim10(2), Dim4(2))
            FileGet(1, Dim10(3), Dim4(3))

            ' Four BCD bytes give up to eight decimal digits. Bytes 00 01 00 00 give 10,000,
            ' because the second byte is weighted by 10^4.
            Dim Temp5 As String = FormatNumber(Hex(Dim10(0)) * 1000000.0 + Hex(Dim10(1)) * 10000.0 + Hex(Dim10(2)) * 100.0 + Hex(Dim10(3)), 0)
            Dim AZ As String = Chr(Dim9(0)) & Chr(Dim9(1)) & Chr(Dim9(2))
            ' Leading spaces bring every score to 10 characters, so the columns line up under the
            ' "1) " to "5) " prefixes.
            Do While Len(Temp5) <= 9
                Temp5 = " " & Temp5
            Loop
            Console.WriteLine(fname & AZ & "   " & Temp5)
        Next count
    End Sub

End Module
