Partial Module Module1

    Sub bcats_g4()
        Dim name(2) As Byte
        Dim nm As String
        Dim votes(3) As Byte
        Dim sc As String
        Dim names(2) As Integer
        Dim scores(3) As Integer
        Dim prefix As String = ""
        Dim i As Integer
        Dim vote As Double, sec As Double, third As Double, fourth As Double
        For i = 0 To 3
            If i = 0 Then
                Console.WriteLine("SUPER KATER")
                prefix = "1) "
                names(0) = 1824 : names(1) = 1825 : names(2) = 1826
                scores(0) = 1808 : scores(1) = 1809 : scores(2) = 1810 : scores(3) = 1811
            End If
            If i = 1 Then
                prefix = "2) "
                names(0) = 1827 : names(1) = 1828 : names(2) = 1829
                scores(0) = 1812 : scores(1) = 1813 : scores(2) = 1814 : scores(3) = 1815
            End If
            If i = 2 Then
                prefix = "3) "
                names(0) = 1830 : names(1) = 1831 : names(2) = 1832
                scores(0) = 1816 : scores(1) = 1817 : scores(2) = 1818 : scores(3) = 1819
            End If
            If i = 3 Then
                prefix = "4) "
                names(0) = 1833 : names(1) = 1834 : names(2) = 1835
                scores(0) = 1820 : scores(1) = 1821 : scores(2) = 1822 : scores(3) = 1823
            End If
            FileGet(1, name(0), names(0)) : FileGet(1, name(1), names(1))
            FileGet(1, name(2), names(2)) : FileGet(1, votes(0), scores(0))
            FileGet(1, votes(1), scores(1)) : FileGet(1, votes(2), scores(2))
            FileGet(1, votes(3), scores(3))
            vote = Hex(votes(0)) * 1000000 + Hex(votes(1)) * 10000 + Hex(votes(2)) * 100 + Hex(votes(3))
            sc = FormatNumber(vote, 0)
            nm = Chr(name(0)) & Chr(name(1)) & Chr(name(2))
            Do Until Len(sc) > 9
                sc = " " & sc
            Loop
            Console.WriteLine(prefix & nm & "   " & sc)
        Next i
    End Sub

    Sub eatpm_l1()
        Dim name(2) As Byte
        Dim nm As String
        Dim votes(3) As Byte
        Dim sc As String
        Dim names(2) As Integer
        Dim scores(3) As Integer
        Dim prefix As String = ""
        Dim i As Integer
        Dim vote As Double, sec As Double, third As Double, fourth As Double
        For i = 0 To 3
            If i = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                prefix = "1) "
                names(0) = 1804 : names(1) = 1805 : names(2) = 1806
                scores(0) = 1788 : scores(1) = 1789 : scores(2) = 1790 : scores(3) = 1791
            End If
            If i = 1 Then
                prefix = "2) "
                names(0) = 1807 : names(1) = 1808 : names(2) = 1809
                scores(0) = 1792 : scores(1) = 1793 : scores(2) = 1794 : scores(3) = 1795
            End If
            If i = 2 Then
                prefix = "3) "
                names(0) = 1810 : names(1) = 1811 : names(2) = 1812
                scores(0) = 1796 : scores(1) = 1797 : scores(2) = 1798 : scores(3) = 1799
            End If
            If i = 3 Then
                prefix = "4) "
                names(0) = 1813 : names(1) = 1814 : names(2) = 1815
                scores(0) = 1800 : scores(1) = 1801 : scores(2) = 1802 : scores(3) = 1803
            End If
            FileGet(1, name(0), names(0)) : FileGet(1, name(1), names(1))
            FileGet(1, name(2), names(2)) : FileGet(1, votes(0), scores(0))
            FileGet(1, votes(1), scores(1)) : FileGet(1, votes(2), scores(2))
            FileGet(1, votes(3), scores(3))
            vote = Hex(votes(0)) * 1000000 + Hex(votes(1)) * 10000 + Hex(votes(2)) * 100 + Hex(votes(3))
            sc = FormatNumber(vote, 0)
            nm = Chr(name(0)) & Chr(name(1)) & Chr(name(2))
            Do Until Len(sc) > 9
                sc = " " & sc
            Loop
            Console.WriteLine(prefix & nm & "   " & sc)
        Next i
    End Sub

    Sub eatpm_f1()
        Dim name(2) As Byte
        Dim nm As String
        Dim votes(3) As Byte
        Dim sc As String
        Dim names(2) As Integer
        Dim scores(3) As Integer
        Dim prefix As String = ""
        Dim i As Integer
        Dim vote As Double, sec As Double, third As Double, fourth As Double
        For i = 0 To 3
            If i = 0 Then
                Console.WriteLine("PLUS HAUT SCORES")
                prefix = "1) "
                names(0) = 1804 : names(1) = 1805 : names(2) = 1806
                scores(0) = 1788 : scores(1) = 1789 : scores(2) = 1790 : scores(3) = 1791
            End If
            If i = 1 Then
                prefix = "2) "
                names(0) = 1807 : names(1) = 1808 : names(2) = 1809
                scores(0) = 1792 : scores(1) = 1793 : scores(2) = 1794 : scores(3) = 1795
            End If
            If i = 2 Then
                prefix = "3) "
                names(0) = 1810 : names(1) = 1811 : names(2) = 1812
                scores(0) = 1796 : scores(1) = 1797 : scores(2) = 1798 : scores(3) = 1799
            End If
            If i = 3 Then
                prefix = "4) "
                names(0) = 1813 : names(1) = 1814 : names(2) = 1815
                scores(0) = 1800 : scores(1) = 1801 : scores(2) = 1802 : scores(3) = 1803
            End If
            FileGet(1, name(0), names(0)) : FileGet(1, name(1), names(1))
            FileGet(1, name(2), names(2)) : FileGet(1, votes(0), scores(0))
            FileGet(1, votes(1), scores(1)) : FileGet(1, votes(2), scores(2))
            FileGet(1, votes(3), scores(3))
            vote = Hex(votes(0)) * 1000000 + Hex(votes(1)) * 10000 + Hex(votes(2)) * 100 + Hex(votes(3))
            sc = FormatNumber(vote, 0)
            nm = Chr(name(0)) & Chr(name(1)) & Chr(name(2))
            Do Until Len(sc) > 9
                sc = " " & sc
            Loop
            Console.WriteLine(prefix & nm & "   " & sc)
        Next i
    End Sub
    Sub eatpm_3g()
        Dim name(2) As Byte
        Dim nm As String
        Dim votes(3) As Byte
        Dim sc As String
        Dim names(2) As Integer
        Dim scores(3) As Integer
        Dim prefix As String = ""
        Dim i As Integer
        Dim vote As Double, sec As Double, third As Double, fourth As Double
        For i = 0 To 3
            If i = 0 Then
                Console.WriteLine("PUNKTE-REKORD")
                prefix = "1) "
                names(0) = 1804 : names(1) = 1805 : names(2) = 1806
                scores(0) = 1788 : scores(1) = 1789 : scores(2) = 1790 : scores(3) = 1791
            End If
            If i = 1 Then
                prefix = "2) "
                names(0) = 1807 : names(1) = 1808 : names(2) = 1809
                scores(0) = 1792 : scores(1) = 1793 : scores(2) = 1794 : scores(3) = 1795
            End If
            If i = 2 Then
                prefix = "3) "
                names(0) = 1810 : names(1) = 1811 : names(2) = 1812
                scores(0) = 1796 : scores(1) = 1797 : scores(2) = 1798 : scores(3) = 1799
            End If
            If i = 3 Then
                prefix = "4) "
                names(0) = 1813 : names(1) = 1814 : names(2) = 1815
                scores(0) = 1800 : scores(1) = 1801 : scores(2) = 1802 : scores(3) = 1803
            End If
            FileGet(1, name(0), names(0)) : FileGet(1, name(1), names(1))
            FileGet(1, name(2), names(2)) : FileGet(1, votes(0), scores(0))
            FileGet(1, votes(1), scores(1)) : FileGet(1, votes(2), scores(2))
            FileGet(1, votes(3), scores(3))
            vote = Hex(votes(0)) * 1000000 + Hex(votes(1)) * 10000 + Hex(votes(2)) * 100 + Hex(votes(3))
            sc = FormatNumber(vote, 0)
            nm = Chr(name(0)) & Chr(name(1)) & Chr(name(2))
            Do Until Len(sc) > 9
                sc = " " & sc
            Loop
            Console.WriteLine(prefix & nm & "   " & sc)
        Next i
    End Sub

    Sub fs_lx2()
        Dim nbuyins As Integer = CInt(ReadIniValue(".\pinemhi.ini", "options", "buyins"))
        Dim name(2) As Byte
        Dim nm As String
        Dim votes(4) As Byte
        Dim sc As String
        Dim names(2) As Integer
        Dim scores(4) As Integer
        Dim prefix As String = ""
        Dim i As Integer
        Dim vote As Double, sec As Double, third As Double, fourth As Double
        Dim fifth As String
        For i = 0 To 9
            If i = 0 Then
                Console.WriteLine("TOP BOWLER")
                prefix = ""
                names(0) = 7880 : names(1) = 7881 : names(2) = 7882
                scores(0) = 7883 : scores(1) = 7884 : scores(2) = 7884 : scores(3) = 7884 : scores(4) = 7884
            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("GRAND CHAMPION")
                prefix = ""
                names(0) = 7300 : names(1) = 7301 : names(2) = 7302
                scores(0) = 7303 : scores(1) = 7304 : scores(2) = 7305 : scores(3) = 7306 : scores(4) = 7307
            End If
            If i = 2 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                prefix = "1) "
                names(0) = 7266 : names(1) = 7267 : names(2) = 7268
                scores(0) = 7269 : scores(1) = 7270 : scores(2) = 7271 : scores(3) = 7272 : scores(4) = 7273
            End If
            If i = 3 Then
                prefix = "2) "
                names(0) = 7274 : names(1) = 7275 : names(2) = 7276
                scores(0) = 7277 : scores(1) = 7278 : scores(2) = 7279 : scores(3) = 7280 : scores(4) = 7281
            End If
            If i = 4 Then
                prefix = "3) "
                names(0) = 7282 : names(1) = 7283 : names(2) = 7284
                scores(0) = 7285 : scores(1) = 7286 : scores(2) = 7287 : scores(3) = 7288 : scores(4) = 7289
            End If
            If i = 5 Then
                prefix = "4) "
                names(0) = 7290 : names(1) = 7291 : names(2) = 7292
                scores(0) = 7293 : scores(1) = 7294 : scores(2) = 7295 : scores(3) = 7296 : scores(4) = 7297
            End If
            If i = 6 Then
                If nbuyins = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUY-IN SCORES")
                End If
                prefix = "1) "
                names(0) = 7890 : names(1) = 7891 : names(2) = 7892
                scores(0) = 7893 : scores(1) = 7894 : scores(2) = 7895 : scores(3) = 7896 : scores(4) = 7897
            End If
            If i = 7 Then
                prefix = "2) "
                names(0) = 7898 : names(1) = 7899 : names(2) = 7900
                scores(0) = 7901 : scores(1) = 7902 : scores(2) = 7903 : scores(3) = 7904 : scores(4) = 7905
            End If
            If i = 8 Then
                prefix = "3) "
                names(0) = 7906 : names(1) = 7907 : names(2) = 7908
                scores(0) = 7909 : scores(1) = 7910 : scores(2) = 7911 : scores(3) = 7912 : scores(4) = 7913
            End If
            If i = 9 Then
                prefix = "4) "
                names(0) = 7914 : names(1) = 7915 : names(2) = 7916
                scores(0) = 7917 : scores(1) = 7918 : scores(2) = 7919 : scores(3) = 7920 : scores(4) = 7921
            End If
            FileGet(1, name(0), names(0)) : FileGet(1, name(1), names(1))
            FileGet(1, name(2), names(2)) : FileGet(1, votes(0), scores(0))
            FileGet(1, votes(1), scores(1)) : FileGet(1, votes(2), scores(2))
            FileGet(1, votes(3), scores(3))
            FileGet(1, votes(4), scores(4))
            nm = Chr(name(0)) & Chr(name(1)) & Chr(name(2))
            If i = 0 Then
                Console.WriteLine(prefix & nm & "   " & Hex(votes(0)) * 100 + Hex(votes(1)))
            Else
                If nbuyins <> 1 And (i = 6 Or i = 7 Or i = 8 Or i = 9) Then GoTo No
                fifth = FormatNumber(Hex(votes(0)) * 100000000 + Hex(votes(1)) * 1000000 + Hex(votes(2)) * 10000 + Hex(votes(3)) * 100 + Hex(votes(4)), 0)
                Do Until Len(fifth) > 12
                    fifth = " " & fifth
                Loop
                Console.WriteLine(prefix & nm & "   " & fifth)
            End If
