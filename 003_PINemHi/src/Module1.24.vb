' Reads high-score tables from the file open as number 1 and prints them to the console, with one
' routine per table layout. Each routine walks a fixed list of entries. For each entry it points
' index arrays at three name bytes and four or five score bytes, fetches each byte by position
' with FileGet, and prints a rank prefix, the three-character name and a right-aligned score. Each
' score byte holds two decimal digits, so its hex text is read back as a decimal number. The
' routines share no state, but each needs file 1 to be open for positioned byte reads before it is
' called.
Partial Module Module1

    ''' <summary>
    ''' Lists four ranked entries with no champion line. Names sit in one block of three bytes per
    ''' entry starting at 1824, and scores sit in a separate block of four bytes per entry starting
    ''' at 1808, so entry c uses 1824+3c and 1808+4c.
    ''' </summary>
    Sub polic_l4()
        Dim s As String
        Dim tr(2) As Integer
        Dim byt(2) As Byte
        Dim n As String
        Dim scr(3) As Integer
        Dim scoar(3) As Byte
        Dim ns As String

        s = ""
        Dim c As Integer
        For c = 0 To 3
            ' Each pass sets the rank prefix and the byte positions for one entry. Only the first
            ' pass prints the heading, so it appears once above the list.
            If c = 0 Then
                Console.WriteLine("HI SCORES") : s = "1) "
                tr(0) = 1824 : tr(1) = 1825 : tr(2) = 1826 : scr(0) = 1808 : scr(1) = 1809 : scr(2) = 1810 : scr(3) = 1811
            End If
            If c = 1 Then
                s = "2) "
                tr(0) = 1827 : tr(1) = 1828 : tr(2) = 1829 : scr(0) = 1812 : scr(1) = 1813 : scr(2) = 1814 : scr(3) = 1815
            End If
            If c = 2 Then
                s = "3) "
                tr(0) = 1830 : tr(1) = 1831 : tr(2) = 1832 : scr(0) = 1816 : scr(1) = 1817 : scr(2) = 1818 : scr(3) = 1819
            End If
            If c = 3 Then
                s = "4) "
                tr(0) = 1833 : tr(1) = 1834 : tr(2) = 1835 : scr(0) = 1820 : scr(1) = 1821 : scr(2) = 1822 : scr(3) = 1823
            End If
            ' Because the target variable is a Byte, each FileGet reads one byte at the given
            ' position into that array element.
            FileGet(1, byt(0), tr(0))
            FileGet(1, byt(1), tr(1))
            FileGet(1, byt(2), tr(2))
            FileGet(1, scoar(0), scr(0))
            FileGet(1, scoar(1), scr(1))
            FileGet(1, scoar(2), scr(2))
            FileGet(1, scoar(3), scr(3))
            ' Name bytes are used directly as character codes, so a zero byte yields a NUL
            ' character rather than a blank.
            n = Chr(byt(0)) & Chr(byt(1)) & Chr(byt(2))
            ' Each score byte packs two decimal digits: Hex$ turns it back into those digits as
            ' text, which is converted implicitly to a number and scaled by its place. Example:
            ' bytes 01 23 45 67 give 1*1000000 + 23*10000 + 45*100 + 67 = 1234567, formatted as
            ' "1,234,567" with comma grouping. A nibble from A to F would not give a decimal digit
            ' string.
            ns = FormatNumber(Hex(scoar(0)) * 1000000 + Hex$(scoar(1)) * 10000 + Hex$(scoar(2)) * 100 + Hex$(scoar(3)), 0)
            ' Left-pads to ten characters, the width of the largest eight-digit score with
            ' grouping ("99,999,999"), so the column stays right-aligned. Longer strings are left
            ' as they are.
            Do Until Len(ns) > 9
                ns = " " & ns
            Loop

            Console.WriteLine(s & n & "   " & ns)
        Next c

    End Sub


    ''' <summary>
    ''' Shows a champion line followed by four ranked entries. The champion stores its score just
    ''' before its name, at 1436 to 1442. Ranked names start at 1878 and ranked scores at 1846, with
    ''' three and four bytes per entry.
    ''' </summary>
    Sub whirl_l3()
        Dim s As String
        Dim tr(2) As Integer
        Dim byt(2) As Byte
        Dim n As String
        Dim scr(3) As Integer
        Dim scoar(3) As Byte
        Dim ns As String

        s = ""
        Dim c As Integer
        For c = 0 To 4
            If c = 0 Then
                ' The champion gets an empty prefix, so its line carries no rank number.
                Console.WriteLine("CHAMPION") : s = ""
                tr(0) = 1440 : tr(1) = 1441 : tr(2) = 1442 : scr(0) = 1436 : scr(1) = 1437 : scr(2) = 1438 : scr(3) = 1439
            End If
            If c = 1 Then
                ' The blank line and second heading printed on pass 1 separate the champion from
                ' the ranked list.
                Console.WriteLine() : Console.WriteLine("HIGHEST SCORES") : s = "1) "
                tr(0) = 1878 : tr(1) = 1879 : tr(2) = 1880 : scr(0) = 1846 : scr(1) = 1847 : scr(2) = 1848 : scr(3) = 1849
            End If
            If c = 2 Then
                s = "2) "
                tr(0) = 1881 : tr(1) = 1882 : tr(2) = 1883 : scr(0) = 1850 : scr(1) = 1851 : scr(2) = 1852 : scr(3) = 1853
            End If
            If c = 3 Then
                s = "3) "
                tr(0) = 1884 : tr(1) = 1885 : tr(2) = 1886 : scr(0) = 1854 : scr(1) = 1855 : scr(2) = 1856 : scr(3) = 1857
            End If
            If c = 4 Then
                s = "4) "
                tr(0) = 1887 : tr(1) = 1888 : tr(2) = 1889 : scr(0) = 1858 : scr(1) = 1859 : scr(2) = 1860 : scr(3) = 1861
            End If
            FileGet(1, byt(0), tr(0))
            FileGet(1, byt(1), tr(1))
            FileGet(1, byt(2), tr(2))
            FileGet(1, scoar(0), scr(0))
            FileGet(1, scoar(1), scr(1))
            FileGet(1, scoar(2), scr(2))
            FileGet(1, scoar(3), scr(3))
            Dim ca As Integer
            ' Name bytes in this table use a shifted character code: zero becomes a space, and any
            ' other value gets 54 added, so 11 becomes 65 ("A"). A stored value above 201 would
            ' push the sum past 255, and converting it back to Byte would throw an
            ' OverflowException.
            For ca = 0 To 2
                If byt(ca) = 0 Then
                    byt(ca) = 32
                Else
                    byt(ca) = byt(ca) + 54
                End If
            Next
            ns = FormatNumber(Hex$(scoar(0)) * 1000000 + Hex$(scoar(1)) * 10000 + Hex$(scoar(2)) * 100 + Hex$(scoar(3)), 0)
            n = Chr(byt(0)) & Chr(byt(1)) & Chr(byt(2))
            Do Until Len(ns) > 9
                ns = " " & ns
            Loop

            Console.WriteLine(s & n & "   " & ns)
        Next c

    End Sub





    ''' <summary>
    ''' Five-byte scores allow ten digits. Each entry stores three name bytes followed directly by
    ''' five score bytes, eight bytes per entry, with ranked entries from 7245 and the grand
    ''' champion after them at 7279.
    ''' </summary>
    Sub gi_l3()
        Dim s As String
        Dim tr(2) As Integer
        Dim byt(2) As Byte
        Dim n As String
        Dim scr(4) As Integer
        Dim scoar(4) As Byte
        Dim ns As String

        s = ""
        Dim c As Integer
        For c = 0 To 4
            If c = 0 Then
                Console.WriteLine("GRAND CHAMPION") : s = ""
                tr(0) = 7279 : tr(1) = 7280 : tr(2) = 7281 : scr(0) = 7282 : scr(1) = 7283 : scr(2) = 7284 : scr(3) = 7285 : scr(4) = 7286
            End If
            If c = 1 Then
                Console.WriteLine() : Console.WriteLine("HIGHEST SCORES") : s = "1) "
                tr(0) = 7245 : tr(1) = 7246 : tr(2) = 7247 : scr(0) = 7248 : scr(1) = 7249 : scr(2) = 7250 : scr(3) = 7251 : scr(4) = 7252
            End If
            If c = 2 Then
                s = "2) "
                tr(0) = 7253 : tr(1) = 7254 : tr(2) = 7255 : scr(0) = 7256 : scr(1) = 7257 : scr(2) = 7258 : scr(3) = 7259 : scr(4) = 7260
            End If
            If c = 3 Then
                s = "3) "
                tr(0) = 7261 : tr(1) = 7262 : tr(2) = 7263 : scr(0) = 7264 : scr(1) = 7265 : scr(2) = 7266 : scr(3) = 7267 : scr(4) = 7268
            End If
            If c = 4 Then
                s = "4) "
                tr(0) = 7269 : tr(1) = 7270 : tr(2) = 7271 : scr(0) = 7272 : scr(1) = 7273 : scr(2) = 7274 : scr(3) = 7275 : scr(4) = 7276
            End If
            FileGet(1, byt(0), tr(0))
            FileGet(1, byt(1), tr(1))
            FileGet(1, byt(2), tr(2))
            FileGet(1, scoar(0), scr(0))
            FileGet(1, scoar(1), scr(1))
            FileGet(1, scoar(2), scr(2))
            FileGet(1, scoar(3), scr(3))
            FileGet(1, scoar(4), scr(4))
            ' Uses the same digit-pair decoding as the four-byte tables with one more place, and
            ' 1E+08 makes the sum a Double. Example: 00 12 34 56 78 gives 0 + 12000000 + 340000 +
            ' 5600 + 78 = 12,345,678.
            ns = FormatNumber(Hex$(scoar(0)) * 1E+08 + Hex$(scoar(1)) * 1000000 + Hex$(scoar(2)) * 10000 + Hex$(scoar(3)) * 100 + Hex$(scoar(4)), 0)
            ' Thirteen characters is the width of "9,999,999,999", the largest ten-digit score
            ' with grouping.
            Do Until Len(ns) > 12
                ns = " " & ns
            Loop
            n = Chr(byt(0)) & Chr(byt(1)) & Chr(byt(2))
            Console.WriteLine(s & n & "   " & ns)
        Next c

    End Sub

    ''' <summary>
    ''' Uses the same eight-byte entry layout as gi_l3, but ranked entries start at 7266 and the
    ''' champion sits at 7300. A sixth pass adds a single-byte loop count at 7893, with its name at
    ''' 7890.
    ''' </summary>
    Sub pop_lx5()
        Dim s As String
        Dim tr(2) As Integer
        Dim byt(2) As Byte
        Dim n As String
        Dim scr(4) As Integer
        Dim scoar(4) As Byte
        Dim ns As String

        s = ""
        Dim c As Integer
        For c = 0 To 5
            If c = 0 Then
                Console.WriteLine("GRAND CHAMPION") : s = ""
                tr(0) = 7300 : tr(1) = 7301 : tr(2) = 7302 : scr(0) = 7303 : scr(1) = 7304 : scr(2) = 7305 : scr(3) = 7306 : scr(4) = 7307
            End If
            If c = 1 Then
                Console.WriteLine() : Console.WriteLine("SHIPS CREW") : s = "1) "
                tr(0) = 7266 : tr(1) = 7267 : tr(2) = 7268 : scr(0) = 7269 : scr(1) = 7270 : scr(2) = 7271 : scr(3) = 7272 : scr(4) = 7273
            End If
            If c = 2 Then
                s = "2) "
                tr(0) = 7274 : tr(1) = 7275 : tr(2) = 7276 : scr(0) = 7277 : scr(1) = 7278 : scr(2) = 7279 : scr(3) = 7280 : scr(4) = 7281
            End If
            If c = 3 Then
                s = "3) "
                tr(0) = 7282 : tr(1) = 7283 : tr(2) = 7284 : scr(0) = 7285 : scr(1) = 7286 : scr(2) = 7287 : scr(3) = 7288 : scr(4) = 7289
            End If
            If c = 4 Then
                s = "4) "
                tr(0) = 7290 : tr(1) = 7291 : tr(2) = 7292 : scr(0) = 7293 : scr(1) = 7294 : scr(2) = 7295 : scr(3) = 7296 : scr(4) = 7297
            End If
            If c = 5 Then
                Console.WriteLine() : Console.WriteLine("LOOP CHAMPION") : s = ""
                ' Only scr(0) is reset on this pass, so scr(1) to scr(4) keep the positions from
                ' pass 4. The four later reads therefore refetch those bytes, and only scoar(0) is
                ' printed.
                tr(0) = 7890 : tr(1) = 7891 : tr(2) = 7892 : scr(0) = 7893
            End If
            FileGet(1, byt(0), tr(0))
            FileGet(1, byt(1), tr(1))
            FileGet(1, byt(2), tr(2))
            FileGet(1, scoar(0), scr(0))
            FileGet(1, scoar(1), scr(1))
            FileGet(1, scoar(2), scr(2))
            FileGet(1, scoar(3), scr(3))
            FileGet(1, scoar(4), scr(4))
            n = Chr(byt(0)) & Chr(byt(1)) & Chr(byt(2))
            If c = 5 Then
                ' The count byte is concatenated as a plain Byte, so it prints in decimal rather
                ' than as digit pairs: a stored 0x12 shows as "18 LOOPS". The Goto jumps past the
                ' score formatting to the Next, so the entry is not printed a second time.
                Console.WriteLine(s & n & "   " & scoar(0) & " LOOPS") : Goto aja
            End If
            ns = FormatNumber(Hex$(scoar(0)) * 1E+08 + Hex$(scoar(1)) * 1000000 + Hex$(scoar(2)) * 10000 + Hex$(scoar(3)) * 100 + Hex$(scoar(4)), 0)
            Do Until Len(ns) > 12
                ns = " " & ns
            Loop
            Console.WriteLine(s & n & "   " & ns)
