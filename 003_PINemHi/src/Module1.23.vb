' Prints arcade-style high-score tables to the console by reading single bytes at fixed positions
' from file number 1, which must already be open before any of these routines runs. Each routine
' picks the name and score byte positions for one table row, reads them with FileGet, turns the
' name bytes into characters and the score bytes into a grouped number, then pads and prints the
' row. Scores are stored two decimal digits per byte, so each byte's hex text is read back as a
' decimal pair. The routines share no state beyond the open file, so they can be called in any
' order.
Partial Module Module1

    ''' <summary>
    ''' Prints one special entry followed by a ten-row table, where each row has a ten-byte name and
    ''' a five-byte score.
    ''' </summary>
    Public Sub lostspc()
        Dim name(9) As Byte, highName As String, j As Integer, p() As Integer
        Dim points(4) As Byte, i() As Integer, hscore As String, whatx As String

        ' p holds the positions of the ten name bytes and i holds the positions of the five score
        ' bytes for the row being read, and both are refilled on each pass.
        ReDim p(9), i(4)
        whatx = ""
        For lin = 0 To 10
            ' Row 0 is the special entry: only its name is printed, under its own heading. Its
            ' score positions are the same as row 1's, and that score is read but never shown.
            If lin = 0 Then
                Console.WriteLine("3 MULTIBALLS in 1 BALL")
                whatx = ""
                p(0) = 5530 : p(1) = 5531 : p(2) = 5532 : p(3) = 5533 : p(4) = 5534
                p(5) = 5535 : p(6) = 5536 : p(7) = 5537 : p(8) = 5538 : p(9) = 5539
                i(0) = 5265 : i(1) = 5266 : i(2) = 5267 : i(3) = 5268 : i(4) = 5269
            End If

            If lin = 1 Then
                Console.WriteLine()
                Console.WriteLine("BEST PILOTS")
                whatx = "#1  "
                ' From row 1 onward, each row's name block starts 10 positions after the previous
                ' one (5347, 5357, ... 5437) and each score block starts 5 positions later (5265,
                ' 5270, ... 5310).
                p(0) = 5347 : p(1) = 5348 : p(2) = 5349 : p(3) = 5350 : p(4) = 5351
                p(5) = 5352 : p(6) = 5353 : p(7) = 5354 : p(8) = 5355 : p(9) = 5356
                i(0) = 5265 : i(1) = 5266 : i(2) = 5267 : i(3) = 5268 : i(4) = 5269
            End If
            If lin = 2 Then
                whatx = "#2  "
                p(0) = 5357 : p(1) = 5358 : p(2) = 5359 : p(3) = 5360 : p(4) = 5361
                p(5) = 5362 : p(6) = 5363 : p(7) = 5364 : p(8) = 5365 : p(9) = 5366
                i(0) = 5270 : i(1) = 5271 : i(2) = 5272 : i(3) = 5273 : i(4) = 5274
            End If
            If lin = 3 Then
                whatx = "#3  "
                p(0) = 5367 : p(1) = 5368 : p(2) = 5369 : p(3) = 5370 : p(4) = 5371
                p(5) = 5372 : p(6) = 5373 : p(7) = 5374 : p(8) = 5375 : p(9) = 5376
                i(0) = 5275 : i(1) = 5276 : i(2) = 5277 : i(3) = 5278 : i(4) = 5279
            End If
            If lin = 4 Then
                whatx = "#4  "
                p(0) = 5377 : p(1) = 5378 : p(2) = 5379 : p(3) = 5380 : p(4) = 5381
                p(5) = 5382 : p(6) = 5383 : p(7) = 5384 : p(8) = 5385 : p(9) = 5386
                i(0) = 5280 : i(1) = 5281 : i(2) = 5282 : i(3) = 5283 : i(4) = 5284
            End If
            If lin = 5 Then
                whatx = "#5  "
                p(0) = 5387 : p(1) = 5388 : p(2) = 5389 : p(3) = 5390 : p(4) = 5391
                p(5) = 5392 : p(6) = 5393 : p(7) = 5394 : p(8) = 5395 : p(9) = 5396
                i(0) = 5285 : i(1) = 5286 : i(2) = 5287 : i(3) = 5288 : i(4) = 5289
            End If
            If lin = 6 Then
                whatx = "#6  "
                p(0) = 5397 : p(1) = 5398 : p(2) = 5399 : p(3) = 5400 : p(4) = 5401
                p(5) = 5402 : p(6) = 5403 : p(7) = 5404 : p(8) = 5405 : p(9) = 5406
                i(0) = 5290 : i(1) = 5291 : i(2) = 5292 : i(3) = 5293 : i(4) = 5294
            End If
            If lin = 7 Then
                whatx = "#7  "
                p(0) = 5407 : p(1) = 5408 : p(2) = 5409 : p(3) = 5410 : p(4) = 5411
                p(5) = 5412 : p(6) = 5413 : p(7) = 5414 : p(8) = 5415 : p(9) = 5416
                i(0) = 5295 : i(1) = 5296 : i(2) = 5297 : i(3) = 5298 : i(4) = 5299
            End If
            If lin = 8 Then
                whatx = "#8  "
                p(0) = 5417 : p(1) = 5418 : p(2) = 5419 : p(3) = 5420 : p(4) = 5421
                p(5) = 5422 : p(6) = 5423 : p(7) = 5424 : p(8) = 5425 : p(9) = 5426
                i(0) = 5300 : i(1) = 5301 : i(2) = 5302 : i(3) = 5303 : i(4) = 5304
            End If
            If lin = 9 Then
                whatx = "#9  "
                p(0) = 5427 : p(1) = 5428 : p(2) = 5429 : p(3) = 5430 : p(4) = 5431
                p(5) = 5432 : p(6) = 5433 : p(7) = 5434 : p(8) = 5435 : p(9) = 5436
                i(0) = 5305 : i(1) = 5306 : i(2) = 5307 : i(3) = 5308 : i(4) = 5309
            End If
            If lin = 10 Then
                whatx = "#10 "
                p(0) = 5437 : p(1) = 5438 : p(2) = 5439 : p(3) = 5440 : p(4) = 5441
                p(5) = 5442 : p(6) = 5443 : p(7) = 5444 : p(8) = 5445 : p(9) = 5446
                i(0) = 5310 : i(1) = 5311 : i(2) = 5312 : i(3) = 5313 : i(4) = 5314
            End If
            ' Every pass reads all ten name bytes and all five score bytes, whichever row it is.
            FileGet(1, name(0), p(0))
            FileGet(1, name(1), p(1))
            FileGet(1, name(2), p(2))
            FileGet(1, name(3), p(3))
            FileGet(1, name(4), p(4))
            FileGet(1, name(5), p(5))
            FileGet(1, name(6), p(6))
            FileGet(1, name(7), p(7))
            FileGet(1, name(8), p(8))
            FileGet(1, name(9), p(9))
            FileGet(1, points(0), i(0))
            FileGet(1, points(1), i(1))
            FileGet(1, points(2), i(2))
            FileGet(1, points(3), i(3))
            FileGet(1, points(4), i(4))
            ' Byte 91 marks an empty slot. If slots 4 to 9 are all empty and slot 3 repeats slot
            ' 2, the name is treated as a three-letter initial. For example,
            ' 65,66,67,67,91,91,91,91,91,91 prints as "ABC" followed by seven spaces.
            If name(4) = 91 And name(5) = 91 And name(6) = 91 And name(7) = 91 And name(8) = 91 And name(9) = 91 And name(3) = name(2) Then
                For j = 0 To 2
                    If name(j) = 91 Then
                        name(j) = 32
                    End If
                Next j
                ' The seven spaces pad the three-letter form to the same ten-character width as a
                ' full name, which keeps the score column aligned.
                highName = Chr(name(0)) & Chr(name(1)) & Chr(name(2)) & "       "
            Else
                ' In a full ten-character name, every 91 byte becomes a space (32) before the
                ' characters are joined.
                For j = 0 To 9
                    If name(j) = 91 Then
                        name(j) = 32
                    End If
                Next j
                highName = Chr(name(0)) & Chr(name(1)) & Chr(name(2)) & Chr(name(3)) & Chr(name(4)) & Chr(name(5)) & Chr(name(6)) & Chr(name(7)) & Chr(name(8)) & Chr(name(9))
            End If
            ' Only the special entry skips the score and the rank label.
            If lin = 0 Then
                Console.WriteLine(highName)
            Else
                ' Each byte holds two decimal digits. Hex turns byte &H12 into the text "12", and
                ' multiplying it converts that to 12. So bytes 00 12 34 56 78 give 0*100000000 +
                ' 12*1000000 + 34*10000 + 56*100 + 78 = 12345678, which FormatNumber prints as
                ' "12,345,678" with the current culture's grouping.
                hscore = FormatNumber(Hex(points(0)) * 100000000 + Hex(points(1)) * 1000000 + Hex(points(2)) * 10000 + Hex(points(3)) * 100 + Hex(points(4)), 0)
                ' Left-pads to 13 characters, which is the width of the largest five-byte score,
                ' 9,999,999,999, with commas. This right-aligns the scores.
                While Len(hscore) <= 12
                    hscore = " " & hscore
                End While
                ' A row prints as the four-character rank label, the ten-character name, three
                ' spaces and the thirteen-character score.
                Console.WriteLine(whatx & highName & "   " & hscore)
            End If
        Next lin
    End Sub

    ''' <summary>
    ''' Prints a four-row table where each row has a three-byte name and a four-byte score.
    ''' </summary>
    Public Sub bnzai_l3()
        Dim name(2) As Byte, highName As String, p() As Integer
        Dim points(3) As Byte, i() As Integer, hscore As String, whatx As String

        ' p holds the three name positions and i the four score positions for the current row.
        ReDim p(2), i(3)
        whatx = ""
        For lin = 0 To 3
            If lin = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                whatx = "1) "
                ' Name blocks start at 1812 and step by 3 per row, and score blocks start at 1796
                ' and step by 4. The four score blocks end at 1811, right before the first name
                ' block.
                p(0) = 1812 : p(1) = 1813 : p(2) = 1814
                i(0) = 1796 : i(1) = 1797 : i(2) = 1798 : i(3) = 1799
            End If
            If lin = 1 Then
                whatx = "2) "
                p(0) = 1815 : p(1) = 1816 : p(2) = 1817
                i(0) = 1800 : i(1) = 1801 : i(2) = 1802 : i(3) = 1803
            End If
            If lin = 2 Then
                whatx = "3) "
                p(0) = 1818 : p(1) = 1819 : p(2) = 1820
                i(0) = 1804 : i(1) = 1805 : i(2) = 1806 : i(3) = 1807
            End If
            If lin = 3 Then
                whatx = "4) "
                p(0) = 1821 : p(1) = 1822 : p(2) = 1823
                i(0) = 1808 : i(1) = 1809 : i(2) = 1810 : i(3) = 1811
            End If
            ' Name bytes are used as they are, with no 91-to-space replacement as in lostspc.
            FileGet(1, name(0), p(0))
            FileGet(1, name(1), p(1))
            FileGet(1, name(2), p(2))
            FileGet(1, points(0), i(0))
            FileGet(1, points(1), i(1))
            FileGet(1, points(2), i(2))
            FileGet(1, points(3), i(3))
            ' Four digit-pair bytes give up to eight digits. For example, bytes 00 12 34 56 give 0
            ' + 12*10000 + 34*100 + 56 = 123456, which prints as "123,456".
            hscore = FormatNumber(Hex(points(0)) * 1000000 + Hex(points(1)) * 10000 + Hex(points(2)) * 100 + Hex(points(3)), 0)
            highName = Chr(name(0)) & Chr(name(1)) & Chr(name(2))
            ' Pads to 10 characters, the width of "99,999,999", so "123,456" gains three leading
            ' spaces.
            While Len(hscore) <= 9
                hscore = " " & hscore
            End While
            Console.WriteLine(whatx & highName & "   " & hscore)
        Next lin
    End Sub

    ''' <summary>
    ''' Uses exactly the same byte positions and row layout as bnzai_l3, and differs only in the
    ''' heading text.
    ''' </summary>
    Public Sub taxi_l4()
        Dim name(2) As Byte, highName As String, p() As Integer
        Dim points(3) As Byte, i() As Integer, hscore As String, whatx As String

        ReDim p(2), i(3)
        whatx = ""
        For lin = 0 To 3
            If lin = 0 Then
                Console.WriteLine("BEST DRIVERS")
                whatx = "1) "
                p(0) = 1812 : p(1) = 1813 : p(2) = 1814
                i(0) = 1796 : i(1) = 1797 : i(2) = 1798 : i(3) = 1799
            End If
            If lin = 1 Then
                whatx = "2) "
                p(0) = 1815 : p(1) = 1816 : p(2) = 1817
                i(0) = 1800 : i(1) = 1801 : i(2) = 1802 : i(3) = 1803
            End If
            If lin = 2 Then
                whatx = "3) "
                p(0) = 1818 : p(1) = 1819 : p(2) = 1820
                i(0) = 1804 : i(1) = 1805 : i(2) = 1806 : i(3) = 1807
            End If
            If lin = 3 Then
                whatx = "4) "
                p(0) = 1821 : p(1) = 1822 : p(2) = 1823
                i(0) = 1808 : i(1) = 1809 : i(2) = 1810 : i(3) = 1811
            End If
            FileGet(1, name(0), p(0))
            FileGet(1, name(1), p(1))
            FileGet(1, name(2), p(2))
            FileGet(1, points(0), i(0))
            FileGet(1, points(1), i(1))
            FileGet(1, points(2), i(2))
            FileGet(1, points(3), i(3))
            hscore = FormatNumber(Hex(points(0)) * 1000000 + Hex(points(1)) * 10000 + Hex(points(2)) * 100 + Hex(points(3)), 0)
            highName = Chr(name(0)) & Chr(name(1)) & Chr(name(2))
            While Len(hscore) <= 9
                hscore = " " & hscore
            End While
            Console.WriteLine(whatx & highName & "   " & hscore)
        Next lin
    End Sub

    ''' <summary>
    ''' Same layout as bnzai_l3, but every name and score position is one higher: names start at
    ''' 1813 and scores at 1797.
    ''' </summary>
    Public Sub jokrz_l6()
        Dim name(2) As Byte, highName As String, p() As Integer
        Dim points(3) As Byte, i() As Integer, hscore As String, whatx As String

        ReDim p(2), i(3)
        whatx = ""
        For lin = 0 To 3
            If lin = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                whatx = "1) "
                p(0) = 1813 : p(1) = 1814 : p(2) = 1815
                i(0) = 1797 : i(1) = 1798 : i(2) = 1799 : i(3) = 1800
            End If
            If lin = 1 Then
                whatx = "2) "
                p(0) = 1816 : p(1) = 1817 : p(2) = 1818
                i(0) = 1801 : i(1) = 1802 : i(2) = 1803 : i(3) = 1804
            End If
            If lin = 2 Then
                whatx = "3) "
                p(0) = 1819 : p(1) = 1820 : p(2) = 1821
                i(0) = 1805 : i(1) = 1806 : i(2) = 1807 : i(3) = 1808
            End If
            If lin = 3 Then
                whatx = "4) "
                p(0) = 1822 : p(1) = 1823 : p(2) = 1824
                i(0) = 1809 : i(1) = 1810 : i(2) = 1811 : i(3) = 1812
            End If
            FileGet(1, name(0), p(0))
            FileGet(1, name(1), p(1))
            FileGet(1, name(2), p(2))
            FileGet(1, points(0), i(0))
            FileGet(1, points(1), i(1))
            FileGet(1, points(2), i(2))
            FileGet(1, points(3), i(3))
            ' The name is built before the score here, which has no effect on the output because
            ' the two are independent.
            highName = Chr(name(0)) & Chr(name(1)) & Chr(name(2))
            hscore = FormatNumber(Hex(points(0)) * 1000000 + Hex(points(1)) * 10000 + Hex(points(2)) * 100 + Hex(points(3)), 0)
            While Len(hscore) <= 9
                hscore = " " & hscore
            End While
            Console.WriteLine(whatx & highName & "   " & hscore)
        Next lin
    End Sub

    ''' <summary>
    ''' Same layout as bnzai_l3, with every position eight lower: names start at 1804 and scores at
    ''' 1788.
    ''' </summary>
    Public Sub esha_la3()
        Dim name(2) As Byte, highName As String, p() As Integer
        Dim points(3) As Byte, i() As Integer, hscore As String, whatx As String

        ReDim p(2), i(3)
        whatx = ""
        For lin = 0 To 3
            If lin = 0 Then
                Console.WriteLine("MOVERS AND SHAKERS")
                whatx = "1) "
                ' The third and fourth rows' positions (1810 to 1815 for names, 1796 to 1803 for
                ' scores) overlap the first table's positions in bnzai_l3, so the same file
                ' position can mean different fields depending on which routine reads it.
                p(0) = 1804 : p(1) = 1805 : p(2) = 1806
                i(0) = 1788 : i(1) = 1789 : i(2) = 1790 : i(3) = 1791
            End If
            If lin = 1 Then
                whatx = "2) "
                p(0) = 1807 : p(1) = 1808 : p(2) = 1809
                i(0) = 1792 : i(1) = 1793 : i(2) = 1794 : i(3) = 1795
            End If
            If lin = 2 Then
                whatx = "3) "
                p(0) = 1810 : p(1) = 1811 : p(2) = 1812
                i(0) = 1796 : i(1) = 1797 : i(2) = 1798 : i(3) = 1799
            End If
            If lin = 3 Then
                whatx = "4) "
                p(0) = 1813 : p(1) = 1814 : p(2) = 1815
                i(0) = 1800 : i(1) = 1801 : i(2) = 1802 : i(3) = 1803
            End If
            FileGet(1, name(0), p(0))
            FileGet(1, name(1), p(1))
            FileGet(1, name(2), p(2))
            FileGet(1, points(0), i(0))
            FileGet(1, points(1), i(1))
            FileGet(1, points(2), i(2))
            FileGet(1, points(3), i(3))
            hscore = FormatNumber(Hex(points(0)) * 1000000 + Hex(points(1)) * 10000 + Hex(points(2)) * 100 + Hex(points(3)), 0)
            highName = Chr(name(0)) & Chr(name(1)) & Chr(name(2))
            While Len(hscore) <= 9
                hscore = " " & hscore
            End While
            Console.WriteLine(whatx & highName & "   " & hscore)
        Next lin
    End Sub

    ''' <summary>
    ''' Reads the same positions as esha_la3 and prints only a different heading, so both tables
    ''' always show identical rows for the same file.
    ''' </summary>
    Public Sub esha_ma3()
        Dim name(2) As Byte, highName As String, p() As Integer
        Dim points(3) As Byte, i() As Integer, hscore As String, whatx As String

        ReDim p(2), i(3)
        whatx = ""
        For lin = 0 To 3
            If lin = 0 Then
                Console.WriteLine("HIGH SCORES")
                whatx = "1) "
                p(0) = 1804 : p(1) = 1805 : p(2) = 1806
                i(0) = 1788 : i(1) = 1789 : i(2) = 1790 : i(3) = 1791
            End If
            If lin = 1 Then
                whatx = "2) "
                p(0) = 1807 : p(1) = 1808 : p(2) = 1809
                i(0) = 1792 : i(1) = 1793 : i(2) = 1794 : i(3) = 1795
            End If
            If lin = 2 Then
                whatx = "3) "
                p(0) = 1810 : p(1) = 1811 : p(2) = 1812
                i(0) = 1796 : i(1) = 1797 : i(2) = 1798 : i(3) = 1799
            End If
            If lin = 3 Then
                whatx = "4) "
                p(0) = 1813 : p(1) = 1814 : p(2) = 1815
                i(0) = 1800 : i(1) = 1801 : i(2) = 1802 : i(3) = 1803
            End If
            FileGet(1, name(0), p(0))
            FileGet(1, name(1), p(1))
            FileGet(1, name(2), p(2))
            FileGet(1, points(0), i(0))
            FileGet(1, points(1), i(1))
            FileGet(1, points(2), i(2))
            FileGet(1, points(3), i(3))
            ' Same digit-pair decoding as the other four-byte tables. For example, bytes 01 00 00
            ' 00 give 1000000, which prints as "1,000,000".
            hscore = FormatNumber(Hex(points(0)) * 1000000 + Hex(points(1)) * 10000 + Hex(points(2)) * 100 + Hex(points(3)), 0)
            highName = Chr(name(0)) & Chr(name(1)) & Chr(name(2))
            ' Nine characters gain one leading space to reach the ten-character score column.
            While Len(hscore) <= 9
                hscore = " " & hscore
            End While
            Console.WriteLine(whatx & highName & "   " & hscore)
        Next lin
    End Sub

End Module
