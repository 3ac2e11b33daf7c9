' Prints high-score tables read from the file open as file number 1. Each routine walks a fixed
' list of ranks and points its position arrays at one entry at a time. It reads three character
' bytes and five score bytes with FileGet, then writes one formatted console line per rank. Each
' score byte holds two decimal digits as hex nibbles, so Hex turns it back into two-digit text and
' the pieces are scaled by powers of 100. File 1 must already be open before any of these routines
' is called; beyond that file number they share no state.
Partial Module Module1

    ''' <summary>
    ''' Prints six ranked entries, then runs a seventh pass for one extra entry whose single byte is
    ''' printed in hex instead of as a score.
    ''' </summary>
    Sub jplstw22()

        ' hs holds the three file positions of an entry's character bytes, and sc holds the five
        ' positions of its score bytes.
        Dim hs(2) As Integer
        Dim i1 As Integer
        Dim sc(4) As Integer
        Dim t As String
        Dim hi(4) As Byte
        Dim rk As String
        Dim sr(2) As Byte
        Dim nm As String
        t = ""
        ' i1 selects the entry; each If block below overwrites the position arrays before the
        ' shared read code at the end of the loop body runs.
        For i1 = 0 To 6
            If i1 = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                t = "#1 "
                ' Character positions step by 3 per rank and score positions by 5, so rank n
                ' (counting from 0) starts at 5327+3n and 5265+5n.
                hs(0) = 5327 : hs(1) = 5328 : hs(2) = 5329
                sc(0) = 5265 : sc(1) = 5266 : sc(2) = 5267 : sc(3) = 5268 : sc(4) = 5269
            End If
            If i1 = 1 Then
                t = "#2 "
                hs(0) = 5330 : hs(1) = 5331 : hs(2) = 5332
                sc(0) = 5270 : sc(1) = 5271 : sc(2) = 5272 : sc(3) = 5273 : sc(4) = 5274
            End If
            If i1 = 2 Then
                t = "#3 "
                hs(0) = 5333 : hs(1) = 5334 : hs(2) = 5335
                sc(0) = 5275 : sc(1) = 5276 : sc(2) = 5277 : sc(3) = 5278 : sc(4) = 5279
            End If
            If i1 = 3 Then
                t = "#4 "
                hs(0) = 5336 : hs(1) = 5337 : hs(2) = 5338
                sc(0) = 5280 : sc(1) = 5281 : sc(2) = 5282 : sc(3) = 5283 : sc(4) = 5284
            End If
            If i1 = 4 Then
                t = "#5 "
                hs(0) = 5339 : hs(1) = 5340 : hs(2) = 5341
                sc(0) = 5285 : sc(1) = 5286 : sc(2) = 5287 : sc(3) = 5288 : sc(4) = 5289
            End If
            If i1 = 5 Then
                t = "#6 "
                hs(0) = 5342 : hs(1) = 5343 : hs(2) = 5344
                sc(0) = 5290 : sc(1) = 5291 : sc(2) = 5292 : sc(3) = 5293 : sc(4) = 5294
            End If
            If i1 = 6 Then
                Console.WriteLine()
                Console.WriteLine("SITE-B CHAMP")
                t = ""
                ' Only sc(0) is reassigned here; sc(1) to sc(4) keep rank #6's positions, so those
                ' bytes are read again but not printed on this pass.
                hs(0) = 5431 : hs(1) = 5432 : hs(2) = 5433
                sc(0) = 5434
            End If
            ' Each call reads one byte at the position it names, so these reads do not depend on
            ' each other's order.
            FileGet(1, sr(0), hs(0))
            FileGet(1, sr(1), hs(1))
            FileGet(1, sr(2), hs(2))
            FileGet(1, hi(0), sc(0))
            FileGet(1, hi(1), sc(1))
            FileGet(1, hi(2), sc(2))
            FileGet(1, hi(3), sc(3))
            FileGet(1, hi(4), sc(4))
            ' Chr maps each byte to one character, which gives the three-character tag.
            rk = Chr(sr(0)) & Chr(sr(1)) & Chr(sr(2))
            If i1 = 6 Then
                ' Hex prints the raw byte in hexadecimal, so a byte of &H0C prints as C.
                Console.WriteLine(rk & " - " & Hex(hi(0)))
            Else
                ' Each byte's Hex text is read as a decimal pair and then scaled. For example,
                ' bytes 01 23 45 67 89 give 1*100000000 + 23*1000000 + 45*10000 + 67*100 + 89 =
                ' 123456789, which FormatNumber shows with no decimals and the current culture's
                ' group separators, as 123,456,789.
                nm = FormatNumber(Hex(hi(0)) * 100000000 + Hex(hi(1)) * 1000000 + Hex(hi(2)) * 10000 + Hex(hi(3)) * 100 + Hex(hi(4)), 0)
                ' Prepends spaces until the text is 13 characters long, which right-aligns the
                ' scores; 123,456,789 has 11 characters and gets two spaces.
                Do While Len(nm) <= 12
                    nm = " " + nm
                Loop
                Console.WriteLine(t & rk & "   " & nm)
            End If

        Next i1

    End Sub

    ''' <summary>
    ''' Prints the same six ranked entries from the same positions as jplstw22, with no extra pass
    ''' after them.
    ''' </summary>
    Sub xfiles()

        Dim hs(2) As Integer
        Dim i1 As Integer
        Dim sc(4) As Integer
        Dim t As String
        Dim hi(4) As Byte
        Dim rk As String
        Dim sr(2) As Byte
        Dim nm As String
        t = ""
        For i1 = 0 To 5
            If i1 = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                t = "#1 "
                hs(0) = 5327 : hs(1) = 5328 : hs(2) = 5329
                sc(0) = 5265 : sc(1) = 5266 : sc(2) = 5267 : sc(3) = 5268 : sc(4) = 5269
            End If
            If i1 = 1 Then
                t = "#2 "
                hs(0) = 5330 : hs(1) = 5331 : hs(2) = 5332
                sc(0) = 5270 : sc(1) = 5271 : sc(2) = 5272 : sc(3) = 5273 : sc(4) = 5274
            End If
            If i1 = 2 Then
                t = "#3 "
                hs(0) = 5333 : hs(1) = 5334 : hs(2) = 5335
                sc(0) = 5275 : sc(1) = 5276 : sc(2) = 5277 : sc(3) = 5278 : sc(4) = 5279
            End If
            If i1 = 3 Then
                t = "#4 "
                hs(0) = 5336 : hs(1) = 5337 : hs(2) = 5338
                sc(0) = 5280 : sc(1) = 5281 : sc(2) = 5282 : sc(3) = 5283 : sc(4) = 5284
            End If
            If i1 = 4 Then
                t = "#5 "
                hs(0) = 5339 : hs(1) = 5340 : hs(2) = 5341
                sc(0) = 5285 : sc(1) = 5286 : sc(2) = 5287 : sc(3) = 5288 : sc(4) = 5289
            End If
            If i1 = 5 Then
                t = "#6 "
                hs(0) = 5342 : hs(1) = 5343 : hs(2) = 5344
                sc(0) = 5290 : sc(1) = 5291 : sc(2) = 5292 : sc(3) = 5293 : sc(4) = 5294
            End If
            FileGet(1, sr(0), hs(0))
            FileGet(1, sr(1), hs(1))
            FileGet(1, sr(2), hs(2))
            FileGet(1, hi(0), sc(0))
            FileGet(1, hi(1), sc(1))
            FileGet(1, hi(2), sc(2))
            FileGet(1, hi(3), sc(3))
            FileGet(1, hi(4), sc(4))
            rk = Chr(sr(0)) & Chr(sr(1)) & Chr(sr(2))
            ' Uses the same digit-pair decoding as jplstw22: for example, bytes 00 00 12 34 56
            ' give 12*10000 + 34*100 + 56 = 123456.
            nm = FormatNumber(Hex(hi(0)) * 100000000 + Hex(hi(1)) * 1000000 + Hex(hi(2)) * 10000 + Hex(hi(3)) * 100 + Hex(hi(4)), 0)
            Do While Len(nm) <= 12
                nm = " " + nm
            Loop
            Console.WriteLine(t & rk & "   " & nm)
        Next i1

    End Sub

    ''' <summary>
    ''' Prints six ranked entries, then one extra line that shows only a three-character tag
    ''' followed by a fixed caption.
    ''' </summary>
    Sub startrp()

        Dim hs(2) As Integer
        Dim i1 As Integer
        Dim sc(4) As Integer
        Dim t As String
        Dim hi(4) As Byte
        Dim rk As String
        Dim sr(2) As Byte
        Dim nm As String
        t = ""
        For i1 = 0 To 6
            If i1 = 0 Then
                Console.WriteLine("BEST CITIZENS")
                t = "#1 "
                hs(0) = 5327 : hs(1) = 5328 : hs(2) = 5329
                sc(0) = 5265 : sc(1) = 5266 : sc(2) = 5267 : sc(3) = 5268 : sc(4) = 5269
            End If
            If i1 = 1 Then
                t = "#2 "
                ' Character positions in this table step by 4 per rank (5327, 5331, 5335 and so
                ' on), while score positions still step by 5.
                hs(0) = 5331 : hs(1) = 5332 : hs(2) = 5333
                sc(0) = 5270 : sc(1) = 5271 : sc(2) = 5272 : sc(3) = 5273 : sc(4) = 5274
            End If
            If i1 = 2 Then
                t = "#3 "
                hs(0) = 5335 : hs(1) = 5336 : hs(2) = 5337
                sc(0) = 5275 : sc(1) = 5276 : sc(2) = 5277 : sc(3) = 5278 : sc(4) = 5279
            End If
            If i1 = 3 Then
                t = "#4 "
                hs(0) = 5339 : hs(1) = 5340 : hs(2) = 5341
                sc(0) = 5280 : sc(1) = 5281 : sc(2) = 5282 : sc(3) = 5283 : sc(4) = 5284
            End If
            If i1 = 4 Then
                t = "#5 "
                hs(0) = 5343 : hs(1) = 5344 : hs(2) = 5345
                sc(0) = 5285 : sc(1) = 5286 : sc(2) = 5287 : sc(3) = 5288 : sc(4) = 5289
            End If
            If i1 = 5 Then
                t = "#6 "
                hs(0) = 5347 : hs(1) = 5348 : hs(2) = 5349
                sc(0) = 5290 : sc(1) = 5291 : sc(2) = 5292 : sc(3) = 5293 : sc(4) = 5294
            End If
            If i1 = 6 Then
                Console.WriteLine()
                t = ""
                ' sc is left at rank #6's positions, so the score bytes are read on this pass but
                ' not used.
                hs(0) = 5437 : hs(1) = 5438 : hs(2) = 5439
            End If
            FileGet(1, sr(0), hs(0))
            FileGet(1, sr(1), hs(1))
            FileGet(1, sr(2), hs(2))
            FileGet(1, hi(0), sc(0))
            FileGet(1, hi(1), sc(1))
            FileGet(1, hi(2), sc(2))
            FileGet(1, hi(3), sc(3))
            FileGet(1, hi(4), sc(4))
            rk = Chr(sr(0)) & Chr(sr(1)) & Chr(sr(2))
            If i1 = 6 Then
                Console.WriteLine(rk & "   CONQUERED KLENDATHU")
            Else
                ' The score decodes the same way as in the other tables, and the padding loop that
                ' follows right-aligns it to 13 characters.
                nm = FormatNumber(Hex(hi(0)) * 100000000 + Hex(hi(1)) * 1000000 + Hex(hi(2)) * 10000 + Hex(hi(3)) * 100 + Hex(hi(4)), 0)
                Do While Len(nm) <= 12
                    nm = " " + nm
                Loop
                Console.WriteLine(t & rk & "   " & nm)
            End If

        Next i1

    End Sub

    ''' <summary>
    ''' Prints the same six ranked entries as jplstw22, then one extra entry whose two score bytes
    ''' form a four-digit value printed with a unit.
    ''' </summary>
    Sub viprsega()

        Dim hs(2) As Integer
        Dim i1 As Integer
        Dim sc(4) As Integer
        Dim t As String
        Dim hi(4) As Byte
        Dim rk As String
        Dim sr(2) As Byte
        Dim nm As String
        t = ""
        For i1 = 0 To 6
            If i1 = 0 Then
                Console.WriteLine("BEST DRIVERS")
                t = "#1 "
                hs(0) = 5327 : hs(1) = 5328 : hs(2) = 5329
                sc(0) = 5265 : sc(1) = 5266 : sc(2) = 5267 : sc(3) = 5268 : sc(4) = 5269
            End If
            If i1 = 1 Then
                t = "#2 "
                hs(0) = 5330 : hs(1) = 5331 : hs(2) = 5332
                sc(0) = 5270 : sc(1) = 5271 : sc(2) = 5272 : sc(3) = 5273 : sc(4) = 5274
            End If
            If i1 = 2 Then
                t = "#3 "
                hs(0) = 5333 : hs(1) = 5334 : hs(2) = 5335
                sc(0) = 5275 : sc(1) = 5276 : sc(2) = 5277 : sc(3) = 5278 : sc(4) = 5279
            End If
            If i1 = 3 Then
                t = "#4 "
                hs(0) = 5336 : hs(1) = 5337 : hs(2) = 5338
                sc(0) = 5280 : sc(1) = 5281 : sc(2) = 5282 : sc(3) = 5283 : sc(4) = 5284
            End If
            If i1 = 4 Then
                t = "#5 "
                hs(0) = 5339 : hs(1) = 5340 : hs(2) = 5341
                sc(0) = 5285 : sc(1) = 5286 : sc(2) = 5287 : sc(3) = 5288 : sc(4) = 5289
            End If
            If i1 = 5 Then
                t = "#6 "
                hs(0) = 5342 : hs(1) = 5343 : hs(2) = 5344
                sc(0) = 5290 : sc(1) = 5291 : sc(2) = 5292 : sc(3) = 5293 : sc(4) = 5294
            End If
            If i1 = 6 Then
                Console.WriteLine()
                t = ""
                hs(0) = 5431 : hs(1) = 5432 : hs(2) = 5433
                ' Only two score positions are reassigned; sc(2) to sc(4) keep rank #6's
                ' positions, and their bytes go unused.
                sc(0) = 5434 : sc(1) = 5435
            End If
            FileGet(1, sr(0), hs(0))
            FileGet(1, sr(1), hs(1))
            FileGet(1, sr(2), hs(2))
            FileGet(1, hi(0), sc(0))
            FileGet(1, hi(1), sc(1))
            FileGet(1, hi(2), sc(2))
            FileGet(1, hi(3), sc(3))
            FileGet(1, hi(4), sc(4))
            rk = Chr(sr(0)) & Chr(sr(1)) & Chr(sr(2))
            If i1 = 6 Then
                ' Two digit pairs combine into a four-digit value: bytes 12 and 34 give 12*100+34
                ' = 1234, shown as 1,234 with no padding.
                nm = FormatNumber(Hex(hi(0)) * 100 + Hex(hi(1)), 0)
                Console.WriteLine(rk & "   " & nm & " MILES")
            Else
                ' The ranked entries decode the same way as in jplstw22: five digit pairs scaled
                ' by 100000000 down to 1.
                nm = FormatNumber(Hex(hi(0)) * 100000000 + Hex(hi(1)) * 1000000 + Hex(hi(2)) * 10000 + Hex(hi(3)) * 100 + Hex(hi(4)), 0)
                Do While Len(nm) <= 12
                    nm = " " + nm
                Loop
                Console.WriteLine(t & rk & "   " & nm)
            End If

        Next i1

    End Sub

End Module
