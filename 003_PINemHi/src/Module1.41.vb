' Prints high-score tables read from the file opened as number 1. Each routine walks a fixed table
' of byte positions and pulls each name character and score byte with a separate FileGet. It then
' writes one console line per entry. Scores are stored as five bytes whose hex digits are read as
' decimal pairs, so each byte adds two digits of a ten-digit number. Every routine repeats the
' same steps: set the positions for entry i, read them, build the name with Chr, then format and
' right-align the score. File 1 must be open before any routine is called, and the routines share
' no state between calls.
Partial Module Module1


    ''' <summary>
    ''' Prints the top entry under its own heading, four more under a second heading, then one
    ''' two-byte record. The name blocks step by 5 positions, while the score blocks sit back to
    ''' back in 5-byte groups.
    ''' </summary>
    Sub freddy()

        Dim t As String
        Dim addr() As Integer
        Dim nm(2) As Byte
        Dim n As String
        Dim sAddr() As Integer
        Dim scr(4) As Byte
        ' The arrays are sized once, outside the loop, so each pass overwrites the same slots. An
        ' entry that sets fewer positions keeps the rest from the previous pass.
        ReDim addr(2)
        ReDim sAddr(4)
        t = ""
        Dim g As String

        ' Six passes: i = 0 to 4 are the ranked entries and i = 5 is the separate record.
        For i = 0 To 5

            If i = 0 Then
                Console.WriteLine("DREAM MASTER")
                t = "#1 "
                addr(0) = &HD0D : addr(1) = &HD0E : addr(2) = &HD0F
                sAddr(0) = &HD26 : sAddr(1) = &HD27 : sAddr(2) = &HD28 : sAddr(3) = &HD29 : sAddr(4) = &HD2A
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("DREAM WARRIORS")
                t = "#2 "
                addr(0) = &HD12 : addr(1) = &HD13 : addr(2) = &HD14
                sAddr(0) = &HD2B : sAddr(1) = &HD2C : sAddr(2) = &HD2D : sAddr(3) = &HD2E : sAddr(4) = &HD2F
            End If

            If i = 2 Then
                t = "#3 "
                addr(0) = &HD17 : addr(1) = &HD18 : addr(2) = &HD19
                sAddr(0) = &HD30 : sAddr(1) = &HD31 : sAddr(2) = &HD32 : sAddr(3) = &HD33 : sAddr(4) = &HD34
            End If

            If i = 3 Then
                t = "#4 "
                addr(0) = &HD1C : addr(1) = &HD1D : addr(2) = &HD1E
                sAddr(0) = &HD35 : sAddr(1) = &HD36 : sAddr(2) = &HD37 : sAddr(3) = &HD38 : sAddr(4) = &HD39
            End If

            If i = 4 Then
                t = "#5 "
                addr(0) = &HD21 : addr(1) = &HD22 : addr(2) = &HD23
                sAddr(0) = &HD3A : sAddr(1) = &HD3B : sAddr(2) = &HD3C : sAddr(3) = &HD3D : sAddr(4) = &HD3E
            End If

            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("MOST SOULS SAVED")
                t = ""
                ' Only two score positions are set here. sAddr(2) to sAddr(4) still hold the fifth
                ' entry's positions, so those three bytes are read again, but only scr(0) and
                ' scr(1) are used below.
                addr(0) = &H651 : addr(1) = &H652 : addr(2) = &H653
                sAddr(0) = &HD7F : sAddr(1) = &HD80
            End If

            ' Each FileGet reads one byte from file 1 at the given position into the matching
            ' element. The positions come straight from the tables above, with no offset added.
            FileGet(1, nm(0), addr(0))
            FileGet(1, nm(1), addr(1))
            FileGet(1, nm(2), addr(2))
            FileGet(1, scr(0), sAddr(0))
            FileGet(1, scr(1), sAddr(1))
            FileGet(1, scr(2), sAddr(2))
            FileGet(1, scr(3), sAddr(3))
            FileGet(1, scr(4), sAddr(4))
            ' Chr turns each raw byte into a character, so the three stored bytes are printed as
            ' they are.
            n = Chr(nm(0)) & Chr(nm(1)) & Chr(nm(2))
            If i = 5 Then
                ' Concatenation binds more loosely than arithmetic, so the two hex strings are
                ' converted to numbers and summed before joining. Bytes &H01 and &H23 give 1*100 +
                ' 23 = 123, printed as the name, " - ", then 123.
                Console.WriteLine(n & " - " & Hex(scr(0)) * 100 + Hex(scr(1)))
            Else
                ' Hex writes each byte's digits without a leading zero, and multiplying the string
                ' turns it back into a number read as decimal. Bytes 01 23 45 67 89 give
                ' 1*100000000 + 23*1000000 + 45*10000 + 67*100 + 89 = 123,456,789. FormatNumber
                ' with zero decimals adds group separators from the current culture.
                g = FormatNumber(Hex(scr(0)) * 100000000 + Hex(scr(1)) * 1000000 + Hex(scr(2)) * 10000 + Hex(scr(3)) * 100 + Hex(scr(4)), 0)
                ' Pads on the left until the text is 13 characters long, so "123,456,789" (11
                ' characters) gets two spaces and the scores line up on the right. A longer string
                ' is left as it is.
                While Len(g) <= 12
                    g = " " & g
                End While
                ' The tag, name, three spaces and padded score together make one fixed-width line.
                Console.WriteLine(t & n & "   " & g)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same read-and-format steps and the same positions as freddy for five ranked
    ''' entries. One entry goes under the first heading and four under the second, with no separate
    ''' trailing record.
    ''' </summary>
    Sub wipeout()

        Dim t As String
        Dim addr() As Integer
        Dim nm(2) As Byte
        Dim n As String
        Dim sAddr() As Integer
        Dim scr(4) As Byte
        ReDim addr(2)
        ReDim sAddr(4)
        t = ""
        Dim g As String

        ' Only five passes, and every pass prints a ranked line.
        For i = 0 To 4

            If i = 0 Then
                Console.WriteLine("PSYCHO SKIER")
                t = "1) "
                addr(0) = &HD0D : addr(1) = &HD0E : addr(2) = &HD0F
                sAddr(0) = &HD26 : sAddr(1) = &HD27 : sAddr(2) = &HD28 : sAddr(3) = &HD29 : sAddr(4) = &HD2A
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HOT DOGS")
                t = "2) "
                addr(0) = &HD12 : addr(1) = &HD13 : addr(2) = &HD14
                sAddr(0) = &HD2B : sAddr(1) = &HD2C : sAddr(2) = &HD2D : sAddr(3) = &HD2E : sAddr(4) = &HD2F
            End If

            If i = 2 Then
                t = "3) "
                addr(0) = &HD17 : addr(1) = &HD18 : addr(2) = &HD19
                sAddr(0) = &HD30 : sAddr(1) = &HD31 : sAddr(2) = &HD32 : sAddr(3) = &HD33 : sAddr(4) = &HD34
            End If

            If i = 3 Then
                t = "4) "
                addr(0) = &HD1C : addr(1) = &HD1D : addr(2) = &HD1E
                sAddr(0) = &HD35 : sAddr(1) = &HD36 : sAddr(2) = &HD37 : sAddr(3) = &HD38 : sAddr(4) = &HD39
            End If

            If i = 4 Then
                t = "5) "
                addr(0) = &HD21 : addr(1) = &HD22 : addr(2) = &HD23
                sAddr(0) = &HD3A : sAddr(1) = &HD3B : sAddr(2) = &HD3C : sAddr(3) = &HD3D : sAddr(4) = &HD3E
            End If

            FileGet(1, nm(0), addr(0))
            FileGet(1, nm(1), addr(1))
            FileGet(1, nm(2), addr(2))
            FileGet(1, scr(0), sAddr(0))
            FileGet(1, scr(1), sAddr(1))
            FileGet(1, scr(2), sAddr(2))
            FileGet(1, scr(3), sAddr(3))
            FileGet(1, scr(4), sAddr(4))
            n = Chr(nm(0)) & Chr(nm(1)) & Chr(nm(2))
            ' Same decimal-pair conversion as in freddy. For example, bytes 00 00 00 50 00 give
            ' 50*100 + 0 = 5,000.
            g = FormatNumber(Hex(scr(0)) * 100000000 + Hex(scr(1)) * 1000000 + Hex(scr(2)) * 10000 + Hex(scr(3)) * 100 + Hex(scr(4)), 0)
            While Len(g) <= 12
                g = " " & g
            End While
            Console.WriteLine(t & n & "   " & g)
        Next

    End Sub


    ''' <summary>
    ''' Reuses freddy's five ranked positions, then adds a final record whose value is a single
    ''' byte.
    ''' </summary>
    Sub teedoff()

        Dim t As String
        Dim addr() As Integer
        Dim nm(2) As Byte
        Dim n As String
        Dim sAddr() As Integer
        Dim scr(4) As Byte
        ReDim addr(2)
        ReDim sAddr(4)
        t = ""
        Dim g As String

        For i = 0 To 5

            If i = 0 Then
                Console.WriteLine("TEE'D OFF LEADER")
                t = "1) "
                addr(0) = &HD0D : addr(1) = &HD0E : addr(2) = &HD0F
                sAddr(0) = &HD26 : sAddr(1) = &HD27 : sAddr(2) = &HD28 : sAddr(3) = &HD29 : sAddr(4) = &HD2A
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("LEADERBOARD")
                t = "2) "
                addr(0) = &HD12 : addr(1) = &HD13 : addr(2) = &HD14
                sAddr(0) = &HD2B : sAddr(1) = &HD2C : sAddr(2) = &HD2D : sAddr(3) = &HD2E : sAddr(4) = &HD2F
            End If

            If i = 2 Then
                t = "3) "
                addr(0) = &HD17 : addr(1) = &HD18 : addr(2) = &HD19
                sAddr(0) = &HD30 : sAddr(1) = &HD31 : sAddr(2) = &HD32 : sAddr(3) = &HD33 : sAddr(4) = &HD34
            End If

            If i = 3 Then
                t = "4) "
                addr(0) = &HD1C : addr(1) = &HD1D : addr(2) = &HD1E
                sAddr(0) = &HD35 : sAddr(1) = &HD36 : sAddr(2) = &HD37 : sAddr(3) = &HD38 : sAddr(4) = &HD39
            End If

            If i = 4 Then
                t = "5) "
                addr(0) = &HD21 : addr(1) = &HD22 : addr(2) = &HD23
                sAddr(0) = &HD3A : sAddr(1) = &HD3B : sAddr(2) = &HD3C : sAddr(3) = &HD3D : sAddr(4) = &HD3E
            End If

            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("THE MOST HOLES IN ONE")
                t = ""
                addr(0) = &H651 : addr(1) = &H652 : addr(2) = &H653
                ' Only sAddr(0) is replaced. The other four positions keep the fifth entry's
                ' values, so their bytes are read but ignored for this record.
                sAddr(0) = &HD72
            End If

            FileGet(1, nm(0), addr(0))
            FileGet(1, nm(1), addr(1))
            FileGet(1, nm(2), addr(2))
            FileGet(1, scr(0), sAddr(0))
            FileGet(1, scr(1), sAddr(1))
            FileGet(1, scr(2), sAddr(2))
            FileGet(1, scr(3), sAddr(3))
            FileGet(1, scr(4), sAddr(4))
            n = Chr(nm(0)) & Chr(nm(1)) & Chr(nm(2))
            If i = 5 Then
                ' The count is printed as the byte's hex digits, so a stored &H12 appears as 12,
                ' with no numeric conversion or padding.
                Console.WriteLine(n & "   " & Hex(scr(0)))
            Else
                g = FormatNumber(Hex(scr(0)) * 100000000 + Hex(scr(1)) * 1000000 + Hex(scr(2)) * 10000 + Hex(scr(3)) * 100 + Hex(scr(4)), 0)
                While Len(g) <= 12
                    g = " " & g
                End While

                Console.WriteLine(t & n & "   " & g)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Handles ten-character names and a champion line that shows only a name. The ranked name
    ''' blocks step by 10 positions and the score blocks by 5.
    ''' </summary>
    Sub play203()

        Dim t As String
        Dim addr() As Integer
        Dim nm(9) As Byte
        Dim n As String
        Dim sAddr() As Integer
        Dim scr(4) As Byte
        ReDim addr(9)
        ReDim sAddr(4)
        t = ""
        Dim g As String

        For i = 0 To 5

            If i = 0 Then
                Console.WriteLine("PLAYBOY CHAMPION")
                t = ""
                ' The champion's first three name positions are its own. Its remaining seven
                ' positions are the same as the first ranked entry's, and only the first three are
                ' printed.
                addr(0) = &H184E : addr(1) = &H184F : addr(2) = &H1850
                addr(3) = &H17D5 : addr(4) = &H17D6 : addr(5) = &H17D7
                addr(6) = &H17D8 : addr(7) = &H17D9 : addr(8) = &H17DA
                addr(9) = &H17DB
                ' These score positions match the first ranked entry's. The bytes are read here,
                ' but the champion line never prints them.
                sAddr(0) = &H1791 : sAddr(1) = &H1792 : sAddr(2) = &H1793
                sAddr(3) = &H1794 : sAddr(4) = &H1795
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                t = "#1 "
                addr(0) = &H17D2 : addr(1) = &H17D3 : addr(2) = &H17D4
                addr(3) = &H17D5 : addr(4) = &H17D6 : addr(5) = &H17D7
                addr(6) = &H17D8 : addr(7) = &H17D9 : addr(8) = &H17DA
                addr(9) = &H17DB
                sAddr(0) = &H1791 : sAddr(1) = &H1792 : sAddr(2) = &H1793
                sAddr(3) = &H1794 : sAddr(4) = &H1795
            End If

            If i = 2 Then
                t = "#2 "
                addr(0) = &H17DC : addr(1) = &H17DD : addr(2) = &H17DE
                addr(3) = &H17DF : addr(4) = &H17E0 : addr(5) = &H17E1
                addr(6) = &H17E2 : addr(7) = &H17E3 : addr(8) = &H17E4
                addr(9) = &H17E5
                sAddr(0) = &H1796 : sAddr(1) = &H1797 : sAddr(2) = &H1798
                sAddr(3) = &H1799 : sAddr(4) = &H179A
            End If

            If i = 3 Then
                t = "#3 "
                addr(0) = &H17E6 : addr(1) = &H17E7 : addr(2) = &H17E8
                addr(3) = &H17E9 : addr(4) = &H17EA : addr(5) = &H17EB
                addr(6) = &H17EC : addr(7) = &H17ED : addr(8) = &H17EE
                addr(9) = &H17EF
                sAddr(0) = &H179B : sAddr(1) = &H179C : sAddr(2) = &H179D
                sAddr(3) = &H179E : sAddr(4) = &H179F
            End If

            If i = 4 Then
                t = "#4 "
                addr(0) = &H17F0 : addr(1) = &H17F1 : addr(2) = &H17F2
                addr(3) = &H17F3 : addr(4) = &H17F4 : addr(5) = &H17F5
                addr(6) = &H17F6 : addr(7) = &H17F7 : addr(8) = &H17F8
                addr(9) = &H17F9
                sAddr(0) = &H17A0 : sAddr(1) = &H17A1 : sAddr(2) = &H17A2
                sAddr(3) = &H17A3 : sAddr(4) = &H17A4
            End If

            If i = 5 Then
                t = "#5 "
                addr(0) = &H17FA : addr(1) = &H17FB : addr(2) = &H17FC
                addr(3) = &H17FD : addr(4) = &H17FE : addr(5) = &H17FF
                addr(6) = &H1800 : addr(7) = &H1801 : addr(8) = &H1802
                addr(9) = &H1803
                sAddr(0) = &H17A5 : sAddr(1) = &H17A6 : sAddr(2) = &H17A7
                sAddr(3) = &H17A8 : sAddr(4) = &H17A9
            End If

            FileGet(1, nm(0), addr(0))
            FileGet(1, nm(1), addr(1))
            FileGet(1, nm(2), addr(2))
            FileGet(1, nm(3), addr(3))
            FileGet(1, nm(4), addr(4))
            FileGet(1, nm(5), addr(5))
            FileGet(1, nm(6), addr(6))
            FileGet(1, nm(7), addr(7))
            FileGet(1, nm(8), addr(8))
            FileGet(1, nm(9), addr(9))
            FileGet(1, scr(0), sAddr(0))
            FileGet(1, scr(1), sAddr(1))
            FileGet(1, scr(2), sAddr(2))
            FileGet(1, scr(3), sAddr(3))
            FileGet(1, scr(4), sAddr(4))


            ' The champion line is just three characters, with no tag or score.
            If i = 0 Then
                n = Chr(nm(0)) & Chr(nm(1)) & Chr(nm(2))
                Console.WriteLine(n)
            Else
                ' Byte 91 acts as a filler here. When positions 4 to 9 are all filler and position
                ' 3 repeats position 2, the entry is treated as a three-character name. It is then
                ' padded with seven spaces to the same ten-character width as a full name.
                If nm(4) = 91 And nm(5) = 91 And nm(6) = 91 And nm(7) = 91 And nm(8) = 91 And nm(9) = 91 And nm(3) = nm(2) Then
                    For ii = 0 To 2
                        ' Any filler among the first three bytes becomes 32, a space.
                        If nm(ii) = 91 Then nm(ii) = 32
                    Next
                    n = Chr(nm(0)) & Chr(nm(1)) & Chr(nm(2)) & "       "
                Else

                    ' For a full name, every filler byte in all ten positions becomes a space
                    ' before conversion.
                    For ii = 0 To 9
                        If nm(ii) = 91 Then nm(ii) = 32
                    Next
                    n = Chr(nm(0)) & Chr(nm(1)) & Chr(nm(2)) & Chr(nm(3)) & Chr(nm(4)) & Chr(nm(5)) & Chr(nm(6)) & Chr(nm(7)) & Chr(nm(8)) & Chr(nm(9))
                End If
                ' Same decimal-pair scoring and 13-character right alignment as the shorter
                ' tables.
                g = FormatNumber(Hex(scr(0)) * 100000000 + Hex(scr(1)) * 1000000 + Hex(scr(2)) * 10000 + Hex(scr(3)) * 100 + Hex(scr(4)), 0)
                While Len(g) <= 12
                    g = " " & g
                End While

                Console.WriteLine(t & n & "   " & g)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Five entries with ten-character names, all printed with a score. Name blocks step by 10 and
    ''' score blocks by 5, with the top entry and the four ranked entries in consecutive blocks.
    ''' </summary>
    Sub rct400()

        Dim t As String
        Dim addr() As Integer
        Dim nm(9) As Byte
        Dim n As String
        Dim sAddr() As Integer
        Dim scr(4) As Byte
        ReDim addr(9)
        ReDim sAddr(4)
        t = ""
        Dim g As String

        For i = 0 To 4

            ' The first entry takes the first block, under its own heading and with an empty tag.
            ' The ranked entries follow directly after it.
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                t = ""
                addr(0) = &H167E : addr(1) = &H167F : addr(2) = &H1680
                addr(3) = &H1681 : addr(4) = &H1682 : addr(5) = &H1683
                addr(6) = &H1684 : addr(7) = &H1685 : addr(8) = &H1686
                addr(9) = &H1687
                sAddr(0) = &H163D : sAddr(1) = &H163E : sAddr(2) = &H163F
                sAddr(3) = &H1640 : sAddr(4) = &H1641
            End If

            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                t = "#1 "
                addr(0) = &H1688 : addr(1) = &H1689 : addr(2) = &H168A
                addr(3) = &H168B : addr(4) = &H168C : addr(5) = &H168D
                addr(6) = &H168E : addr(7) = &H168F : addr(8) = &H1690
                addr(9) = &H1691
                sAddr(0) = &H1642 : sAddr(1) = &H1643 : sAddr(2) = &H1644
                sAddr(3) = &H1645 : sAddr(4) = &H1646
            End If

            If i = 2 Then
                t = "#2 "
                addr(0) = &H1692 : addr(1) = &H1693 : addr(2) = &H1694
                addr(3) = &H1695 : addr(4) = &H1696 : addr(5) = &H1697
                addr(6) = &H1698 : addr(7) = &H1699 : addr(8) = &H169A
                addr(9) = &H169B
                sAddr(0) = &H1647 : sAddr(1) = &H1648 : sAddr(2) = &H1649
                sAddr(3) = &H164A : sAddr(4) = &H164B
            End If

            If i = 3 Then
                t = "#3 "
                addr(0) = &H169C : addr(1) = &H169D : addr(2) = &H169E
                addr(3) = &H169F : addr(4) = &H16A0 : addr(5) = &H16A1
                addr(6) = &H16A2 : addr(7) = &H16A3 : addr(8) = &H16A4
                addr(9) = &H16A5
                sAddr(0) = &H164C : sAddr(1) = &H164D : sAddr(2) = &H164E
                sAddr(3) = &H164F : sAddr(4) = &H1650
            End If

            If i = 4 Then
                t = "#4 "
                addr(0) = &H16A6 : addr(1) = &H16A7 : addr(2) = &H16A8
                addr(3) = &H16A9 : addr(4) = &H16AA : addr(5) = &H16AB
                addr(6) = &H16AC : addr(7) = &H16AD : addr(8) = &H16AE
                addr(9) = &H16AF
                sAddr(0) = &H1651 : sAddr(1) = &H1652 : sAddr(2) = &H1653
                sAddr(3) = &H1654 : sAddr(4) = &H1655
            End If

            FileGet(1, nm(0), addr(0))
            FileGet(1, nm(1), addr(1))
            FileGet(1, nm(2), addr(2))
            FileGet(1, nm(3), addr(3))
            FileGet(1, nm(4), addr(4))
            FileGet(1, nm(5), addr(5))
            FileGet(1, nm(6), addr(6))
            FileGet(1, nm(7), addr(7))
            FileGet(1, nm(8), addr(8))
            FileGet(1, nm(9), addr(9))
            FileGet(1, scr(0), sAddr(0))
            FileGet(1, scr(1), sAddr(1))
            FileGet(1, scr(2), sAddr(2))
            FileGet(1, scr(3), sAddr(3))
            FileGet(1, scr(4), sAddr(4))

            ' Unlike play203, the ten bytes are used as stored, with no filler substitution, so
            ' whatever the file holds is printed.
            n = Chr(nm(0)) & Chr(nm(1)) & Chr(nm(2)) & Chr(nm(3)) & Chr(nm(4)) & Chr(nm(5)) & Chr(nm(6)) & Chr(nm(7)) & Chr(nm(8)) & Chr(nm(9))
            ' Bytes 00 00 12 34 56 give 0 + 0 + 12*10000 + 34*100 + 56 = 123,456, which is padded
            ' to 13 characters before printing.
            g = FormatNumber(Hex(scr(0)) * 100000000 + Hex(scr(1)) * 1000000 + Hex(scr(2)) * 10000 + Hex(scr(3)) * 100 + Hex(scr(4)), 0)
            While Len(g) <= 12
                g = " " & g
            End While

            Console.WriteLine(t & n & "   " & g)
        Next

    End Sub


End Module
