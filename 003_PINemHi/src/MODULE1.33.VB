Partial Module Module1

    Public Sub usafootb()
        Dim string5 As String
        Dim longpos() As Integer
        Dim line2(2) As Byte
        Dim string3 As String
        Dim longpos2() As Integer
        Dim longarray2(3) As Byte
        ReDim longpos(2)
        ReDim longpos2(4)
        string5 = ""
        Dim string2 As String
        For cnt3 As Integer = 0 To 4
            If (cnt3 = 0) Then
                Console.WriteLine("MOST VALUABLE PLAYER")
                string5 = "1) "
                longpos(0) = &H1F01
                longpos(1) = &H1F02
                longpos(2) = &H1F03
                longpos2(0) = &H1E05
                longpos2(1) = &H1E06
                longpos2(2) = &H1E07
                longpos2(3) = &H1E08
            End If
            If (cnt3 = 1) Then
                Console.WriteLine()
                Console.WriteLine("GRIDIRON KINGS")
                string5 = "2) "
                longpos(0) = &H1F04
                longpos(1) = &H1F05
                longpos(2) = &H1F06
                longpos2(0) = &H1E09
                longpos2(1) = &H1E0A
                longpos2(2) = &H1E0B
                longpos2(3) = &H1E0C
            End If
            If (cnt3 = 2) Then
                string5 = "3) "
                longpos(0) = &H1F07
                longpos(1) = &H1F08
                longpos(2) = &H1F09
                longpos2(0) = &H1E0D
                longpos2(1) = &H1E0E
                longpos2(2) = &H1E0F
                longpos2(3) = &H1E10
            End If
            If (cnt3 = 3) Then
                string5 = "4) "
                longpos(0) = &H1F0A
                longpos(1) = &H1F0B
                longpos(2) = &H1F0C
                longpos2(0) = &H1E11
                longpos2(1) = &H1E12
                longpos2(2) = &H1E13
                longpos2(3) = &H1E14
            End If
            If (cnt3 = 4) Then
                string5 = "5) "
                longpos(0) = &H1F0D
                longpos(1) = &H1F0E
                longpos(2) = &H1F0F
                longpos2(0) = &H1E15
                longpos2(1) = &H1E16
                longpos2(2) = &H1E17
                longpos2(3) = &H1E18
            End If
            FileGet(1, line2(0), longpos(0))
            FileGet(1, line2(1), longpos(1))
            FileGet(1, line2(2), longpos(2))
            FileGet(1, longarray2(0), longpos2(0))
            FileGet(1, longarray2(1), longpos2(1))
            FileGet(1, longarray2(2), longpos2(2))
            FileGet(1, longarray2(3), longpos2(3))
            string3 = Chr(line2(0)) & Chr(line2(1)) & Chr(line2(2))
            string2 = FormatNumber(CDbl(Hex(longarray2(0))) * 1000000.0# + _
                                   CDbl(Hex(longarray2(1))) * 10000.0# + _
                                   CDbl(Hex(longarray2(2))) * 100.0# + _
                                   CDbl(Hex(longarray2(3))), 0, , ,)
            Do While Len(string2) <= 9
                string2 = " " & string2
            Loop
            Console.WriteLine(string5 & string3 & "   " & string2)
        Next cnt3
    End Sub

    Public Sub i500_11r()
        Dim buyin As Integer
        Dim string5 As String
        Dim longpos() As Integer
        Dim line2(2) As Byte
        Dim string3 As String
        Dim longpos2() As Integer
        Dim longarray2(4) As Byte
        ReDim longpos(2)
        ReDim longpos2(4)
        Dim string2 As String
        buyin = CInt(ReadIniValue(".\pinemhi.ini", "options", "buyins"))
        string5 = ""
        For cnt3 As Integer = 0 To 10
            If (cnt3 = 0) Then
                Console.WriteLine("GRAND CHAMPION")
                string5 = ""
                longpos(0) = &H1D48
                longpos(1) = &H1D49
                longpos(2) = &H1D4A
                longpos2(0) = &H1D4B
                longpos2(1) = &H1D4C
                longpos2(2) = &H1D4D
                longpos2(3) = &H1D4E
                longpos2(4) = &H1D4F
            End If
            If (cnt3 = 1) Then
                Console.WriteLine()
                Console.WriteLine("TOP DRIVERS")
                string5 = "1) "
                longpos(0) = &H1D26
                longpos(1) = &H1D27
                longpos(2) = &H1D28
                longpos2(0) = &H1D29
                longpos2(1) = &H1D2A
                longpos2(2) = &H1D2B
                longpos2(3) = &H1D2C
                longpos2(4) = &H1D2D
            End If
            If (cnt3 = 2) Then
                string5 = "2) "
                longpos(0) = &H1D2E
                longpos(1) = &H1D2F
                longpos(2) = &H1D30
                longpos2(0) = &H1D31
                longpos2(1) = &H1D32
                longpos2(2) = &H1D33
                longpos2(3) = &H1D34
                longpos2(4) = &H1D35
            End If
            If (cnt3 = 3) Then
                string5 = "3) "
                longpos(0) = &H1D36
                longpos(1) = &H1D37
                longpos(2) = &H1D38
                longpos2(0) = &H1D39
                longpos2(1) = &H1D3A
                longpos2(2) = &H1D3B
                longpos2(3) = &H1D3C
                longpos2(4) = &H1D3D
            End If
            If (cnt3 = 4) Then
                string5 = "4) "
                longpos(0) = &H1D3E
                longpos(1) = &H1D3F
                longpos(2) = &H1D40
                longpos2(0) = &H1D41
                longpos2(1) = &H1D42
                longpos2(2) = &H1D43
                longpos2(3) = &H1D44
                longpos2(4) = &H1D45
            End If
            If (cnt3 = 5) Then
                Console.WriteLine()
                Console.WriteLine("PIT STOP RECORD")
                string5 = ""
                longpos(0) = &H1FB2
                longpos(1) = &H1FB3
                longpos(2) = &H1FB4
                longpos2(0) = &H1FB5
                longpos2(1) = &H1FB6
            End If
            If (cnt3 = 6) Then
                If (buyin = 1) Then
                    Console.WriteLine()
                    Console.WriteLine("BUYIN CHAMPION")
                End If
                string5 = ""
                longpos(0) = &H1FA8
                longpos(1) = &H1FA9
                longpos(2) = &H1FAA
                longpos2(0) = &H1FAB
                longpos2(1) = &H1FAC
                longpos2(2) = &H1FAD
                longpos2(3) = &H1FAE
                longpos2(4) = &H1FAF
            End If
            If (cnt3 = 7) Then
                If (buyin = 1) Then
                    Console.WriteLine()
                    Console.WriteLine("BUYIN SCORES")
                End If
                string5 = "1) "
                longpos(0) = &H1F86
                longpos(1) = &H1F87
                longpos(2) = &H1F88
                longpos2(0) = &H1F89
                longpos2(1) = &H1F8A
                longpos2(2) = &H1F8B
                longpos2(3) = &H1F8C
                longpos2(4) = &H1F8D
            End If
            If (cnt3 = 8) Then
                string5 = "2) "
                longpos(0) = &H1F8E
                longpos(1) = &H1F8F
                longpos(2) = &H1F90
                longpos2(0) = &H1F91
                longpos2(1) = &H1F92
                longpos2(2) = &H1F93
                longpos2(3) = &H1F94
                longpos2(4) = &H1F95
            End If
            If (cnt3 = 9) Then
                string5 = "3) "
                longpos(0) = &H1F96
                longpos(1) = &H1F97
                longpos(2) = &H1F98
                longpos2(0) = &H1F99
                longpos2(1) = &H1F9A
                longpos2(2) = &H1F9B
                longpos2(3) = &H1F9C
                longpos2(4) = &H1F9D
            End If
            If (cnt3 = 10) Then
                string5 = "4) "
                longpos(0) = &H1F9E
                longpos(1) = &H1F9F
                longpos(2) = &H1FA0
                longpos2(0) = &H1FA1
                longpos2(1) = &H1FA2
                longpos2(2) = &H1FA3
                longpos2(3) = &H1FA4
                longpos2(4) = &H1FA5
            End If
            FileGet(1, line2(0), longpos(0))
            FileGet(1, line2(1), longpos(1))
            FileGet(1, line2(2), longpos(2))
            FileGet(1, longarray2(0), longpos2(0))
            FileGet(1, longarray2(1), longpos2(1))
            FileGet(1, longarray2(2), longpos2(2))
            FileGet(1, longarray2(3), longpos2(3))
            FileGet(1, longarray2(4), longpos2(4))
            string3 = Chr(line2(0)) & Chr(line2(1)) & Chr(line2(2))
            If (cnt3 = 5) Then
                Console.WriteLine(string3)
                Console.WriteLine((longarray2(0)) & "." & _
                                  (longarray2(1)) & " SECONDS")
            ElseIf (buyin <> 1) And (cnt3 = 6 Or cnt3 = 7 Or cnt3 = 8 _
                                     Or cnt3 = 9 Or cnt3 = 10) Then
            Else
                string2 = FormatNumber(CDbl(Hex(longarray2(0))) * 100000000.0# + _
                                       CDbl(Hex(longarray2(1))) * 1000000.0# + _
                                       CDbl(Hex(longarray2(2))) * 10000.0# + _
                                       CDbl(Hex(longarray2(3))) * 100.0# + _
                                       CDbl(Hex(longarray2(4))), 0, , ,)
                Do While Len(string2) <= 12
                    string2 = " " & string2
                Loop
                Console.WriteLine(string5 & string3 & "   " & string2)
            End If
        Next cnt3
    End Sub

    Public Sub hirolcas()
        Dim string5 As String
        Dim longpos() As Integer
        Dim line2(9) As Byte
        Dim string3 As String
        Dim longpos2() As Integer
        Dim longarray2(4) As Byte
        ReDim longpos(9)
        ReDim longpos2(4)
        string5 = ""
        Dim string2 As String
        For cnt3 As Integer = 0 To 4
            If (cnt3 = 0) Then
                Console.WriteLine("HIGHEST SCORES")
                string5 = "#1 "
                longpos(0) = &H17CA
                longpos(1) = &H17CB
                longpos(2) = &H17CC
                longpos(3) = &H17CD
                longpos(4) = &H17CE
                longpos(5) = &H17CF
                longpos(6) = &H17D0
                longpos(7) = &H17D1
                longpos(8) = &H17D2
                longpos(9) = &H17D3
                longpos2(0) = &H1791
                longpos2(1) = &H1792
                longpos2(2) = &H1793
                longpos2(3) = &H1794
                longpos2(4) = &H1795
            End If
            If (cnt3 = 1) Then
                string5 = "#2 "
                longpos(0) = &H17D4
                longpos(1) = &H17D5
                longpos(2) = &H17D6
                longpos(3) = &H17D7
                longpos(4) = &H17D8
                longpos(5) = &H17D9
                longpos(6) = &H17DA
                longpos(7) = &H17DB
                longpos(8) = &H17DC
                longpos(9) = &H17DD
                longpos2(0) = &H1796
                longpos2(1) = &H1797
                longpos2(2) = &H1798
                longpos2(3) = &H1799
                longpos2(4) = &H179A
            End If
            If (cnt3 = 2) Then
                string5 = "#3 "
                longpos(0) = &H17DE
                longpos(1) = &H17DF
                longpos(2) = &H17E0
                longpos(3) = &H17E1
                longpos(4) = &H17E2
                longpos(5) = &H17E3
                longpos(6) = &H17E4
                longpos(7) = &H17E5
                longpos(8) = &H17E6
                longpos(9) = &H17E7
                longpos2(0) = &H179B
                longpos2(1) = &H179C
                longpos2(2) = &H179D
                longpos2(3) = &H179E
                longpos2(4) = &H179F
            End If
            If (cnt3 = 3) Then
                string5 = "#4 "
                longpos(0) = &H17E8
                longpos(1) = &H17E9
                longpos(2) = &H17EA
                longpos(3) = &H17EB
                longpos(4) = &H17EC
                longpos(5) = &H17ED
                longpos(6) = &H17EE
                longpos(7) = &H17EF
                longpos(8) = &H17F0
                longpos(9) = &H17F1
                longpos2(0) = &H17A0
                longpos2(1) = &H17A1
                longpos2(2) = &H17A2
                longpos2(3) = &H17A3
                longpos2(4) = &H17A4
            End If
            If (cnt3 = 4) Then
                string5 = "#5 "
                longpos(0) = &H17F2
                longpos(1) = &H17F3
                longpos(2) = &H17F4
                longpos(3) = &H17F5
                longpos(4) = &H17F6
                longpos(5) = &H17F7
                longpos(6) = &H17F8
                longpos(7) = &H17F9
                longpos(8) = &H17FA
                longpos(9) = &H17FB
                longpos2(0) = &H17A5
                longpos2(1) = &H17A6
                longpos2(2) = &H17A7
                longpos2(3) = &H17A8
                longpos2(4) = &H17A9
            End If
            FileGet(1, line2(0), longpos(0))
            FileGet(1, line2(1), longpos(1))
            FileGet(1, line2(2), longpos(2))
            FileGet(1, line2(3), longpos(3))
            FileGet(1, line2(4), longpos(4))
            FileGet(1, line2(5), longpos(5))
            FileGet(1, line2(6), longpos(6))
            FileGet(1, line2(7), longpos(7))
            FileGet(1, line2(8), longpos(8))
            FileGet(1, line2(9), longpos(9))
            FileGet(1, longarray2(0), longpos2(0))
            FileGet(1, longarray2(1), longpos2(1))
            FileGet(1, longarray2(2), longpos2(2))
            FileGet(1, longarray2(3), longpos2(3))
            FileGet(1, longarray2(4), longpos2(4))
            If (line2(4) = 91 And line2(5) = 91 And line2(6) = 91 And _
                        line2(7) = 91 And line2(8) = 91 And line2(9) = 91) And _
                        (line2(3) = line2(2)) Then
                For i As Integer = 0 To 2
                    If (line2(i) = 91) Then line2(i) = 32
                Next i
                string3 = Chr(line2(0)) & Chr(line2(1)) & _
                          Chr(line2(2)) & "       "
            Else
                For i As Integer = 0 To 9
                    If (line2(i) = 91) Then line2(i) = 32
                Next i
                string3 = Chr(line2(0)) & Chr(line2(1)) & Chr(line2(2)) & _
                          Chr(line2(3)) & Chr(line2(4)) & Chr(line2(5)) & _
                          Chr(line2(6)) & Chr(line2(7)) & Chr(line2(8)) & _
                          Chr(line2(9))
            End If
            string2 = FormatNumber(CDbl(Hex(longarray2(0))) * 100000000.0# + _
                                   CDbl(Hex(longarray2(1))) * 1000000.0# + _
                                   CDbl(Hex(longarray2(2))) * 10000.0# + _
                                   CDbl(Hex(longarray2(3))) * 100.0# + _
                                   CDbl(Hex(longarray2(4))), 0, , ,)
            Do While Len(string2) <= 12
                string2 = " " & string2
            Loop
            Console.WriteLine(string5 & string3 & "   " & string2)
        Next cnt3
    End Sub

    Public Sub austin()
        Dim string5 As String
        Dim longpos() As Integer
        Dim line2(9) As Byte
        Dim string3 As String
        Dim longpos2() As Integer
        Dim longarray2(4) As Byte
        ReDim longpos(9)
        ReDim longpos2(4)
        string5 = ""
        Dim string2 As String
        For cnt3 As Integer = 0 To 4
            If (cnt3 = 0) Then
                Console.WriteLine("HIGHEST SCORES")
                string5 = "#1 "
                longpos(0) = &H17B6
                longpos(1) = &H17B7
                longpos(2) = &H17B8
                longpos(3) = &H17B9
                longpos(4) = &H17BA
                longpos(5) = &H17BB
                longpos(6) = &H17BC
                longpos(7) = &H17BD
                longpos(8) = &H17BE
                longpos(9) = &H17BF
                longpos2(0) = &H177D
                longpos2(1) = &H177E
                longpos2(2) = &H177F
                longpos2(3) = &H1780
                longpos2(4) = &H1781
            End If
            If (cnt3 = 1) Then
                string5 = "#2 "
                longpos(0) = &H17C0
                longpos(1) = &H17C1
                longpos(2) = &H17C2
                longpos(3) = &H17C3
                longpos(4) = &H17C4
                longpos(5) = &H17C5
                longpos(6) = &H17C6
                longpos(7) = &H17C7
                longpos(8) = &H17C8
                longpos(9) = &H17C9
                longpos2(0) = &H1782
                longpos2(1) = &H1783
                longpos2(2) = &H1784
                longpos2(3) = &H1785
                longpos2(4) = &H1786
            End If
            If (cnt3 = 2) Then
                string5 = "#3 "
                longpos(0) = &H17CA
                longpos(1) = &H17CB
                longpos(2) = &H17CC
                longpos(3) = &H17CD
                longpos(4) = &H17CE
                longpos(5) = &H17CF
                longpos(6) = &H17D0
                longpos(7) = &H17D1
                longpos(8) = &H17D2
                longpos(9) = &H17D3
                longpos2(0) = &H1787
                longpos2(1) = &H1788
                longpos2(2) = &H1789
                longpos2(3) = &H178A
                longpos2(4) = &H178B
            End If
            If (cnt3 = 3) Then
                string5 = "#4 "
                longpos(0) = &H17D4
                longpos(1) = &H17D5
                longpos(2) = &H17D6
                longpos(3) = &H17D7
                longpos(4) = &H17D8
                longpos(5) = &H17D9
                longpos(6) = &H17DA
                longpos(7) = &H17DB
                longpos(8) = &H17DC
                longpos(9) = &H17DD
                longpos2(0) = &H178C
                longpos2(1) = &H178D
                longpos2(2) = &H178E
                longpos2(3) = &H178F
                longpos2(4) = &H1790
            End If
            If (cnt3 = 4) Then
                string5 = "#5 "
                longpos(0) = &H17DE
                longpos(1) = &H17DF
                longpos(2) = &H17E0
                longpos(3) = &H17E1
                longpos(4) = &H17E2
                longpos(5) = &H17E3
                longpos(6) = &H17E4
                longpos(7) = &H17E5
                longpos(8) = &H17E6
                longpos(9) = &H17E7
                longpos2(0) = &H1791
                longpos2(1) = &H1792
                longpos2(2) = &H1793
                longpos2(3) = &H1794
                longpos2(4) = &H1795
            End If
            FileGet(1, line2(0), longpos(0))
            FileGet(1, line2(1), longpos(1))
            FileGet(1, line2(2), longpos(2))
            FileGet(1, line2(3), longpos(3))
            FileGet(1, line2(4), longpos(4))
            FileGet(1, line2(5), longpos(5))
            FileGet(1, line2(6), longpos(6))
            FileGet(1, line2(7), longpos(7))
            FileGet(1, line2(8), longpos(8))
            FileGet(1, line2(9), longpos(9))
            FileGet(1, longarray2(0), longpos2(0))
            FileGet(1, longarray2(1), longpos2(1))
            FileGet(1, longarray2(2), longpos2(2))
            FileGet(1, longarray2(3), longpos2(3))
            FileGet(1, longarray2(4), longpos2(4))
            If (line2(4) = 91 And line2(5) = 91 And line2(6) = 91 And _
                        line2(7) = 91 And line2(8) = 91 And line2(9) = 91) And _
                        (line2(3) = line2(2)) Then
                For i As Integer = 0 To 2
                    If (line2(i) = 91) Then line2(i) = 32
                Next i
                string3 = Chr(line2(0)) & Chr(line2(1)) & _
                          Chr(line2(2)) & "       "
            Else
                For i As Integer = 0 To 9
                    If (line2(i) = 91) Then line2(i) = 32
                Next i
                string3 = Chr(line2(0)) & Chr(line2(1)) & Chr(line2(2)) & _
                          Chr(line2(3)) & Chr(line2(4)) & Chr(line2(5)) & _
                          Chr(line2(6)) & Chr(line2(7)) & Chr(line2(8)) & _
                          Chr(line2(9))
            End If
            string2 = FormatNumber(CDbl(Hex(longarray2(0))) * 100000000.0# + _
                                   CDbl(Hex(longarray2(1))) * 1000000.0# + _
                                   CDbl(Hex(longarray2(2))) * 10000.0# + _
                                   CDbl(Hex(longarray2(3))) * 100.0# + _
                                   CDbl(Hex(longarray2(4))), 0, , ,)
            Do While Len(string2) <= 12
                string2 = " " & string2
            Loop
            Console.WriteLine(string5 & string3 & "   " & string2)
        Next cnt3
    End Sub

End Module
