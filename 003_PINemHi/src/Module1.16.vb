' Prints high-score tables to the console, read from fixed byte positions in the file open as
' number 1. Each routine handles one table layout. For each entry it fills an array of positions
' for three initials and one of positions for the score bytes, reads each byte with FileGet,
' decodes the score, and writes one padded line. The position arrays and the byte buffers are
' reused from entry to entry, so an entry that sets only some positions still reads through the
' ones left over from the previous entry. File number 1 must already be open before any routine is
' called, or FileGet raises a run-time error.
Partial Module Module1

    ''' <summary>
    ''' Reads four ranked entries. Each entry takes seven consecutive bytes: four score bytes, then
    ''' three initials. Each entry starts 7 bytes after the one before (&amp;H6A1, &amp;H6A8,
    ''' &amp;H6AF, &amp;H6B6).
    ''' </summary>
    Public Sub torp_e21()
        Dim lram() As Integer
        Dim headers(2) As Byte
        Dim result, tplace As String
        Dim tem() As Integer
        Dim score(3) As Byte
        ReDim lram(2)
        ReDim tem(3)
        tplace = ""
        ' Headings are printed only when n is 0 or 1, so ranks 3 and 4 appear under the second
        ' heading.
        For n = 0 To 3
            If n = 0 Then
                Console.WriteLine("BEST CAPTAIN")
                tplace = "1) "
                lram(0) = &H6A5
                lram(1) = &H6A6
                lram(2) = &H6A7
                tem(0) = &H6A1
                tem(1) = &H6A2
                tem(2) = &H6A3
                tem(3) = &H6A4
            End If
            If n = 1 Then
                Console.WriteLine()
                Console.WriteLine("TOP SAILORS")
                tplace = "2) "
                lram(0) = &H6AC
                lram(1) = &H6AD
                lram(2) = &H6AE
                tem(0) = &H6A8
                tem(1) = &H6A9
                tem(2) = &H6AA
                tem(3) = &H6AB
            End If
            If n = 2 Then
                tplace = "3) "
                lram(0) = &H6B3
                lram(1) = &H6B4
                lram(2) = &H6B5
                tem(0) = &H6AF
                tem(1) = &H6B0
                tem(2) = &H6B1
                tem(3) = &H6B2
            End If
            If n = 3 Then
                tplace = "4) "
                lram(0) = &H6BA
                lram(1) = &H6BB
                lram(2) = &H6BC
                tem(0) = &H6B6
                tem(1) = &H6B7
                tem(2) = &H6B8
                tem(3) = &H6B9
            End If
            ' With a Byte variable, each FileGet reads exactly one byte. When the file is open in
            ' Binary mode, the position is a 1-based byte offset.
            FileGet(1, headers(0), lram(0)) 'read ram into initials
            FileGet(1, headers(1), lram(1))
            FileGet(1, headers(2), lram(2))
            FileGet(1, score(0), tem(0)) ' read ram into score
            FileGet(1, score(1), tem(1))
            FileGet(1, score(2), tem(2))
            FileGet(1, score(3), tem(3))
            ' Each score byte holds two BCD digits. Hex turns the byte back into those digits, and
            ' CDbl reads them as a decimal number. For bytes 01 23 45 60: 1*10000000 + 23*100000 +
            ' 45*1000 + 60*10 = 12,345,600. A nibble above 9 makes Hex return a letter, which CDbl
            ' cannot convert.
            result = FormatNumber((CDbl(Hex(score(0))) * 10000000.0) + (CDbl(Hex(score(1))) * 100000) + (CDbl(Hex(score(2))) * 1000) + (CDbl(Hex(score(3))) * 10), 0)
            ' Each initial is the byte's character code. A zero byte becomes a null character, not
            ' a space.
            Dim header = Chr(headers(0)) + Chr(headers(1)) + Chr(headers(2))
            ' Spaces are added on the left until the text is 11 characters long, so scores line up
            ' on the right. Longer text is left as it is.
            While Len(result) <= 10
                result = " " + result
            End While
            Console.WriteLine(tplace + header + "   " + result)
        Next
    End Sub
    ''' <summary>
    ''' Same table layout, positions and decoding as torp_e21; only the headings differ.
    ''' </summary>
    Public Sub tmac_a24()
        Dim lram() As Integer
        Dim headers(2) As Byte
        Dim result, tplace As String
        Dim tem() As Integer
        Dim score(3) As Byte
        ReDim lram(2)
        ReDim tem(3)
        tplace = ""
        For n = 0 To 3
            If n = 0 Then
                Console.WriteLine("HIPPEST SHOOTER")
                tplace = "1) "
                lram(0) = &H6A5
                lram(1) = &H6A6
                lram(2) = &H6A7
                tem(0) = &H6A1
                tem(1) = &H6A2
                tem(2) = &H6A3
                tem(3) = &H6A4
            End If
            If n = 1 Then
                Console.WriteLine()
                Console.WriteLine("TOP DUDES")
                tplace = "2) "
                lram(0) = &H6AC
                lram(1) = &H6AD
                lram(2) = &H6AE
                tem(0) = &H6A8
                tem(1) = &H6A9
                tem(2) = &H6AA
                tem(3) = &H6AB
            End If
            If n = 2 Then
                tplace = "3) "
                lram(0) = &H6B3
                lram(1) = &H6B4
                lram(2) = &H6B5
                tem(0) = &H6AF
                tem(1) = &H6B0
                tem(2) = &H6B1
                tem(3) = &H6B2
            End If
            If n = 3 Then
                tplace = "4) "
                lram(0) = &H6BA
                lram(1) = &H6BB
                lram(2) = &H6BC
                tem(0) = &H6B6
                tem(1) = &H6B7
                tem(2) = &H6B8
                tem(3) = &H6B9
            End If
            FileGet(1, headers(0), lram(0)) 'read ram into initials
            FileGet(1, headers(1), lram(1))
            FileGet(1, headers(2), lram(2))
            FileGet(1, score(0), tem(0)) ' read ram into score
            FileGet(1, score(1), tem(1))
            FileGet(1, score(2), tem(2))
            FileGet(1, score(3), tem(3))
            result = FormatNumber((CDbl(Hex(score(0))) * 10000000.0) + (CDbl(Hex(score(1))) * 100000) + (CDbl(Hex(score(2))) * 1000) + (CDbl(Hex(score(3))) * 10), 0)
            Dim header = Chr(headers(0)) + Chr(headers(1)) + Chr(headers(2))
            While Len(result) <= 10
                result = " " + result
            End While
            Console.WriteLine(tplace + header + "   " + result)
        Next
    End Sub
    ''' <summary>
    ''' Same table layout, positions and decoding as torp_e21; only the headings differ.
    ''' </summary>
    Public Sub play_a24()
        Dim lram() As Integer
        Dim headers(2) As Byte
        Dim result, tplace As String
        Dim tem() As Integer
        Dim score(3) As Byte
        ReDim lram(2)
        ReDim tem(3)
        tplace = ""
        For n = 0 To 3
            If n = 0 Then
                Console.WriteLine("MOST SCORED")
                tplace = "1) "
                lram(0) = &H6A5
                lram(1) = &H6A6
                lram(2) = &H6A7
                tem(0) = &H6A1
                tem(1) = &H6A2
                tem(2) = &H6A3
                tem(3) = &H6A4
            End If
            If n = 1 Then
                Console.WriteLine()
                Console.WriteLine("NEXT HIGHEST")
                tplace = "2) "
                lram(0) = &H6AC
                lram(1) = &H6AD
                lram(2) = &H6AE
                tem(0) = &H6A8
                tem(1) = &H6A9
                tem(2) = &H6AA
                tem(3) = &H6AB
            End If
            If n = 2 Then
                tplace = "3) "
                lram(0) = &H6B3
                lram(1) = &H6B4
                lram(2) = &H6B5
                tem(0) = &H6AF
                tem(1) = &H6B0
                tem(2) = &H6B1
                tem(3) = &H6B2
            End If
            If n = 3 Then
                tplace = "4) "
                lram(0) = &H6BA
                lram(1) = &H6BB
                lram(2) = &H6BC
                tem(0) = &H6B6
                tem(1) = &H6B7
                tem(2) = &H6B8
                tem(3) = &H6B9
            End If
            FileGet(1, headers(0), lram(0)) 'read ram into initials
            FileGet(1, headers(1), lram(1))
            FileGet(1, headers(2), lram(2))
            FileGet(1, score(0), tem(0)) ' read ram into score
            FileGet(1, score(1), tem(1))
            FileGet(1, score(2), tem(2))
            FileGet(1, score(3), tem(3))
            result = FormatNumber((CDbl(Hex(score(0))) * 10000000.0) + (CDbl(Hex(score(1))) * 100000) + (CDbl(Hex(score(2))) * 1000) + (CDbl(Hex(score(3))) * 10), 0)
            Dim header = Chr(headers(0)) + Chr(headers(1)) + Chr(headers(2))
            While Len(result) <= 10
                result = " " + result
            End While
            Console.WriteLine(tplace + header + "   " + result)
        Next
    End Sub
    ''' <summary>
    ''' Reads the same four ranked entries as torp_e21, then one extra record with its own initials
    ''' and a one-byte count.
    ''' </summary>
    Public Sub mnfb_c27()
        Dim lram() As Integer
        Dim headers(2) As Byte
        Dim result, tplace As String
        Dim tem() As Integer
        Dim score(3) As Byte
        ReDim lram(2)
        ReDim tem(3)
        tplace = ""
        ' Runs five passes. Only the fifth prints a blank line before its heading, so all four
        ' ranks sit under one heading.
        For n = 0 To 4
            If n = 0 Then
                Console.WriteLine("HIGH SCORES")
                tplace = "1) "
                lram(0) = &H6A5
                lram(1) = &H6A6
                lram(2) = &H6A7
                tem(0) = &H6A1
                tem(1) = &H6A2
                tem(2) = &H6A3
                tem(3) = &H6A4
            End If
            If n = 1 Then
                tplace = "2) "
                lram(0) = &H6AC
                lram(1) = &H6AD
                lram(2) = &H6AE
                tem(0) = &H6A8
                tem(1) = &H6A9
                tem(2) = &H6AA
                tem(3) = &H6AB
            End If
            If n = 2 Then
                tplace = "3) "
                lram(0) = &H6B3
                lram(1) = &H6B4
                lram(2) = &H6B5
                tem(0) = &H6AF
                tem(1) = &H6B0
                tem(2) = &H6B1
                tem(3) = &H6B2
            End If
            If n = 3 Then
                tplace = "4) "
                lram(0) = &H6BA
                lram(1) = &H6BB
                lram(2) = &H6BC
                tem(0) = &H6B6
                tem(1) = &H6B7
                tem(2) = &H6B8
                tem(3) = &H6B9
            End If
            ' Only tem(0) is set here. tem(1) to tem(3) keep the fourth entry's positions, but
            ' their bytes are not printed on this pass.
            If n = 4 Then
                Console.WriteLine()
                Console.WriteLine("LOOP RECORD")
                tplace = ""
                lram(0) = &H126B
                lram(1) = &H126C
                lram(2) = &H126D
                tem(0) = &H735
            End If
            FileGet(1, headers(0), lram(0)) 'read ram into initials
            FileGet(1, headers(1), lram(1))
            FileGet(1, headers(2), lram(2))
            FileGet(1, score(0), tem(0)) ' read ram into score
            FileGet(1, score(1), tem(1))
            FileGet(1, score(2), tem(2))
            FileGet(1, score(3), tem(3))
            Dim header = Chr(headers(0)) + Chr(headers(1)) + Chr(headers(2))
            ' The record's byte is printed as plain binary through CStr, so &H12 shows as 18, not
            ' 12.
            If n = 4 Then
                Console.WriteLine(tplace + header + "   " + CStr(score(0)))
            Else
                ' Same BCD decoding and 11-character padding as in torp_e21.
                result = FormatNumber((CDbl(Hex(score(0))) * 10000000.0) + (CDbl(Hex(score(1))) * 100000) + (CDbl(Hex(score(2))) * 1000) + (CDbl(Hex(score(3))) * 10), 0)
                While Len(result) <= 10
                    result = " " + result
                End While
                Console.WriteLine(tplace + header + "   " + result)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads four ranked entries, each with its own rank heading. Each entry has seven score bytes,
    ''' then three initials. Each entry starts 12 bytes after the previous one (&amp;H1C61,
    ''' &amp;H1C6D, &amp;H1C79, &amp;H1C85). A fifth pass reads a one-byte jump count.
    ''' </summary>
    Public Sub robo_a34()
        Dim lram() As Integer
        Dim headers(2) As Byte
        Dim result, tplace As String
        Dim tem() As Integer
        Dim score(6) As Byte
        ReDim lram(2)
        ReDim tem(6)
        tplace = ""
        ' score and tem have seven slots here, so all seven digit bytes of an entry are read in
        ' one pass.
        For n = 0 To 4
            If n = 0 Then
                Console.WriteLine("TOP COPS")
                Console.WriteLine("COMMANDER")
                tplace = "1) "
                lram(0) = &H1C68
                lram(1) = &H1C69
                lram(2) = &H1C6A
                tem(0) = &H1C61
                tem(1) = &H1C62
                tem(2) = &H1C63
                tem(3) = &H1C64
                tem(4) = &H1C65
                tem(5) = &H1C66
                tem(6) = &H1C67
            End If
            If n = 1 Then
                Console.WriteLine("CHIEF")
                tplace = "2) "
                lram(0) = &H1C74
                lram(1) = &H1C75
                lram(2) = &H1C76
                tem(0) = &H1C6D
                tem(1) = &H1C6E
                tem(2) = &H1C6F
                tem(3) = &H1C70
                tem(4) = &H1C71
                tem(5) = &H1C72
                tem(6) = &H1C73
            End If
            If n = 2 Then
                Console.WriteLine("SARGE")
                tplace = "3) "
                lram(0) = &H1C80
                lram(1) = &H1C81
                lram(2) = &H1C82
                tem(0) = &H1C79
                tem(1) = &H1C7A
                tem(2) = &H1C7B
                tem(3) = &H1C7C
                tem(4) = &H1C7D
                tem(5) = &H1C7E
                tem(6) = &H1C7F
            End If
            If n = 3 Then
                Console.WriteLine("FLATFOOT")
                tplace = "4) "
                lram(0) = &H1C8C
                lram(1) = &H1C8D
                lram(2) = &H1C8E
                tem(0) = &H1C85
                tem(1) = &H1C86
                tem(2) = &H1C87
                tem(3) = &H1C88
                tem(4) = &H1C89
                tem(5) = &H1C8A
                tem(6) = &H1C8B
            End If
            ' As in the other routines, only the first score position is replaced. The other six
            ' keep the fourth entry's positions; only score(0) is printed.
            If n = 4 Then
                Console.WriteLine()
                Console.WriteLine("JUMP MASTER")
                tplace = ""
                lram(0) = &H1CA0
                lram(1) = &H1CA1
                lram(2) = &H1CA2
                tem(0) = &H1C99
            End If
            FileGet(1, headers(0), lram(0)) 'read ram into initials
            FileGet(1, headers(1), lram(1))
            FileGet(1, headers(2), lram(2))
            FileGet(1, score(0), tem(0)) ' read ram into score
            FileGet(1, score(1), tem(1))
            FileGet(1, score(2), tem(2))
            FileGet(1, score(3), tem(3))
            FileGet(1, score(4), tem(4))
            FileGet(1, score(5), tem(5))
            FileGet(1, score(6), tem(6))
            ' When the second initial byte is zero, the third is cleared too, so a name with a
            ' blank second letter shows no third letter.
            If headers(1) = 0 Then
                headers(2) = 0
            End If
            ' UCase makes lowercase initial codes print as capitals.
            Dim header = UCase(Chr(headers(0)) + Chr(headers(1)) + Chr(headers(2)))
            If n = 4 Then
                Console.WriteLine(tplace + header + "   " + CStr(score(0)) + " RAMP JUMPS")
            Else
                ' Each byte holds a single decimal digit, weighted from 10^6 down to 1. Bytes
                ' 0,1,2,3,4,5,6 give 123,456. The loop pads the text to 9 characters.
                result = FormatNumber((CDbl(Hex(score(0))) * 1000000.0) + (CDbl(Hex(score(1))) * 100000) + (CDbl(Hex(score(2))) * 10000) + (CDbl(Hex(score(3))) * 1000) + (CDbl(Hex(score(4))) * 100) + (CDbl(Hex(score(5))) * 10) + CDbl(Hex(score(6))), 0)
                While Len(result) <= 8
                    result = " " + result
                End While
                Console.WriteLine(tplace + header + "   " + result)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads six ranked entries, then a loop record and a speed record. Ranked initials sit in one
    ''' block of 3-byte groups starting at &amp;H1DCD. Their scores sit in a separate block of
    ''' 4-byte groups starting at &amp;H1DA1.
    ''' </summary>
    Public Sub ckpt_a17()
        Dim lram() As Integer
        Dim headers(2) As Byte
        Dim result, tplace As String
        Dim tem() As Integer
        Dim score(3) As Byte
        ReDim lram(2)
        ReDim tem(3)
        tplace = ""
        ' Eight passes. The first entry gets its own heading, and entries 2 to 6 share the second
        ' heading.
        For n = 0 To 7
            If n = 0 Then
                Console.WriteLine("WORLD RECORD")
                tplace = "1) "
                lram(0) = &H1DCD
                lram(1) = &H1DCE
                lram(2) = &H1DCF
                tem(0) = &H1DA1
                tem(1) = &H1DA2
                tem(2) = &H1DA3
                tem(3) = &H1DA4
            End If
            If n = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                tplace = "2) "
                lram(0) = &H1DD0
                lram(1) = &H1DD1
                lram(2) = &H1DD2
                tem(0) = &H1DA5
                tem(1) = &H1DA6
                tem(2) = &H1DA7
                tem(3) = &H1DA8
            End If
            If n = 2 Then
                tplace = "3) "
                lram(0) = &H1DD3
                lram(1) = &H1DD4
                lram(2) = &H1DD5
                tem(0) = &H1DA9
                tem(1) = &H1DAA
                tem(2) = &H1DAB
                tem(3) = &H1DAC
            End If
            If n = 3 Then
                tplace = "4) "
                lram(0) = &H1DD6
                lram(1) = &H1DD7
                lram(2) = &H1DD8
                tem(0) = &H1DAD
                tem(1) = &H1DAE
                tem(2) = &H1DAF
                tem(3) = &H1DB0
            End If
            If n = 4 Then
                tplace = "5) "
                lram(0) = &H1DD9
                lram(1) = &H1DDA
                lram(2) = &H1DDB
                tem(0) = &H1DB1
                tem(1) = &H1DB2
                tem(2) = &H1DB3
                tem(3) = &H1DB4
            End If
            If n = 5 Then
                tplace = "6) "
                lram(0) = &H1DDC
                lram(1) = &H1DDD
                lram(2) = &H1DDE
                tem(0) = &H1DB5
                tem(1) = &H1DB6
                tem(2) = &H1DB7
                tem(3) = &H1DB8
            End If
            ' The loop and speed records each keep one value byte just before their initials. Only
            ' tem(0) is changed, so tem(1) to tem(3) keep the sixth entry's positions.
            If n = 6 Then
                Console.WriteLine()
                Console.WriteLine("LOOP RECORD")
                tplace = ""
                lram(0) = &H1704
                lram(1) = &H1705
                lram(2) = &H1706
                tem(0) = &H1703
            End If
            If n = 7 Then
                Console.WriteLine()
                Console.WriteLine("SPEED RECORD")
                tplace = ""
                lram(0) = &H170C
                lram(1) = &H170D
                lram(2) = &H170E
                tem(0) = &H170B
            End If
            FileGet(1, headers(0), lram(0)) 'read ram into initials
            FileGet(1, headers(1), lram(1))
            FileGet(1, headers(2), lram(2))
            FileGet(1, score(0), tem(0)) ' read ram into score
            FileGet(1, score(1), tem(1))
            FileGet(1, score(2), tem(2))
            FileGet(1, score(3), tem(3))
            Dim header = Chr(headers(0)) + Chr(headers(1)) + Chr(headers(2))
            ' Four BCD bytes are weighted 10^6, 10^4, 10^2 and 1, giving eight digits. Bytes 00 12
            ' 34 56 give 0 + 120000 + 3400 + 56 = 123,456. The text is padded on the left to 10
            ' characters.
            If n = 0 Or n = 1 Or n = 2 Or n = 3 Or n = 4 Or n = 5 Then
                result = FormatNumber((CDbl(Hex(score(0))) * 1000000.0) + (CDbl(Hex(score(1))) * 10000) + (CDbl(Hex(score(2))) * 100) + (CDbl(Hex(score(3)))), 0)
                While Len(result) <= 9
                    result = " " + result
                End While
                Console.WriteLine(tplace + header + "   " + result)
            End If
            If n = 6 Then
                ' Hex shows the stored BCD byte as its digits, so &H42 prints as 42. Hex drops a
                ' leading zero, so &H07 prints as 7.
                Console.WriteLine(tplace + header + "  " + Hex(score(0)))
            End If
            If n = 7 Then
                ' The speed byte is plain binary. CStr prints its decimal value, so &H3C shows as
                ' 60 MPH.
                Console.WriteLine(tplace + header + "  " + CStr(score(0)) + " MPH")
            End If
        Next
    End Sub
End Module