aja:
        Next c

    End Sub
    ''' <summary>
    ''' Uses the same byte positions as pop_lx5 for the champion and the four ranked entries. Only
    ''' the headings and the sixth record differ; that record reads a single count at 7883, printed
    ''' with "WATER FALLS".
    ''' </summary>
    Sub ww_l5()
        Dim s As String
        Dim tr(2) As Integer
        Dim byt(2) As Byte
        Dim n As String
        Dim scr(4) As Integer
        Dim scoar(4) As Byte
        Dim ns As String

        s = ""
        Dim c As Integer
        For c = 0 To 5
            If c = 0 Then
                Console.WriteLine("RIVER MASTER") : s = ""
                tr(0) = 7300 : tr(1) = 7301 : tr(2) = 7302 : scr(0) = 7303 : scr(1) = 7304 : scr(2) = 7305 : scr(3) = 7306 : scr(4) = 7307
            End If
            If c = 1 Then
                Console.WriteLine() : Console.WriteLine("BEST RAFTERS") : s = "1) "
                tr(0) = 7266 : tr(1) = 7267 : tr(2) = 7268 : scr(0) = 7269 : scr(1) = 7270 : scr(2) = 7271 : scr(3) = 7272 : scr(4) = 7273
            End If
            If c = 2 Then
                s = "2) "
                tr(0) = 7274 : tr(1) = 7275 : tr(2) = 7276 : scr(0) = 7277 : scr(1) = 7278 : scr(2) = 7279 : scr(3) = 7280 : scr(4) = 7281
            End If
            If c = 3 Then
                s = "3) "
                tr(0) = 7282 : tr(1) = 7283 : tr(2) = 7284 : scr(0) = 7285 : scr(1) = 7286 : scr(2) = 7287 : scr(3) = 7288 : scr(4) = 7289
            End If
            If c = 4 Then
                s = "4) "
                tr(0) = 7290 : tr(1) = 7291 : tr(2) = 7292 : scr(0) = 7293 : scr(1) = 7294 : scr(2) = 7295 : scr(3) = 7296 : scr(4) = 7297
            End If
            If c = 5 Then
                Console.WriteLine() : Console.WriteLine("INSANITY RECORD") : s = ""
                tr(0) = 7880 : tr(1) = 7881 : tr(2) = 7882 : scr(0) = 7883
            End If
            FileGet(1, byt(0), tr(0))
            FileGet(1, byt(1), tr(1))
            FileGet(1, byt(2), tr(2))
            FileGet(1, scoar(0), scr(0))
            FileGet(1, scoar(1), scr(1))
            FileGet(1, scoar(2), scr(2))
            FileGet(1, scoar(3), scr(3))
            FileGet(1, scoar(4), scr(4))
            n = Chr(byt(0)) & Chr(byt(1)) & Chr(byt(2))
            If c = 5 Then
                Console.WriteLine(s & n & "   " & scoar(0) & " WATER FALLS") : Goto aja
            End If
            ns = FormatNumber(Hex$(scoar(0)) * 1E+08 + Hex$(scoar(1)) * 1000000 + Hex$(scoar(2)) * 10000 + Hex$(scoar(3)) * 100 + Hex$(scoar(4)), 0)
            Do Until Len(ns) > 12
                ns = " " & ns
            Loop
            Console.WriteLine(s & n & "   " & ns)
aja:
        Next c
    End Sub
    ''' <summary>
    ''' Uses the same layout as ww_l5 shifted 60 bytes later, with ranked entries from 7326 and the
    ''' champion at 7360. The count record sits at 7808 to 7811.
    ''' </summary>
    Sub ww_lh5()
        Dim s As String
        Dim tr(2) As Integer
        Dim byt(2) As Byte
        Dim n As String
        Dim scr(4) As Integer
        Dim scoar(4) As Byte
        Dim ns As String

        s = ""
        Dim c As Integer
        For c = 0 To 5
            If c = 0 Then
                Console.WriteLine("RIVER MASTER") : s = ""
                tr(0) = 7360 : tr(1) = 7361 : tr(2) = 7362 : scr(0) = 7363 : scr(1) = 7364 : scr(2) = 7365 : scr(3) = 7366 : scr(4) = 7367
            End If
            If c = 1 Then
                Console.WriteLine() : Console.WriteLine("BEST RAFTERS") : s = "1) "
                tr(0) = 7326 : tr(1) = 7327 : tr(2) = 7328 : scr(0) = 7329 : scr(1) = 7330 : scr(2) = 7331 : scr(3) = 7332 : scr(4) = 7333
            End If
            If c = 2 Then
                s = "2) "
                tr(0) = 7334 : tr(1) = 7335 : tr(2) = 7336 : scr(0) = 7337 : scr(1) = 7338 : scr(2) = 7339 : scr(3) = 7340 : scr(4) = 7341
            End If
            If c = 3 Then
                s = "3) "
                tr(0) = 7342 : tr(1) = 7343 : tr(2) = 7344 : scr(0) = 7345 : scr(1) = 7346 : scr(2) = 7347 : scr(3) = 7348 : scr(4) = 7349
            End If
            If c = 4 Then
                s = "4) "
                tr(0) = 7350 : tr(1) = 7351 : tr(2) = 7352 : scr(0) = 7353 : scr(1) = 7354 : scr(2) = 7355 : scr(3) = 7356 : scr(4) = 7357
            End If
            If c = 5 Then
                Console.WriteLine() : Console.WriteLine("INSANITY RECORD") : s = ""
                tr(0) = 7808 : tr(1) = 7809 : tr(2) = 7810 : scr(0) = 7811
            End If
            FileGet(1, byt(0), tr(0))
            FileGet(1, byt(1), tr(1))
            FileGet(1, byt(2), tr(2))
            FileGet(1, scoar(0), scr(0))
            FileGet(1, scoar(1), scr(1))
            FileGet(1, scoar(2), scr(2))
            FileGet(1, scoar(3), scr(3))
            FileGet(1, scoar(4), scr(4))
            n = Chr(byt(0)) & Chr(byt(1)) & Chr(byt(2))
            If c = 5 Then
                ' As in the other count records, the byte prints as its decimal value, and the
                ' Goto skips the digit-pair formatting for this pass.
                Console.WriteLine(s & n & "   " & scoar(0) & " WATER FALLS") : Goto aja
            End If
            ns = FormatNumber(Hex$(scoar(0)) * 1E+08 + Hex$(scoar(1)) * 1000000 + Hex$(scoar(2)) * 10000 + Hex$(scoar(3)) * 100 + Hex$(scoar(4)), 0)
            Do Until Len(ns) > 12
                ns = " " & ns
            Loop
            Console.WriteLine(s & n & "   " & ns)
aja:
        Next c
    End Sub
End Module
