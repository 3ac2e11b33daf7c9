' Prints high-score tables to the console by reading single bytes from file number 1 at fixed
' positions. Each routine has its own position table and runs one loop pass per entry. In each
' pass it picks the entry's positions, reads three initial bytes and four or five score bytes with
' FileGet, and turns the initials into characters with Chr. Each score byte holds two decimal
' digits (for example &H12 is 12), so Hex gives those digits back and multiplying by powers of ten
' joins them into one number. That number is then grouped with FormatNumber and right-aligned with
' leading spaces. File 1 must already be open and hold these positions before any routine is
' called.
Partial Module Module1

    ''' <summary>
    ''' Initials and scores sit in two separate tables: initials run 1824 to 1835, three bytes per
    ''' entry, and scores run 1808 to 1823, four bytes per entry, so entry n starts at 1824+3n and
    ''' 1808+4n.
    ''' </summary>
    Sub cycln_l5()
        Dim rank, header, name As String, add(2), sco(3) As Integer, initials(2) As Byte, score(3) As Byte
        Console.WriteLine("HIGHEST SCORES")
        For i = 0 To 3
            If i = 0 Then
                rank = "1) "
                add(0) = 1824 : add(1) = 1825 : add(2) = 1826
                sco(0) = 1808 : sco(1) = 1809 : sco(2) = 1810 : sco(3) = 1811
            End If

            If i = 1 Then
                rank = "2) "
                add(0) = 1827 : add(1) = 1828 : add(2) = 1829
                sco(0) = 1812 : sco(1) = 1813 : sco(2) = 1814 : sco(3) = 1815
            End If

            If i = 2 Then
                rank = "3) "
                add(0) = 1830 : add(1) = 1831 : add(2) = 1832
                sco(0) = 1816 : sco(1) = 1817 : sco(2) = 1818 : sco(3) = 1819
            End If

            If i = 3 Then
                rank = "4) "
                add(0) = 1833 : add(1) = 1834 : add(2) = 1835
                sco(0) = 1820 : sco(1) = 1821 : sco(2) = 1822 : sco(3) = 1823
            End If

            ' Each FileGet reads one byte, because the target is a Byte, from the position given
            ' as the third argument; the initial bytes are read before the score bytes.
            FileGet(1, initials(0), add(0)) : FileGet(1, initials(1), add(1)) : FileGet(1, initials(2), add(2)) : FileGet(1, score(0), sco(0)) : FileGet(1, score(1), sco(1)) : FileGet(1, score(2), sco(2)) : FileGet(1, score(3), sco(3))
            header = Chr(initials(0)) + Chr(initials(1)) + Chr(initials(2))
            ' Hex gives each byte's two digits as text, and implicit conversion makes the products
            ' numeric: bytes 12 34 56 78 give 12*1000000 + 34*10000 + 56*100 + 78 = 12345678. A
            ' byte below &H10 gives one digit, but its multiplier still puts it in place, so &H05
            ' in the third byte adds 500.
            name = (Hex(score(0)) * 1000000) + (Hex(score(1)) * 10000) + (Hex(score(2)) * 100) + Hex(score(3))
            ' FormatNumber with no decimals adds group separators, so 12345678 becomes
            ' "12,345,678". The loop pads while the length is at most 9, so every value shorter
            ' than 10 characters comes out exactly 10 wide: "1,234" gets six leading spaces.
            name = FormatNumber(name, 0) : While Len(name) <= 9 : name = " " + name : End While
            Console.WriteLine(rank + header + "   " + name)
        Next
    End Sub
    ''' <summary>
    ''' Six four-byte scores are stored at 7585 to 7608 and their initials at 7629 to 7646. A
    ''' seventh entry with a one-byte value is read from a separate area near 5901. Section headings
    ''' are printed inside the loop just before the entries they introduce.
    ''' </summary>
    Sub simp_a27()
        Dim rank, header, name As String, add(2), sco(3) As Integer, initials(2) As Byte, score(3) As Byte
        Console.WriteLine("THE BEST DUDE")

        ' Passes 0 to 5 print full scores, and pass 6 prints the single-byte entry.
        For i = 0 To 6

            If i = 0 Then
                rank = ""
                add(0) = 7629 : add(1) = 7630 : add(2) = 7631
                sco(0) = 7585 : sco(1) = 7586 : sco(2) = 7587 : sco(3) = 7588
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("UNDER-ACHIEVERS")
                rank = "1) "
                add(0) = 7632 : add(1) = 7633 : add(2) = 7634
                sco(0) = 7589 : sco(1) = 7590 : sco(2) = 7591 : sco(3) = 7592
            End If

            If i = 2 Then
                rank = "2) "
                add(0) = 7635 : add(1) = 7636 : add(2) = 7637
                sco(0) = 7593 : sco(1) = 7594 : sco(2) = 7595 : sco(3) = 7596
            End If

            If i = 3 Then
                rank = "3) "
                add(0) = 7638 : add(1) = 7639 : add(2) = 7640
                sco(0) = 7597 : sco(1) = 7598 : sco(2) = 7599 : sco(3) = 7600
            End If

            If i = 4 Then
                rank = "4) "
                add(0) = 7641 : add(1) = 7642 : add(2) = 7643
                sco(0) = 7601 : sco(1) = 7602 : sco(2) = 7603 : sco(3) = 7604
            End If

            If i = 5 Then
                rank = "5) "
                add(0) = 7644 : add(1) = 7645 : add(2) = 7646
                sco(0) = 7605 : sco(1) = 7606 : sco(2) = 7607 : sco(3) = 7608
            End If
            If i = 6 Then
                Console.WriteLine()
                Console.WriteLine("LOOP BACK CHAMP")
                rank = ""
                add(0) = 5902 : add(1) = 5903 : add(2) = 5904
                sco(0) = 5901
            End If

            FileGet(1, initials(0), add(0)) : FileGet(1, initials(1), add(1)) : FileGet(1, initials(2), add(2)) : FileGet(1, score(0), sco(0)) : FileGet(1, score(1), sco(1)) : FileGet(1, score(2), sco(2)) : FileGet(1, score(3), sco(3))
            header = Chr(initials(0)) + Chr(initials(1)) + Chr(initials(2))

            ' The single byte is shown as its hex digits without scaling or padding, so &H07
            ' prints as "7" and &H12 as "12".
            If i = 6 Then
                Console.WriteLine(rank + header + "  " + Hex(score(0)))
            Else
                ' This uses the same four-byte digit joining and 10-character padding as the other
                ' routines, so bytes 00 12 50 00 give 125000, shown as "   125,000".
                name = (Hex(score(0)) * 1000000) + (Hex(score(1)) * 10000) + (Hex(score(2)) * 100) + Hex(score(3))
                name = FormatNumber(name, 0)
                While Len(name) <= 9
                    name = " " + name
                End While
                Console.WriteLine(rank + header + "   " + name)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Six entries with initials at 7627 to 7644 and four-byte scores at 7577 to 7600, taken three
    ''' and four bytes apiece in order. Ranks are labelled "#1" to "#6" under one heading.
    ''' </summary>
    Sub btmn_101()
        Dim rank, header, name As String, add(2), sco(3) As Integer, initials(2) As Byte, score(3) As Byte
        Console.WriteLine("DARK KNIGHT")
        For i = 0 To 5
            If i = 0 Then
                rank = "#1 "
                add(0) = 7627 : add(1) = 7628 : add(2) = 7629
                sco(0) = 7577 : sco(1) = 7578 : sco(2) = 7579 : sco(3) = 7580
            End If

            If i = 1 Then
                rank = "#2 "
                add(0) = 7630 : add(1) = 7631 : add(2) = 7632
                sco(0) = 7581 : sco(1) = 7582 : sco(2) = 7583 : sco(3) = 7584
            End If

            If i = 2 Then
                rank = "#3 "
                add(0) = 7633 : add(1) = 7634 : add(2) = 7635
                sco(0) = 7585 : sco(1) = 7586 : sco(2) = 7587 : sco(3) = 7588
            End If

            If i = 3 Then
                rank = "#4 "
                add(0) = 7636 : add(1) = 7637 : add(2) = 7638
                sco(0) = 7589 : sco(1) = 7590 : sco(2) = 7591 : sco(3) = 7592
            End If

            If i = 4 Then
                rank = "#5 "
                add(0) = 7639 : add(1) = 7640 : add(2) = 7641
                sco(0) = 7593 : sco(1) = 7594 : sco(2) = 7595 : sco(3) = 7596
            End If
            If i = 5 Then
                rank = "#6 "
                add(0) = 7642 : add(1) = 7643 : add(2) = 7644
                sco(0) = 7597 : sco(1) = 7598 : sco(2) = 7599 : sco(3) = 7600
            End If

            FileGet(1, initials(0), add(0)) : FileGet(1, initials(1), add(1)) : FileGet(1, initials(2), add(2)) : FileGet(1, score(0), sco(0)) : FileGet(1, score(1), sco(1)) : FileGet(1, score(2), sco(2)) : FileGet(1, score(3), sco(3))

            ' The score is decoded and formatted before the initials are converted; the two do not
            ' depend on each other, so this order has no effect on the output.
            name = (Hex(score(0)) * 1000000) + (Hex(score(1)) * 10000) + (Hex(score(2)) * 100) + Hex(score(3))
            name = FormatNumber(name, 0)
            header = Chr(initials(0)) + Chr(initials(1)) + Chr(initials(2))
            While Len(name) <= 9
                name = " " + name
            End While
            Console.WriteLine(rank + header + "   " + name)
        Next

    End Sub

    ''' <summary>
    ''' Each score has five bytes (ten digits), and each entry prints its own title line before its
    ''' rank. The first score byte for entries 0 to 5 comes from 5781 to 5786, one byte per entry.
    ''' The other four bytes come from a block at 5757 to 5780, and the initials from 5819 to 5836.
    ''' </summary>
    Sub stwr_a14()
        Dim rank, header, name As String, add(2), sco(4) As Integer, initials(2) As Byte, score(4) As Byte
        For i = 0 To 5
            If i = 0 Then
                Console.WriteLine("JEDI MASTER")
                rank = "#1 "
                add(0) = 5819 : add(1) = 5820 : add(2) = 5821
                ' sco(0) is the high-order byte and sits apart from the other four, so each
                ' entry's score is built from two areas of the file.
                sco(0) = 5781 : sco(1) = 5757 : sco(2) = 5758 : sco(3) = 5759 : sco(4) = 5760 '9 B 5781,5757,5758,5759,5760
            End If

            If i = 1 Then
                Console.WriteLine("JEDI KNIGHT")
                rank = "#2 "
                add(0) = 5822 : add(1) = 5823 : add(2) = 5824
                sco(0) = 5782 : sco(1) = 5761 : sco(2) = 5762 : sco(3) = 5763 : sco(4) = 5764 '8 B 5782,5761,5762,5763,5764
            End If

            If i = 2 Then
                Console.WriteLine("ADMIRAL")
                rank = "#3 "
                add(0) = 5825 : add(1) = 5826 : add(2) = 5827
                sco(0) = 5783 : sco(1) = 5765 : sco(2) = 5766 : sco(3) = 5767 : sco(4) = 5768 'F B 5783,5765,5766,5767,5768
            End If

            If i = 3 Then
                Console.WriteLine("GENERAL")
                rank = "#4 "
                add(0) = 5828 : add(1) = 5829 : add(2) = 5830
                sco(0) = 5784 : sco(1) = 5769 : sco(2) = 5770 : sco(3) = 5771 : sco(4) = 5772 '8 B 5784,5769,5770,5771,5772
            End If

            If i = 4 Then
                Console.WriteLine("COMMANDER")
                rank = "#5 "
                add(0) = 5831 : add(1) = 5832 : add(2) = 5833
                sco(0) = 5785 : sco(1) = 5773 : sco(2) = 5774 : sco(3) = 5775 : sco(4) = 5776 '8 B 5785,5773,5774,5775,5776
            End If
            If i = 5 Then
                Console.WriteLine("CAPTAIN")
                rank = "#6 "
                add(0) = 5834 : add(1) = 5835 : add(2) = 5836
                sco(0) = 5786 : sco(1) = 5777 : sco(2) = 5778 : sco(3) = 5779 : sco(4) = 5780 'B 5786,5777,5778,5779,5780
            End If

            FileGet(1, initials(0), add(0)) : FileGet(1, initials(1), add(1)) : FileGet(1, initials(2), add(2)) : FileGet(1, score(0), sco(0)) : FileGet(1, score(1), sco(1)) : FileGet(1, score(2), sco(2)) : FileGet(1, score(3), sco(3)) : FileGet(1, score(4), sco(4))
            ' The multipliers step by 100, so byte k carries two digits: bytes 01 23 45 67 89 give
            ' 1*100000000 + 23*1000000 + 45*10000 + 67*100 + 89 = 123456789.
            name = (Hex(score(0)) * 100000000) + (Hex(score(1)) * 1000000) + (Hex(score(2)) * 10000) + (Hex(score(3)) * 100) + Hex(score(4))
            name = FormatNumber(name, 0)
            header = Chr(initials(0)) + Chr(initials(1)) + Chr(initials(2))
            ' The padding width is 13 here, larger than in the four-byte routines, because a full
            ' ten-digit score grouped in threes ("9,999,999,999") already takes 13 characters.
            While Len(name) <= 12
                name = " " + name
            End While
            Console.WriteLine(rank + header + "   " + name)
        Next
    End Sub

    ''' <summary>
    ''' Each entry is one seven-byte record with four score bytes followed by three initial bytes,
    ''' and records start at 1697, 1704, 1711 and 1718.
    ''' </summary>
    Sub poto_a32()
        Dim rank, header, name As String, add(2), sco(3) As Integer, initials(2) As Byte, score(3) As Byte
        Console.WriteLine("HIGH SCORES")
        For i = 0 To 3
            If i = 0 Then
                rank = "1) "
                add(0) = 1701 : add(1) = 1702 : add(2) = 1703
                sco(0) = 1697 : sco(1) = 1698 : sco(2) = 1699 : sco(3) = 1700
            End If

            If i = 1 Then
                rank = "2) "
                add(0) = 1708 : add(1) = 1709 : add(2) = 1710
                sco(0) = 1704 : sco(1) = 1705 : sco(2) = 1706 : sco(3) = 1707
            End If

            If i = 2 Then
                rank = "3) "
                add(0) = 1715 : add(1) = 1716 : add(2) = 1717
                sco(0) = 1711 : sco(1) = 1712 : sco(2) = 1713 : sco(3) = 1714
            End If

            If i = 3 Then
                rank = "4) "
                add(0) = 1722 : add(1) = 1723 : add(2) = 1724
                sco(0) = 1718 : sco(1) = 1719 : sco(2) = 1720 : sco(3) = 1721
            End If
            FileGet(1, initials(0), add(0)) : FileGet(1, initials(1), add(1)) : FileGet(1, initials(2), add(2)) : FileGet(1, score(0), sco(0)) : FileGet(1, score(1), sco(1)) : FileGet(1, score(2), sco(2)) : FileGet(1, score(3), sco(3))
            ' The multipliers are ten times those of the other four-byte routines, so the eight
            ' stored digits are shown with a trailing zero: bytes 01 23 45 67 give 10000000 +
            ' 2300000 + 45000 + 670 = 12345670.
            name = (Hex(score(0)) * 10000000) + (Hex(score(1)) * 100000) + (Hex(score(2)) * 1000) + (Hex(score(3)) * 10)
            name = FormatNumber(name, 0)
            header = Chr(initials(0)) + Chr(initials(1)) + Chr(initials(2))
            ' With the extra zero digit the value can reach 11 characters ("999,999,990"), so
            ' padding runs while the length is at most 10.
            While Len(name) <= 10
                name = " " + name
            End While
            Console.WriteLine(rank + header + "   " + name)
        Next
    End Sub
    ''' <summary>
    ''' This reads the same seven-byte record layout at 1697 to 1724 as poto_a32 and decodes the
    ''' score with the same times-ten scaling. It differs only in its headings: entry 0 comes under
    ''' one title, and entries 1 to 3 under a second title printed after a blank line.
    ''' </summary>
    Sub lwar_a83()
        Dim rank, header, name As String, add(2), sco(3) As Integer, initials(2) As Byte, score(3) As Byte
        Console.WriteLine("HIGH SCORE")
        For i = 0 To 3
            If i = 0 Then
                rank = "1) "
                add(0) = 1701 : add(1) = 1702 : add(2) = 1703
                sco(0) = 1697 : sco(1) = 1698 : sco(2) = 1699 : sco(3) = 1700
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("TODAY'S TOP 3")
                rank = "2) "
                add(0) = 1708 : add(1) = 1709 : add(2) = 1710
                sco(0) = 1704 : sco(1) = 1705 : sco(2) = 1706 : sco(3) = 1707
            End If

            If i = 2 Then
                rank = "3) "
                add(0) = 1715 : add(1) = 1716 : add(2) = 1717
                sco(0) = 1711 : sco(1) = 1712 : sco(2) = 1713 : sco(3) = 1714
            End If

            If i = 3 Then
                rank = "4) "
                add(0) = 1722 : add(1) = 1723 : add(2) = 1724
                sco(0) = 1718 : sco(1) = 1719 : sco(2) = 1720 : sco(3) = 1721
            End If
            FileGet(1, initials(0), add(0)) : FileGet(1, initials(1), add(1)) : FileGet(1, initials(2), add(2)) : FileGet(1, score(0), sco(0)) : FileGet(1, score(1), sco(1)) : FileGet(1, score(2), sco(2)) : FileGet(1, score(3), sco(3))
            name = (Hex(score(0)) * 10000000) + (Hex(score(1)) * 100000) + (Hex(score(2)) * 1000) + (Hex(score(3)) * 10)
            name = FormatNumber(name, 0)
            header = Chr(initials(0)) + Chr(initials(1)) + Chr(initials(2))
            While Len(name) <= 10
                name = " " + name
            End While
            Console.WriteLine(rank + header + "   " + name)
        Next
    End Sub
    ''' <summary>
    ''' The positions, decoding and padding are the same as in lwar_a83; only the two heading texts
    ''' are different.
    ''' </summary>
    Sub ssvc_a26()
        Dim rank, header, name As String, add(2), sco(3) As Integer, initials(2) As Byte, score(3) As Byte
        Console.WriteLine("TOP SPY")
        For i = 0 To 3
            If i = 0 Then
                rank = "1) "
                add(0) = 1701 : add(1) = 1702 : add(2) = 1703
                sco(0) = 1697 : sco(1) = 1698 : sco(2) = 1699 : sco(3) = 1700
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("SPY MASTERS")
                rank = "2) "
                add(0) = 1708 : add(1) = 1709 : add(2) = 1710
                sco(0) = 1704 : sco(1) = 1705 : sco(2) = 1706 : sco(3) = 1707
            End If

            If i = 2 Then
                rank = "3) "
                add(0) = 1715 : add(1) = 1716 : add(2) = 1717
                sco(0) = 1711 : sco(1) = 1712 : sco(2) = 1713 : sco(3) = 1714
            End If

            If i = 3 Then
                rank = "4) "
                add(0) = 1722 : add(1) = 1723 : add(2) = 1724
                sco(0) = 1718 : sco(1) = 1719 : sco(2) = 1720 : sco(3) = 1721
            End If
            ' All seven reads happen before decoding, so the score bytes belong to the entry
            ' selected in this pass.
            FileGet(1, initials(0), add(0)) : FileGet(1, initials(1), add(1)) : FileGet(1, initials(2), add(2)) : FileGet(1, score(0), sco(0)) : FileGet(1, score(1), sco(1)) : FileGet(1, score(2), sco(2)) : FileGet(1, score(3), sco(3))
            name = (Hex(score(0)) * 10000000) + (Hex(score(1)) * 100000) + (Hex(score(2)) * 1000) + (Hex(score(3)) * 10)
            name = FormatNumber(name, 0)
            header = Chr(initials(0)) + Chr(initials(1)) + Chr(initials(2))
            While Len(name) <= 10
                name = " " + name
            End While
            Console.WriteLine(rank + header + "   " + name)
        Next
    End Sub


End Module