No:
        Next i
    End Sub

    Sub fs_lx5()
        Dim nbuyins As Integer = CInt(ReadIniValue(".\pinemhi.ini", "options", "buyins"))
        Dim name(2) As Byte
        Dim nm As String
        Dim votes(4) As Byte
        Dim sc As String
        Dim names(2) As Integer
        Dim scores(4) As Integer
        Dim prefix As String = ""
        Dim i As Integer
        Dim vote As Double, sec As Double, third As Double, fourth As Double
        Dim fifth As String
        For i = 0 To 9
            If i = 0 Then
                Console.WriteLine("TOP BOWLER")
                prefix = ""
                names(0) = 7748 : names(1) = 7749 : names(2) = 7750
                scores(0) = 7751 : scores(1) = 7752 : scores(2) = 7752 : scores(3) = 7752 : scores(4) = 7752
            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("GRAND CHAMPION")
                prefix = ""
                names(0) = 7300 : names(1) = 7301 : names(2) = 7302
                scores(0) = 7303 : scores(1) = 7304 : scores(2) = 7305 : scores(3) = 7306 : scores(4) = 7307
            End If
            If i = 2 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                prefix = "1) "
                names(0) = 7266 : names(1) = 7267 : names(2) = 7268
                scores(0) = 7269 : scores(1) = 7270 : scores(2) = 7271 : scores(3) = 7272 : scores(4) = 7273
            End If
            If i = 3 Then
                prefix = "2) "
                names(0) = 7274 : names(1) = 7275 : names(2) = 7276
                scores(0) = 7277 : scores(1) = 7278 : scores(2) = 7279 : scores(3) = 7280 : scores(4) = 7281
            End If
            If i = 4 Then
                prefix = "3) "
                names(0) = 7282 : names(1) = 7283 : names(2) = 7284
                scores(0) = 7285 : scores(1) = 7286 : scores(2) = 7287 : scores(3) = 7288 : scores(4) = 7289
            End If
            If i = 5 Then
                prefix = "4) "
                names(0) = 7290 : names(1) = 7291 : names(2) = 7292
                scores(0) = 7293 : scores(1) = 7294 : scores(2) = 7295 : scores(3) = 7296 : scores(4) = 7297
            End If
            If i = 6 Then
                If nbuyins = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUY-IN SCORES")
                End If
                prefix = "1) "
                names(0) = 7758 : names(1) = 7759 : names(2) = 7760
                scores(0) = 7761 : scores(1) = 7762 : scores(2) = 7763 : scores(3) = 7764 : scores(4) = 7765
            End If
            If i = 7 Then
                prefix = "2) "
                names(0) = 7766 : names(1) = 7767 : names(2) = 7768
                scores(0) = 7769 : scores(1) = 7770 : scores(2) = 7771 : scores(3) = 7772 : scores(4) = 7773
            End If
            If i = 8 Then
                prefix = "3) "
                names(0) = 7774 : names(1) = 7775 : names(2) = 7776
                scores(0) = 7777 : scores(1) = 7778 : scores(2) = 7779 : scores(3) = 7780 : scores(4) = 7781
            End If
            If i = 9 Then
                prefix = "4) "
                names(0) = 7782 : names(1) = 7783 : names(2) = 7784
                scores(0) = 7785 : scores(1) = 7786 : scores(2) = 7787 : scores(3) = 7788 : scores(4) = 7789
            End If
            FileGet(1, name(0), names(0)) : FileGet(1, name(1), names(1))
            FileGet(1, name(2), names(2)) : FileGet(1, votes(0), scores(0))
            FileGet(1, votes(1), scores(1)) : FileGet(1, votes(2), scores(2))
            FileGet(1, votes(3), scores(3))
            FileGet(1, votes(4), scores(4))
            nm = Chr(name(0)) & Chr(name(1)) & Chr(name(2))
            If i = 0 Then
                Console.WriteLine(prefix & nm & "   " & Hex(votes(0)) * 100 + Hex(votes(1)))
            Else
                If nbuyins <> 1 And (i = 6 Or i = 7 Or i = 8 Or i = 9) Then GoTo No
                fifth = FormatNumber(Hex(votes(0)) * 100000000 + Hex(votes(1)) * 1000000 + Hex(votes(2)) * 10000 + Hex(votes(3)) * 100 + Hex(votes(4)), 0)
                Do Until Len(fifth) > 12
                    fifth = " " & fifth
                Loop
                Console.WriteLine(prefix & nm & "   " & fifth)
            End If
No:
        Next i
    End Sub
End Module
