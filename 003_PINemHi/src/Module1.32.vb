' Prints formatted high-score tables to the console by reading single bytes at fixed positions
' from file number 1, which must already be open when any of these routines is called. Each
' routine loops over a fixed set of rows and uses a chain of If blocks to load that row's byte
' positions into posi (name characters) and vplaceinit (score bytes). It then reads them with
' FileGet, joins the name bytes into text and builds a right-aligned score column. bbb109 reads
' its score bytes as a big-endian binary integer and also consults an option in pinemhi.ini; the
' other five routines turn each score byte into two decimal digits through its hexadecimal text.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32

Partial Module Module1
    ''' <summary>
    ''' Prints four titled groups plus an untitled first row, driven by cont 0 to 24. Rows 0 to 9
    ''' show an optional prefix, a three-character name and a score. Rows 10 to 14 show only a name,
    ''' and rows 15 to 24 show a name and a single byte value. Rows 5 to 9 and their heading appear
    ''' only when the buyins option equals 1.
    ''' </summary>
    Public Sub bbb109()
        Dim cont As Integer
        Dim desc1 As String
        Dim value(2) As Byte
        Dim name As String
        ' posi holds the three 1-based positions of the current row's name bytes; vplaceinit holds
        ' the positions of up to four score bytes.
        Dim posi() As Integer
        Dim vplace(3) As Byte
        Dim vplaceinit() As Integer
        ReDim posi(2)
        ReDim vplaceinit(3)
        Dim ser As String
        Dim buyin As Integer
        ' With Option Strict off, the ini value is converted implicitly to Integer. Any value
        ' other than 1 suppresses rows 5 to 9 and their heading.
        buyin = ReadIniValue(".\pinemhi.ini", "options", "buyins")
        desc1 = ""
        ' Each If block overwrites only what its row needs, so positions it leaves alone keep the
        ' values set by an earlier row; the rows must therefore run in this order. Within each
        ' group, every position advances by 8 from one row to the next.
        For cont = 0 To 24
            If cont = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                desc1 = ""
                ' Name bytes sit two positions apart (281, 283, 285), and the score bytes likewise
                ' step by two.
                posi(0) = 281
                posi(1) = 283
                posi(2) = 285
                vplaceinit(0) = 241
                vplaceinit(1) = 243
                vplaceinit(2) = 245
                vplaceinit(3) = 247
            End If
            If cont = 1 Then
                Console.WriteLine()
                Console.WriteLine("CHAMPION DRINKERS")
                desc1 = "1) "
                posi(0) = 289
                posi(1) = 291
                posi(2) = 293
                vplaceinit(0) = 249
                vplaceinit(1) = 251
                vplaceinit(2) = 253
                vplaceinit(3) = 255
            End If
            If cont = 2 Then
                desc1 = "2) "
                posi(0) = 297
                posi(1) = 299
                posi(2) = 301
                vplaceinit(0) = 257
                vplaceinit(1) = 259
                vplaceinit(2) = 261
                vplaceinit(3) = 263
            End If
            If cont = 3 Then
                desc1 = "3) "
                posi(0) = 305
                posi(1) = 307
                posi(2) = 309
                vplaceinit(0) = 265
                vplaceinit(1) = 267
                vplaceinit(2) = 269
                vplaceinit(3) = 271
            End If
            If cont = 4 Then
                desc1 = "4) "
                posi(0) = 313
                posi(1) = 315
                posi(2) = 317
                vplaceinit(0) = 273
                vplaceinit(1) = 275
                vplaceinit(2) = 277
                vplaceinit(3) = 279
            End If

            If cont = 5 Then
                ' The heading is printed only under the same condition that lets rows 5 to 9 print
                ' their scores further down.
                If buyin = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUYIN BARFLIES")
                End If
                desc1 = "1) "
                posi(0) = 361
                posi(1) = 363
                posi(2) = 365
                vplaceinit(0) = 321
                vplaceinit(1) = 323
                vplaceinit(2) = 325
                vplaceinit(3) = 327
            End If
            If cont = 6 Then
                desc1 = "2) "
                posi(0) = 369
                posi(1) = 371
                posi(2) = 373
                vplaceinit(0) = 329
                vplaceinit(1) = 331
                vplaceinit(2) = 333
                vplaceinit(3) = 335
            End If
            If cont = 7 Then
                desc1 = "3) "
                posi(0) = 377
                posi(1) = 379
                posi(2) = 381
                vplaceinit(0) = 337
                vplaceinit(1) = 339
                vplaceinit(2) = 341
                vplaceinit(3) = 343
            End If
            If cont = 8 Then
                desc1 = "4) "
                posi(0) = 385
                posi(1) = 387
                posi(2) = 389
                vplaceinit(0) = 345
                vplaceinit(1) = 347
                vplaceinit(2) = 349
                vplaceinit(3) = 351
            End If
            If cont = 9 Then
                desc1 = "5) "
                posi(0) = 393
                posi(1) = 395
                posi(2) = 397
                vplaceinit(0) = 353
                vplaceinit(1) = 355
                vplaceinit(2) = 357
                vplaceinit(3) = 359
            End If

            ' Rows 10 to 14 set no vplaceinit entries, so the four score reads below reuse the row
            ' 9 positions; those values are never printed for these rows.
            If cont = 10 Then
                Console.WriteLine()
                Console.WriteLine("BIG BANG REGULARS")
                desc1 = ""
                posi(0) = 401
                posi(1) = 403
                posi(2) = 405
            End If
            If cont = 11 Then
                desc1 = ""
                posi(0) = 409
                posi(1) = 411
                posi(2) = 413
            End If
            If cont = 12 Then
                desc1 = ""
                posi(0) = 417
                posi(1) = 419
                posi(2) = 421
            End If
            If cont = 13 Then
                desc1 = ""
                posi(0) = 425
                posi(1) = 427
                posi(2) = 429
            End If
            If cont = 14 Then
                desc1 = ""
                posi(0) = 433
                posi(1) = 435
                posi(2) = 437
            End If
            If cont = 15 Then
                Console.WriteLine()
                Console.WriteLine("UNDERGROUND ELITE")
                desc1 = ""
                posi(0) = 735
                posi(1) = 737
                posi(2) = 739
                ' From row 15 on, only vplaceinit(0) changes. Entries 1 to 3 still hold the row 9
                ' positions, and their bytes are read but ignored, since rows 15 to 24 print only
                ' vplace(0).
                vplaceinit(0) = 701
            End If
            If cont = 16 Then
                desc1 = ""
                posi(0) = 743
                posi(1) = 745
                posi(2) = 747
                vplaceinit(0) = 709
            End If
            If cont = 17 Then
                desc1 = ""
                posi(0) = 751
                posi(1) = 753
                posi(2) = 755
                vplaceinit(0) = 717
            End If
            If cont = 18 Then
                desc1 = ""
                posi(0) = 759
                posi(1) = 761
                posi(2) = 763
                vplaceinit(0) = 725
            End If
            If cont = 19 Then
                desc1 = ""
                posi(0) = 767
                posi(1) = 769
                posi(2) = 771
                vplaceinit(0) = 733
            End If
            If cont = 20 Then
                Console.WriteLine()
                Console.WriteLine("WEAK KIDNEY CLUB")
                desc1 = ""
                posi(0) = 815
                posi(1) = 817
                posi(2) = 819
                vplaceinit(0) = 781
            End If
            If cont = 21 Then
                desc1 = ""
                posi(0) = 823
                posi(1) = 825
                posi(2) = 827
                vplaceinit(0) = 789
            End If
            If cont = 22 Then
                desc1 = ""
                posi(0) = 831
                posi(1) = 833
                posi(2) = 835
                vplaceinit(0) = 797
            End If
            If cont = 23 Then
                desc1 = ""
                posi(0) = 839
                posi(1) = 841
                posi(2) = 843
                vplaceinit(0) = 805
            End If
            If cont = 24 Then
                desc1 = ""
                posi(0) = 847
                posi(1) = 849
                posi(2) = 851
                vplaceinit(0) = 813
            End If
            ' FileGet into a Byte variable reads one byte at the given 1-based position of file 1.
            ' Every row performs all seven reads, even when some of the results go unused.
            FileGet(1, value(0), posi(0))
            FileGet(1, value(1), posi(1))
            FileGet(1, value(2), posi(2))
            FileGet(1, vplace(0), vplaceinit(0))
            FileGet(1, vplace(1), vplaceinit(1))
            FileGet(1, vplace(2), vplaceinit(2))
            FileGet(1, vplace(3), vplaceinit(3))

            ' Chr turns each byte into one character, so the name always has exactly three
            ' characters.
            name = Chr(value(0)) & Chr(value(1)) & Chr(value(2))
            If cont = 10 Or cont = 11 Or cont = 12 Or cont = 13 Or cont = 14 Then
                Console.WriteLine(name)
            End If
            If cont = 0 Or cont = 1 Or cont = 2 Or cont = 3 Or cont = 4 Or cont = 5 Or cont = 6 Or cont = 7 Or cont = 8 Or cont = 9 Then
                ' When buyins is not 1, rows 5 to 9 jump past the print. The label lands on the
                ' rows 15 to 24 check, which is false for them, so nothing is printed for those
                ' rows.
                If Not buyin = 1 And (cont = 5 Or cont = 6 Or cont = 7 Or cont = 8 Or cont = 9) Then
                    GoTo noscorel
                End If
                ' 16777216000 / 1000 equals 16777216 (2^24), so the sum is a big-endian 32-bit
                ' value built from the four bytes, which is then multiplied by 10. Example: bytes
                ' 0, 1, 134, 160 give 65536 + 34304 + 160 = 100000; times 10 this is 1000000,
                ' which FormatNumber with zero decimals writes with digit grouping, such as
                ' 1,000,000.
                ser = FormatNumber((((vplace(0) * 16777216000) / 1000) + (vplace(1) * 65536) + (vplace(2) * 256) + (vplace(3))) * 10, 0)
                ' Left-pads with spaces until the text is 14 characters long, which right-aligns
                ' the score; longer text is left as it is. For example, "1,000,000" (9 characters)
                ' gets five spaces.
                Do While Len(ser) <= 13
                    ser = " " & ser
                Loop
                ' desc1 is empty for row 0 and holds "1) " to "4) " or "1) " to "5) " for the
                ' numbered rows.
                Console.WriteLine(desc1 & name & "   " & ser)
            End If
noscorel:
            If cont = 15 Or cont = 16 Or cont = 17 Or cont = 18 Or cont = 19 Or cont = 20 Or cont = 21 Or cont = 22 Or cont = 23 Or cont = 24 Then
                ' With Option Strict off, the Byte converts to its decimal text, for example 7
                ' becomes "7". The loop below pads it to three characters, giving "  7".
                ser = vplace(0)
                Do While Len(ser) <= 2
                    ser = " " & ser
                Loop
                Console.WriteLine(name & "   " & ser)
            End If
        Next cont
    End Sub
    ''' <summary>
    ''' Prints five rows, each under its own heading with no blank line between them. Row n takes
    ''' its name from positions 7937 + 3n to 7939 + 3n and its five score bytes from 7686 + 5n to
    ''' 7690 + 5n.
    ''' </summary>
    Public Sub wrldtour()
        Dim cont As Integer
        Dim desc1 As String
        Dim value(2) As Byte
        Dim name As String
        Dim posi() As Integer
        Dim vplace(4) As Byte
        Dim vplaceinit() As Integer
        ReDim posi(2)
        ReDim vplaceinit(4)
        Dim ser As String
        desc1 = ""
        For cont = 0 To 4
            If cont = 0 Then
                Console.WriteLine("LEAD GUITAR")
                desc1 = ""
                posi(0) = 7937
                posi(1) = 7938
                posi(2) = 7939
                vplaceinit(0) = 7686
                vplaceinit(1) = 7687
                vplaceinit(2) = 7688
                vplaceinit(3) = 7689
                vplaceinit(4) = 7690
            End If
            If cont = 1 Then
                Console.WriteLine("LEAD SINGER")
                desc1 = ""
                posi(0) = 7940
                posi(1) = 7941
                posi(2) = 7942
                vplaceinit(0) = 7691
                vplaceinit(1) = 7692
                vplaceinit(2) = 7693
                vplaceinit(3) = 7694
                vplaceinit(4) = 7695
            End If
            If cont = 2 Then
                Console.WriteLine("DRUMMER")
                desc1 = ""
                posi(0) = 7943
                posi(1) = 7944
                posi(2) = 7945
                vplaceinit(0) = 7696
                vplaceinit(1) = 7697
                vplaceinit(2) = 7698
                vplaceinit(3) = 7699
                vplaceinit(4) = 7700
            End If
            If cont = 3 Then
                Console.WriteLine("BASS")
                desc1 = ""
                posi(0) = 7946
                posi(1) = 7947
                posi(2) = 7948
                vplaceinit(0) = 7701
                vplaceinit(1) = 7702
                vplaceinit(2) = 7703
                vplaceinit(3) = 7704
                vplaceinit(4) = 7705
            End If
            If cont = 4 Then
                Console.WriteLine("KEYBOARD")
                desc1 = ""
                posi(0) = 7949
                posi(1) = 7950
                posi(2) = 7951
                vplaceinit(0) = 7706
                vplaceinit(1) = 7707
                vplaceinit(2) = 7708
                vplaceinit(3) = 7709
                vplaceinit(4) = 7710
            End If
            ' Reads three name bytes and five score bytes, each at its own 1-based position in
            ' file 1.
            FileGet(1, value(0), posi(0))
            FileGet(1, value(1), posi(1))
            FileGet(1, value(2), posi(2))
            FileGet(1, vplace(0), vplaceinit(0))
            FileGet(1, vplace(1), vplaceinit(1))
            FileGet(1, vplace(2), vplaceinit(2))
            FileGet(1, vplace(3), vplaceinit(3))
            FileGet(1, vplace(4), vplaceinit(4))
            name = Chr(value(0)) & Chr(value(1)) & Chr(value(2))
            ' Hex gives each byte's hexadecimal text, which the implicit conversion then reads as
            ' a decimal number, so each byte contributes two decimal digits (&H12 counts as 12).
            ' The multipliers place the five pairs side by side: bytes &H00, &H12, &H34, &H56,
            ' &H78 give 12345678, printed as 12,345,678. A byte with a hex digit from A to F
            ' yields text that cannot be read as a number, and the conversion fails.
            ser = FormatNumber(Hex(vplace(0)) * 100000000 + Hex(vplace(1)) * 1000000 + Hex(vplace(2)) * 10000 + Hex(vplace(3)) * 100 + Hex(vplace(4)), 0)
            ' Five bytes give at most ten digits, so padding to 13 characters fits the widest
            ' grouped value, 9,999,999,999. For example, "12,345,678" (10 characters) gets three
            ' spaces.
            Do While Len(ser) <= 12
                ser = " " & ser
            Loop
            Console.WriteLine(desc1 & name & "   " & ser)
        Next cont
    End Sub
    ''' <summary>
    ''' Prints one row under a first heading and four rows under a second heading, each with a
    ''' six-character name. Row n reads name bytes 7937 + 6n to 7942 + 6n and score bytes 7686 + 5n
    ''' to 7690 + 5n.
    ''' </summary>
    Public Sub punchy()
        Dim cont As Integer
        Dim desc1 As String
        Dim value(5) As Byte
        Dim name As String
        Dim posi() As Integer
        Dim vplace(4) As Byte
        Dim vplaceinit() As Integer
        ReDim posi(5)
        ReDim vplaceinit(4)
        Dim ser As String
        desc1 = ""
        For cont = 0 To 4
            If cont = 0 Then
                Console.WriteLine("MY BEST FRIEND")
                desc1 = ""
                posi(0) = 7937
                posi(1) = 7938
                posi(2) = 7939
                posi(3) = 7940
                posi(4) = 7941
                posi(5) = 7942
                vplaceinit(0) = 7686
                vplaceinit(1) = 7687
                vplaceinit(2) = 7688
                vplaceinit(3) = 7689
                vplaceinit(4) = 7690
            End If
            If cont = 1 Then
                Console.WriteLine()
                Console.WriteLine("MY OTHER FRIENDS")
                desc1 = ""
                posi(0) = 7943
                posi(1) = 7944
                posi(2) = 7945
                posi(3) = 7946
                posi(4) = 7947
                posi(5) = 7948
                vplaceinit(0) = 7691
                vplaceinit(1) = 7692
                vplaceinit(2) = 7693
                vplaceinit(3) = 7694
                vplaceinit(4) = 7695
            End If
            If cont = 2 Then
                desc1 = ""
                posi(0) = 7949
                posi(1) = 7950
                posi(2) = 7951
                posi(3) = 7952
                posi(4) = 7953
                posi(5) = 7954
                vplaceinit(0) = 7696
                vplaceinit(1) = 7697
                vplaceinit(2) = 7698
                vplaceinit(3) = 7699
                vplaceinit(4) = 7700
            End If
            If cont = 3 Then
                desc1 = ""
                posi(0) = 7955
                posi(1) = 7956
                posi(2) = 7957
                posi(3) = 7958
                posi(4) = 7959
                posi(5) = 7960
                vplaceinit(0) = 7701
                vplaceinit(1) = 7702
                vplaceinit(2) = 7703
                vplaceinit(3) = 7704
                vplaceinit(4) = 7705
            End If
            If cont = 4 Then
                desc1 = ""
                posi(0) = 7961
                posi(1) = 7962
                posi(2) = 7963
                posi(3) = 7964
                posi(4) = 7965
                posi(5) = 7966
                vplaceinit(0) = 7706
                vplaceinit(1) = 7707
                vplaceinit(2) = 7708
                vplaceinit(3) = 7709
                vplaceinit(4) = 7710
            End If
            FileGet(1, value(0), posi(0))
            FileGet(1, value(1), posi(1))
            FileGet(1, value(2), posi(2))
            FileGet(1, value(3), posi(3))
            FileGet(1, value(4), posi(4))
            FileGet(1, value(5), posi(5))
            FileGet(1, vplace(0), vplaceinit(0))
            FileGet(1, vplace(1), vplaceinit(1))
            FileGet(1, vplace(2), vplaceinit(2))
            FileGet(1, vplace(3), vplaceinit(3))
            FileGet(1, vplace(4), vplaceinit(4))
            ' Six bytes become six characters, one per byte.
            name = Chr(value(0)) & Chr(value(1)) & Chr(value(2)) & Chr(value(3)) & Chr(value(4)) & Chr(value(5))
            ' Uses the same two-digits-per-byte reading as wrldtour. Because the Hex operands are
            ' strings, the arithmetic runs in Double, so a ten-digit total does not overflow
            ' Integer.
            ser = FormatNumber(Hex(vplace(0)) * 100000000 + Hex(vplace(1)) * 1000000 + Hex(vplace(2)) * 10000 + Hex(vplace(3)) * 100 + Hex(vplace(4)), 0)
            ' Pads to 13 characters, the width of the largest grouped ten-digit value.
            Do While Len(ser) <= 12
                ser = " " & ser
            Loop
            Console.WriteLine(desc1 & name & "   " & ser)
        Next cont
    End Sub
    ''' <summary>
    ''' Prints five numbered rows, with names at 7937 + 3n and four score bytes from 7685 + 4n. The
    ''' second heading falls between the first and second rows, while the numbering carries on from
    ''' 1) to 5).
    ''' </summary>
    Public Sub agsoccer()
        Dim cont As Integer
        Dim desc1 As String
        Dim value(2) As Byte
        Dim name As String
        Dim posi() As Integer
        Dim vplace(3) As Byte
        Dim vplaceinit() As Integer
        ReDim posi(2)
        ReDim vplaceinit(4)
        Dim ser As String
        desc1 = ""
        For cont = 0 To 4
            If cont = 0 Then
                Console.WriteLine("MOST VALUABLE PLAYER")
                desc1 = "1) "
                posi(0) = 7937
                posi(1) = 7938
                posi(2) = 7939
                vplaceinit(0) = 7685
                vplaceinit(1) = 7686
                vplaceinit(2) = 7687
                vplaceinit(3) = 7688
            End If
            If cont = 1 Then
                Console.WriteLine()
                Console.WriteLine("THE CHAMPIONS")
                desc1 = "2) "
                posi(0) = 7940
                posi(1) = 7941
                posi(2) = 7942
                vplaceinit(0) = 7689
                vplaceinit(1) = 7690
                vplaceinit(2) = 7691
                vplaceinit(3) = 7692
            End If
            If cont = 2 Then
                desc1 = "3) "
                posi(0) = 7943
                posi(1) = 7944
                posi(2) = 7945
                vplaceinit(0) = 7693
                vplaceinit(1) = 7694
                vplaceinit(2) = 7695
                vplaceinit(3) = 7696
            End If
            If cont = 3 Then
                desc1 = "4) "
                posi(0) = 7946
                posi(1) = 7947
                posi(2) = 7948
                vplaceinit(0) = 7697
                vplaceinit(1) = 7698
                vplaceinit(2) = 7699
                vplaceinit(3) = 7700
            End If
            If cont = 4 Then
                desc1 = "5) "
                posi(0) = 7949
                posi(1) = 7950
                posi(2) = 7951
                vplaceinit(0) = 7701
                vplaceinit(1) = 7702
                vplaceinit(2) = 7703
                vplaceinit(3) = 7704
            End If
            FileGet(1, value(0), posi(0))
            FileGet(1, value(1), posi(1))
            FileGet(1, value(2), posi(2))
            ' Only four score bytes are read here, one fewer than in the other hex-based routines.
            FileGet(1, vplace(0), vplaceinit(0))
            FileGet(1, vplace(1), vplaceinit(1))
            FileGet(1, vplace(2), vplaceinit(2))
            FileGet(1, vplace(3), vplaceinit(3))
            name = Chr(value(0)) & Chr(value(1)) & Chr(value(2))
            ' Four bytes give eight decimal digits. For example, &H01, &H23, &H45, &H67 give
            ' 1000000 + 230000 + 4500 + 67 = 1234567, printed as 1,234,567.
            ser = FormatNumber(Hex(vplace(0)) * 1000000 + Hex(vplace(1)) * 10000 + Hex(vplace(2)) * 100 + Hex(vplace(3)), 0)
            ' Pads to 10 characters, which exactly fits the widest grouped eight-digit value,
            ' 99,999,999.
            Do While Len(ser) <= 9
                ser = " " & ser
            Loop
            Console.WriteLine(desc1 & name & "   " & ser)
        Next cont
    End Sub
    ''' <summary>
    ''' Uses the same positions as wrldtour (names at 7937 + 3n, five score bytes at 7686 + 5n), but
    ''' prints a single heading and prefixes the rows #1 to #5.
    ''' </summary>
    Public Sub mystcast()
        Dim cont As Integer
        Dim desc1 As String
        Dim value(2) As Byte
        Dim name As String
        Dim posi() As Integer
        Dim vplace(4) As Byte
        Dim vplaceinit() As Integer
        ReDim posi(2)
        ReDim vplaceinit(4)
        Dim ser As String
        desc1 = ""
        For cont = 0 To 4
            If cont = 0 Then
                Console.WriteLine("HISCORES")
                desc1 = "#1 "
                posi(0) = 7937
                posi(1) = 7938
                posi(2) = 7939
                vplaceinit(0) = 7686
                vplaceinit(1) = 7687
                vplaceinit(2) = 7688
                vplaceinit(3) = 7689
                vplaceinit(4) = 7690
            End If
            If cont = 1 Then
                desc1 = "#2 "
                posi(0) = 7940
                posi(1) = 7941
                posi(2) = 7942
                vplaceinit(0) = 7691
                vplaceinit(1) = 7692
                vplaceinit(2) = 7693
                vplaceinit(3) = 7694
                vplaceinit(4) = 7695
            End If
            If cont = 2 Then
                desc1 = "#3 "
                posi(0) = 7943
                posi(1) = 7944
                posi(2) = 7945
                vplaceinit(0) = 7696
                vplaceinit(1) = 7697
                vplaceinit(2) = 7698
                vplaceinit(3) = 7699
                vplaceinit(4) = 7700
            End If
            If cont = 3 Then
                desc1 = "#4 "
                posi(0) = 7946
                posi(1) = 7947
                posi(2) = 7948
                vplaceinit(0) = 7701
                vplaceinit(1) = 7702
                vplaceinit(2) = 7703
                vplaceinit(3) = 7704
                vplaceinit(4) = 7705
            End If
            If cont = 4 Then
                desc1 = "#5 "
                posi(0) = 7949
                posi(1) = 7950
                posi(2) = 7951
                vplaceinit(0) = 7706
                vplaceinit(1) = 7707
                vplaceinit(2) = 7708
                vplaceinit(3) = 7709
                vplaceinit(4) = 7710
            End If
            FileGet(1, value(0), posi(0))
            FileGet(1, value(1), posi(1))
            FileGet(1, value(2), posi(2))
            FileGet(1, vplace(0), vplaceinit(0))
            FileGet(1, vplace(1), vplaceinit(1))
            FileGet(1, vplace(2), vplaceinit(2))
            FileGet(1, vplace(3), vplaceinit(3))
            FileGet(1, vplace(4), vplaceinit(4))
            name = Chr(value(0)) & Chr(value(1)) & Chr(value(2))
            ' Each byte's hex text is read as two decimal digits and placed by the multipliers, as
            ' in wrldtour.
            ser = FormatNumber(Hex(vplace(0)) * 100000000 + Hex(vplace(1)) * 1000000 + Hex(vplace(2)) * 10000 + Hex(vplace(3)) * 100 + Hex(vplace(4)), 0)
            Do While Len(ser) <= 12
                ser = " " & ser
            Loop
            ' desc1 is set on every row here, so each line starts with its rank prefix.
            Console.WriteLine(desc1 & name & "   " & ser)
        Next cont
    End Sub
    ''' <summary>
    ''' Works like mystcast, except that the score bytes start at 7703, so row n reads positions
    ''' 7703 + 5n to 7707 + 5n.
    ''' </summary>
    Public Sub pstlpkr()
        Dim cont As Integer
        Dim desc1 As String
        Dim value(2) As Byte
        Dim name As String
        Dim posi() As Integer
        Dim vplace(4) As Byte
        Dim vplaceinit() As Integer
        ReDim posi(2)
        ReDim vplaceinit(4)
        Dim ser As String
        desc1 = ""
        For cont = 0 To 4
            If cont = 0 Then
                Console.WriteLine("HISCORES")
                desc1 = "#1 "
                posi(0) = 7937
                posi(1) = 7938
                posi(2) = 7939
                vplaceinit(0) = 7703
                vplaceinit(1) = 7704
                vplaceinit(2) = 7705
                vplaceinit(3) = 7706
                vplaceinit(4) = 7707
            End If
            If cont = 1 Then
                desc1 = "#2 "
                posi(0) = 7940
                posi(1) = 7941
                posi(2) = 7942
                vplaceinit(0) = 7708
                vplaceinit(1) = 7709
                vplaceinit(2) = 7710
                vplaceinit(3) = 7711
                vplaceinit(4) = 7712
            End If
            If cont = 2 Then
                desc1 = "#3 "
                posi(0) = 7943
                posi(1) = 7944
                posi(2) = 7945
                vplaceinit(0) = 7713
                vplaceinit(1) = 7714
                vplaceinit(2) = 7715
                vplaceinit(3) = 7716
                vplaceinit(4) = 7717
            End If
            If cont = 3 Then
                desc1 = "#4 "
                posi(0) = 7946
                posi(1) = 7947
                posi(2) = 7948
                vplaceinit(0) = 7718
                vplaceinit(1) = 7719
                vplaceinit(2) = 7720
                vplaceinit(3) = 7721
                vplaceinit(4) = 7722
            End If
            If cont = 4 Then
                desc1 = "#5 "
                posi(0) = 7949
                posi(1) = 7950
                posi(2) = 7951
                vplaceinit(0) = 7723
                vplaceinit(1) = 7724
                vplaceinit(2) = 7725
                vplaceinit(3) = 7726
                vplaceinit(4) = 7727
            End If
            FileGet(1, value(0), posi(0))
            FileGet(1, value(1), posi(1))
            FileGet(1, value(2), posi(2))
            FileGet(1, vplace(0), vplaceinit(0))
            FileGet(1, vplace(1), vplaceinit(1))
            FileGet(1, vplace(2), vplaceinit(2))
            FileGet(1, vplace(3), vplaceinit(3))
            FileGet(1, vplace(4), vplaceinit(4))
            name = Chr(value(0)) & Chr(value(1)) & Chr(value(2))
            ' Five bytes give up to ten decimal digits. For example, &H00, &H00, &H05, &H00, &H00
            ' give 5 * 10000 = 50000, printed as 50,000.
            ser = FormatNumber(Hex(vplace(0)) * 100000000 + Hex(vplace(1)) * 1000000 + Hex(vplace(2)) * 10000 + Hex(vplace(3)) * 100 + Hex(vplace(4)), 0)
            ' Pads to 13 characters, so "50,000" (6 characters) gets seven spaces.
            Do While Len(ser) <= 12
                ser = " " & ser
            Loop
            Console.WriteLine(desc1 & name & "   " & ser)
        Next cont
    End Sub
End Module
