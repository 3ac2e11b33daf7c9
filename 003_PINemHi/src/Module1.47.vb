' Prints five-entry ranked tables to the console by reading single bytes at fixed positions from
' the file open as file number 1. Each entry takes 13 consecutive positions. The first six bytes
' pair up by their low nibbles into a three-character name, and the next seven are read as decimal
' digits of a score. All five routines read the same positions in the same way and differ only in
' the heading they print first. They share nothing but that open file, which none of them opens or
' closes, so the caller must open file 1 before calling any of them.
Partial Module Module1

    ''' <summary>
    ''' Walks ranks 1 to 5 and prints one line per rank under the heading. Rank n starts at position
    ''' &amp;HB8 + 13*(n-1), and rank 5's last score byte is at &amp;HF8.
    ''' </summary>
    Public Sub excalibr()
        Dim i As Integer
        Dim prefix As String
        ' Receives the six name bytes; only the low nibble of each survives the shifts below.
        Dim trd(0 To 5) As Byte
        Dim chrs As String
        Dim loc1() As Integer
        ' Receives the seven score bytes, most significant digit first.
        Dim scr(0 To 6) As Byte
        Dim loc2() As Integer
        Dim score As String
        ' Sizes the position tables to match trd and scr one for one: six name positions and seven
        ' score positions.
        ReDim loc1(0 To 5), loc2(0 To 6)
        prefix = ""
        ' Every pass overwrites all thirteen positions before reading, so nothing from one rank
        ' carries into the next.
        For i = 0 To 4
            ' The heading is written only on the first pass, so it appears once, above rank 1.
            If i = 0 Then
                Console.WriteLine("CONQUERORS")
                prefix = "1) "
                ' Rank 1: name bytes at &HB8..&HBD, score bytes right after at &HBE..&HC4.
                loc1(0) = &HB8
                loc1(1) = &HB9
                loc1(2) = &HBA
                loc1(3) = &HBB
                loc1(4) = &HBC
                loc1(5) = &HBD
                loc2(0) = &HBE
                loc2(1) = &HBF
                loc2(2) = &HC0
                loc2(3) = &HC1
                loc2(4) = &HC2
                loc2(5) = &HC3
                loc2(6) = &HC4
            End If
            If i = 1 Then
                prefix = "2) "
                ' Rank 2 starts 13 positions later: &HB8 + 13 = &HC5.
                loc1(0) = &HC5
                loc1(1) = &HC6
                loc1(2) = &HC7
                loc1(3) = &HC8
                loc1(4) = &HC9
                loc1(5) = &HCA
                loc2(0) = &HCB
                loc2(1) = &HCC
                loc2(2) = &HCD
                loc2(3) = &HCE
                loc2(4) = &HCF
                loc2(5) = &HD0
                loc2(6) = &HD1
            End If
            If i = 2 Then
                prefix = "3) "
                ' &HC5 + 13 = &HD2; the same 13-byte stride continues for the remaining ranks.
                loc1(0) = &HD2
                loc1(1) = &HD3
                loc1(2) = &HD4
                loc1(3) = &HD5
                loc1(4) = &HD6
                loc1(5) = &HD7
                loc2(0) = &HD8
                loc2(1) = &HD9
                loc2(2) = &HDA
                loc2(3) = &HDB
                loc2(4) = &HDC
                loc2(5) = &HDD
                loc2(6) = &HDE
            End If
            If i = 3 Then
                prefix = "4) "
                loc1(0) = &HDF
                loc1(1) = &HE0
                loc1(2) = &HE1
                loc1(3) = &HE2
                loc1(4) = &HE3
                loc1(5) = &HE4
                loc2(0) = &HE5
                loc2(1) = &HE6
                loc2(2) = &HE7
                loc2(3) = &HE8
                loc2(4) = &HE9
                loc2(5) = &HEA
                loc2(6) = &HEB
            End If
            If i = 4 Then
                prefix = "5) "
                ' Last rank: &HEC + 12 = &HF8 is the final byte read by this routine.
                loc1(0) = &HEC
                loc1(1) = &HED
                loc1(2) = &HEE
                loc1(3) = &HEF
                loc1(4) = &HF0
                loc1(5) = &HF1
                loc2(0) = &HF2
                loc2(1) = &HF3
                loc2(2) = &HF4
                loc2(3) = &HF5
                loc2(4) = &HF6
                loc2(5) = &HF7
                loc2(6) = &HF8
            End If
            ' Each call reads one byte from file 1 at the given position into the array element.
            ' The file must already be open under that number.
            FileGet(1, trd(0), loc1(0))
            FileGet(1, trd(1), loc1(1))
            FileGet(1, trd(2), loc1(2))
            FileGet(1, trd(3), loc1(3))
            FileGet(1, trd(4), loc1(4))
            FileGet(1, trd(5), loc1(5))
            ' Score bytes immediately follow the name bytes of the same entry.
            FileGet(1, scr(0), loc2(0))
            FileGet(1, scr(1), loc2(1))
            FileGet(1, scr(2), loc2(2))
            FileGet(1, scr(3), loc2(3))
            FileGet(1, scr(4), loc2(4))
            FileGet(1, scr(5), loc2(5))
            FileGet(1, scr(6), loc2(6))
            ' Shifting a Byte left by 4 drops the high nibble and moves the low nibble up, so &H34
            ' becomes &H40.
            trd(0) = CType(trd(0) << 4, Byte)
            trd(1) = CType(trd(1) << 4, Byte)
            ' Left then right by 4 clears the high nibble and keeps the low one, so &H41 becomes
            ' &H01.
            trd(1) = CType(trd(1) >> 4, Byte)
            trd(2) = CType(trd(2) << 4, Byte)
            trd(3) = CType(trd(3) << 4, Byte)
            trd(3) = CType(trd(3) >> 4, Byte)
            trd(4) = CType(trd(4) << 4, Byte)
            trd(5) = CType(trd(5) << 4, Byte)
            trd(5) = CType(trd(5) >> 4, Byte)
            ' Treats each byte as one decimal digit and appends a fixed trailing zero through the
            ' *10 weight on the last byte. Digits 0,1,2,3,4,5,6 give 1,234,560. FormatNumber with
            ' 0 decimals adds the current culture's group separators, giving, for example,
            ' "1,234,560".
            score = FormatNumber((scr(0) * 10000000 + scr(1) * 1000000 + scr(2) * 100000 + scr(3) * 10000 + scr(4) * 1000 + scr(5) * 100 + scr(6) * 10), 0)
            ' Each character code is a high nibble plus a low nibble, so the sum never exceeds
            ' &HFF and the Byte conversion cannot overflow. For example, stored bytes &H04 and
            ' &H01 give &H40 + &H01 = &H41, which is "A".
            chrs = CStr(Chr(CType(trd(0) + trd(1), Byte))) & CStr(Chr(CType(trd(2) + trd(3), Byte))) & CStr(Chr(CType(trd(4) + trd(5), Byte)))
            ' Left-pads with spaces until the score is at least ten characters, so the scores line
            ' up on the right. "1,234,560" gets one space, and a string already ten or more
            ' characters long is left unchanged.
            Do Until Len(score) > 9
                score = " " & score
            Loop
            ' Each line is the rank prefix, the three-character name, three spaces, and the padded
            ' score.
            Console.WriteLine(prefix & chrs & "   " & score)
        Next i
    End Sub

    ''' <summary>
    ''' Same table layout, positions and decoding as the other routines in this module; only the
    ''' heading text differs.
    ''' </summary>
    Public Sub badgirls()
        Dim i As Integer
        Dim prefix As String
        Dim trd(0 To 5) As Byte
        Dim chrs As String
        Dim loc1() As Integer
        Dim scr(0 To 6) As Byte
        Dim loc2() As Integer
        Dim score As String
        ' The position arrays get exactly one slot per byte read: six for the name, seven for the
        ' score.
        ReDim loc1(0 To 5), loc2(0 To 6)
        prefix = ""
        ' Five passes, one per rank; the prefix and all positions are reassigned on each pass.
        For i = 0 To 4
            If i = 0 Then
                ' Printed once, ahead of the first ranked line.
                Console.WriteLine("BAD GIRLS & DUDES")
                prefix = "1) "
                ' The name for rank 1 starts at &HB8, and its score follows at &HBE.
                loc1(0) = &HB8
                loc1(1) = &HB9
                loc1(2) = &HBA
                loc1(3) = &HBB
                loc1(4) = &HBC
                loc1(5) = &HBD
                loc2(0) = &HBE
                loc2(1) = &HBF
                loc2(2) = &HC0
                loc2(3) = &HC1
                loc2(4) = &HC2
                loc2(5) = &HC3
                loc2(6) = &HC4
            End If
            If i = 1 Then
                prefix = "2) "
                ' The stride is 13 bytes per rank: &HB8 + 13 = &HC5.
                loc1(0) = &HC5
                loc1(1) = &HC6
                loc1(2) = &HC7
                loc1(3) = &HC8
                loc1(4) = &HC9
                loc1(5) = &HCA
                loc2(0) = &HCB
                loc2(1) = &HCC
                loc2(2) = &HCD
                loc2(3) = &HCE
                loc2(4) = &HCF
                loc2(5) = &HD0
                loc2(6) = &HD1
            End If
            If i = 2 Then
                prefix = "3) "
                loc1(0) = &HD2
                loc1(1) = &HD3
                loc1(2) = &HD4
                loc1(3) = &HD5
                loc1(4) = &HD6
                loc1(5) = &HD7
                loc2(0) = &HD8
                loc2(1) = &HD9
                loc2(2) = &HDA
                loc2(3) = &HDB
                loc2(4) = &HDC
                loc2(5) = &HDD
                loc2(6) = &HDE
            End If
            If i = 3 Then
                prefix = "4) "
                loc1(0) = &HDF
                loc1(1) = &HE0
                loc1(2) = &HE1
                loc1(3) = &HE2
                loc1(4) = &HE3
                loc1(5) = &HE4
                loc2(0) = &HE5
                loc2(1) = &HE6
                loc2(2) = &HE7
                loc2(3) = &HE8
                loc2(4) = &HE9
                loc2(5) = &HEA
                loc2(6) = &HEB
            End If
            If i = 4 Then
                prefix = "5) "
                ' Fifth rank; its score ends at &HF8.
                loc1(0) = &HEC
                loc1(1) = &HED
                loc1(2) = &HEE
                loc1(3) = &HEF
                loc1(4) = &HF0
                loc1(5) = &HF1
                loc2(0) = &HF2
                loc2(1) = &HF3
                loc2(2) = &HF4
                loc2(3) = &HF5
                loc2(4) = &HF6
                loc2(5) = &HF7
                loc2(6) = &HF8
            End If
            ' Reads the thirteen bytes of the current rank from file 1, which the caller must have
            ' opened.
            FileGet(1, trd(0), loc1(0))
            FileGet(1, trd(1), loc1(1))
            FileGet(1, trd(2), loc1(2))
            FileGet(1, trd(3), loc1(3))
            FileGet(1, trd(4), loc1(4))
            FileGet(1, trd(5), loc1(5))
            FileGet(1, scr(0), loc2(0))
            FileGet(1, scr(1), loc2(1))
            FileGet(1, scr(2), loc2(2))
            FileGet(1, scr(3), loc2(3))
            FileGet(1, scr(4), loc2(4))
            FileGet(1, scr(5), loc2(5))
            FileGet(1, scr(6), loc2(6))
            ' Bytes 0, 2 and 4 keep only their low nibble, shifted into the high half of the
            ' character code.
            trd(0) = CType(trd(0) << 4, Byte)
            trd(1) = CType(trd(1) << 4, Byte)
            ' Bytes 1, 3 and 5 keep only their low nibble, in place.
            trd(1) = CType(trd(1) >> 4, Byte)
            trd(2) = CType(trd(2) << 4, Byte)
            trd(3) = CType(trd(3) << 4, Byte)
            trd(3) = CType(trd(3) >> 4, Byte)
            trd(4) = CType(trd(4) << 4, Byte)
            trd(5) = CType(trd(5) << 4, Byte)
            trd(5) = CType(trd(5) >> 4, Byte)
            ' The last byte is weighted by 10, so a printed score always ends in zero; all-zero
            ' digits give "0".
            score = FormatNumber((scr(0) * 10000000 + scr(1) * 1000000 + scr(2) * 100000 + scr(3) * 10000 + scr(4) * 1000 + scr(5) * 100 + scr(6) * 10), 0)
            ' Joins the nibble pairs into three characters, for example &H50 + &H0A = &H5A.
            chrs = CStr(Chr(CType(trd(0) + trd(1), Byte))) & CStr(Chr(CType(trd(2) + trd(3), Byte))) & CStr(Chr(CType(trd(4) + trd(5), Byte)))
            ' A score of "0" is padded with nine spaces to reach ten characters.
            Do Until Len(score) > 9
                score = " " & score
            Loop
            Console.WriteLine(prefix & chrs & "   " & score)
        Next i
    End Sub

    ''' <summary>
    ''' Prints this table's heading, then five ranked name and score lines, from the same byte
    ''' positions used by the other routines.
    ''' </summary>
    Public Sub robowars()
        Dim i As Integer
        Dim prefix As String
        Dim trd(0 To 5) As Byte
        Dim chrs As String
        Dim loc1() As Integer
        Dim scr(0 To 6) As Byte
        Dim loc2() As Integer
        Dim score As String
        ' ReDim fixes the lower bounds at 0, so indexes line up with trd and scr.
        ReDim loc1(0 To 5), loc2(0 To 6)
        prefix = ""
        ' Exactly five entries are read; the stride of 13 positions per rank is set by the
        ' constants below.
        For i = 0 To 4
            If i = 0 Then
                ' The heading precedes rank 1 only.
                Console.WriteLine("ROBO-WARRIORS")
                prefix = "1) "
                ' Rank 1 name bytes run from &HB8 to &HBD.
                loc1(0) = &HB8
                loc1(1) = &HB9
                loc1(2) = &HBA
                loc1(3) = &HBB
                loc1(4) = &HBC
                loc1(5) = &HBD
                loc2(0) = &HBE
                loc2(1) = &HBF
                loc2(2) = &HC0
                loc2(3) = &HC1
                loc2(4) = &HC2
                loc2(5) = &HC3
                loc2(6) = &HC4
            End If
            If i = 1 Then
                prefix = "2) "
                loc1(0) = &HC5
                loc1(1) = &HC6
                loc1(2) = &HC7
                loc1(3) = &HC8
                loc1(4) = &HC9
                loc1(5) = &HCA
                loc2(0) = &HCB
                loc2(1) = &HCC
                loc2(2) = &HCD
                loc2(3) = &HCE
                loc2(4) = &HCF
                loc2(5) = &HD0
                loc2(6) = &HD1
            End If
            If i = 2 Then
                prefix = "3) "
                loc1(0) = &HD2
                loc1(1) = &HD3
                loc1(2) = &HD4
                loc1(3) = &HD5
                loc1(4) = &HD6
                loc1(5) = &HD7
                loc2(0) = &HD8
                loc2(1) = &HD9
                loc2(2) = &HDA
                loc2(3) = &HDB
                loc2(4) = &HDC
                loc2(5) = &HDD
                loc2(6) = &HDE
            End If
            If i = 3 Then
                prefix = "4) "
                loc1(0) = &HDF
                loc1(1) = &HE0
                loc1(2) = &HE1
                loc1(3) = &HE2
                loc1(4) = &HE3
                loc1(5) = &HE4
                loc2(0) = &HE5
                loc2(1) = &HE6
                loc2(2) = &HE7
                loc2(3) = &HE8
                loc2(4) = &HE9
                loc2(5) = &HEA
                loc2(6) = &HEB
            End If
            If i = 4 Then
                prefix = "5) "
                loc1(0) = &HEC
                loc1(1) = &HED
                loc1(2) = &HEE
                loc1(3) = &HEF
                loc1(4) = &HF0
                loc1(5) = &HF1
                loc2(0) = &HF2
                loc2(1) = &HF3
                loc2(2) = &HF4
                loc2(3) = &HF5
                loc2(4) = &HF6
                loc2(5) = &HF7
                loc2(6) = &HF8
            End If
            ' One byte per call from file 1; positions come from the tables filled above for this
            ' rank.
            FileGet(1, trd(0), loc1(0))
            FileGet(1, trd(1), loc1(1))
            FileGet(1, trd(2), loc1(2))
            FileGet(1, trd(3), loc1(3))
            FileGet(1, trd(4), loc1(4))
            FileGet(1, trd(5), loc1(5))
            FileGet(1, scr(0), loc2(0))
            FileGet(1, scr(1), loc2(1))
            FileGet(1, scr(2), loc2(2))
            FileGet(1, scr(3), loc2(3))
            FileGet(1, scr(4), loc2(4))
            FileGet(1, scr(5), loc2(5))
            FileGet(1, scr(6), loc2(6))
            ' Byte shifts wrap within eight bits, which is what discards the high nibble here.
            trd(0) = CType(trd(0) << 4, Byte)
            trd(1) = CType(trd(1) << 4, Byte)
            trd(1) = CType(trd(1) >> 4, Byte)
            trd(2) = CType(trd(2) << 4, Byte)
            trd(3) = CType(trd(3) << 4, Byte)
            trd(3) = CType(trd(3) >> 4, Byte)
            trd(4) = CType(trd(4) << 4, Byte)
            trd(5) = CType(trd(5) << 4, Byte)
            trd(5) = CType(trd(5) >> 4, Byte)
            ' Digit bytes 1,0,0,0,0,0,0 give 10,000,000, the largest place value before the fixed
            ' trailing zero.
            score = FormatNumber((scr(0) * 10000000 + scr(1) * 1000000 + scr(2) * 100000 + scr(3) * 10000 + scr(4) * 1000 + scr(5) * 100 + scr(6) * 10), 0)
            ' The three characters come from the pairs (0,1), (2,3) and (4,5).
            chrs = CStr(Chr(CType(trd(0) + trd(1), Byte))) & CStr(Chr(CType(trd(2) + trd(3), Byte))) & CStr(Chr(CType(trd(4) + trd(5), Byte)))
            ' Pads on the left only, so a string of ten or more characters is never cut.
            Do Until Len(score) > 9
                score = " " & score
            Loop
            Console.WriteLine(prefix & chrs & "   " & score)
        Next i
    End Sub

    ''' <summary>
    ''' Decodes and prints the five ranked entries under its own heading, reading the same positions
    ''' as the other routines.
    ''' </summary>
    Public Sub diamond()
        Dim i As Integer
        Dim prefix As String
        Dim trd(0 To 5) As Byte
        Dim chrs As String
        Dim loc1() As Integer
        Dim scr(0 To 6) As Byte
        Dim loc2() As Integer
        Dim score As String
        ' The arrays are sized here rather than in the declarations; the bounds match the number
        ' of bytes per field.
        ReDim loc1(0 To 5), loc2(0 To 6)
        prefix = ""
        ' Ranks 1 to 5; each pass prints one line.
        For i = 0 To 4
            If i = 0 Then
                ' Written before the first entry's line.
                Console.WriteLine("CARD SHARKS")
                prefix = "1) "
                ' Rank 1 occupies &HB8..&HC4, thirteen bytes in all.
                loc1(0) = &HB8
                loc1(1) = &HB9
                loc1(2) = &HBA
                loc1(3) = &HBB
                loc1(4) = &HBC
                loc1(5) = &HBD
                loc2(0) = &HBE
                loc2(1) = &HBF
                loc2(2) = &HC0
                loc2(3) = &HC1
                loc2(4) = &HC2
                loc2(5) = &HC3
                loc2(6) = &HC4
            End If
            If i = 1 Then
                prefix = "2) "
                loc1(0) = &HC5
                loc1(1) = &HC6
                loc1(2) = &HC7
                loc1(3) = &HC8
                loc1(4) = &HC9
                loc1(5) = &HCA
                loc2(0) = &HCB
                loc2(1) = &HCC
                loc2(2) = &HCD
                loc2(3) = &HCE
                loc2(4) = &HCF
                loc2(5) = &HD0
                loc2(6) = &HD1
            End If
            If i = 2 Then
                prefix = "3) "
                loc1(0) = &HD2
                loc1(1) = &HD3
                loc1(2) = &HD4
                loc1(3) = &HD5
                loc1(4) = &HD6
                loc1(5) = &HD7
                loc2(0) = &HD8
                loc2(1) = &HD9
                loc2(2) = &HDA
                loc2(3) = &HDB
                loc2(4) = &HDC
                loc2(5) = &HDD
                loc2(6) = &HDE
            End If
            If i = 3 Then
                prefix = "4) "
                loc1(0) = &HDF
                loc1(1) = &HE0
                loc1(2) = &HE1
                loc1(3) = &HE2
                loc1(4) = &HE3
                loc1(5) = &HE4
                loc2(0) = &HE5
                loc2(1) = &HE6
                loc2(2) = &HE7
                loc2(3) = &HE8
                loc2(4) = &HE9
                loc2(5) = &HEA
                loc2(6) = &HEB
            End If
            If i = 4 Then
                prefix = "5) "
                loc1(0) = &HEC
                loc1(1) = &HED
                loc1(2) = &HEE
                loc1(3) = &HEF
                loc1(4) = &HF0
                loc1(5) = &HF1
                loc2(0) = &HF2
                loc2(1) = &HF3
                loc2(2) = &HF4
                loc2(3) = &HF5
                loc2(4) = &HF6
                loc2(5) = &HF7
                loc2(6) = &HF8
            End If
            ' File 1 must be open before this routine is called; this routine does not open or
            ' close it.
            FileGet(1, trd(0), loc1(0))
            FileGet(1, trd(1), loc1(1))
            FileGet(1, trd(2), loc1(2))
            FileGet(1, trd(3), loc1(3))
            FileGet(1, trd(4), loc1(4))
            FileGet(1, trd(5), loc1(5))
            FileGet(1, scr(0), loc2(0))
            FileGet(1, scr(1), loc2(1))
            FileGet(1, scr(2), loc2(2))
            FileGet(1, scr(3), loc2(3))
            FileGet(1, scr(4), loc2(4))
            FileGet(1, scr(5), loc2(5))
            FileGet(1, scr(6), loc2(6))
            ' The shift pairs below build one character code from two stored bytes.
            trd(0) = CType(trd(0) << 4, Byte)
            trd(1) = CType(trd(1) << 4, Byte)
            trd(1) = CType(trd(1) >> 4, Byte)
            trd(2) = CType(trd(2) << 4, Byte)
            trd(3) = CType(trd(3) << 4, Byte)
            trd(3) = CType(trd(3) >> 4, Byte)
            trd(4) = CType(trd(4) << 4, Byte)
            trd(5) = CType(trd(5) << 4, Byte)
            trd(5) = CType(trd(5) >> 4, Byte)
            ' Place values run from 10,000,000 down to 10 across the seven bytes.
            score = FormatNumber((scr(0) * 10000000 + scr(1) * 1000000 + scr(2) * 100000 + scr(3) * 10000 + scr(4) * 1000 + scr(5) * 100 + scr(6) * 10), 0)
            ' Chr turns each combined byte into one character; a code of &H20 prints as a space.
            chrs = CStr(Chr(CType(trd(0) + trd(1), Byte))) & CStr(Chr(CType(trd(2) + trd(3), Byte))) & CStr(Chr(CType(trd(4) + trd(5), Byte)))
            ' Keeps the score column at least ten characters wide.
            Do Until Len(score) > 9
                score = " " & score
            Loop
            Console.WriteLine(prefix & chrs & "   " & score)
        Next i
    End Sub

    ''' <summary>
    ''' Reads the five ranked entries and prints them under its own heading, with the same decoding
    ''' and layout as the other routines.
    ''' </summary>
    Public Sub victory()
        Dim i As Integer
        Dim prefix As String
        Dim trd(0 To 5) As Byte
        Dim chrs As String
        Dim loc1() As Integer
        Dim scr(0 To 6) As Byte
        Dim loc2() As Integer
        Dim score As String
        ' The position tables are sized to six and seven entries, matching the name and score byte
        ' arrays.
        ReDim loc1(0 To 5), loc2(0 To 6)
        prefix = ""
        ' Five iterations; the positions for iteration i start at &HB8 + 13*i.
        For i = 0 To 4
            If i = 0 Then
                ' The heading is printed only once, at the start.
                Console.WriteLine("THE VICTORS")
                prefix = "1) "
                ' First entry: name bytes start at &HB8.
                loc1(0) = &HB8
                loc1(1) = &HB9
                loc1(2) = &HBA
                loc1(3) = &HBB
                loc1(4) = &HBC
                loc1(5) = &HBD
                loc2(0) = &HBE
                loc2(1) = &HBF
                loc2(2) = &HC0
                loc2(3) = &HC1
                loc2(4) = &HC2
                loc2(5) = &HC3
                loc2(6) = &HC4
            End If
            If i = 1 Then
                prefix = "2) "
                loc1(0) = &HC5
                loc1(1) = &HC6
                loc1(2) = &HC7
                loc1(3) = &HC8
                loc1(4) = &HC9
                loc1(5) = &HCA
                loc2(0) = &HCB
                loc2(1) = &HCC
                loc2(2) = &HCD
                loc2(3) = &HCE
                loc2(4) = &HCF
                loc2(5) = &HD0
                loc2(6) = &HD1
            End If
            If i = 2 Then
                prefix = "3) "
                loc1(0) = &HD2
                loc1(1) = &HD3
                loc1(2) = &HD4
                loc1(3) = &HD5
                loc1(4) = &HD6
                loc1(5) = &HD7
                loc2(0) = &HD8
                loc2(1) = &HD9
                loc2(2) = &HDA
                loc2(3) = &HDB
                loc2(4) = &HDC
                loc2(5) = &HDD
                loc2(6) = &HDE
            End If
            If i = 3 Then
                prefix = "4) "
                loc1(0) = &HDF
                loc1(1) = &HE0
                loc1(2) = &HE1
                loc1(3) = &HE2
                loc1(4) = &HE3
                loc1(5) = &HE4
                loc2(0) = &HE5
                loc2(1) = &HE6
                loc2(2) = &HE7
                loc2(3) = &HE8
                loc2(4) = &HE9
                loc2(5) = &HEA
                loc2(6) = &HEB
            End If
            If i = 4 Then
                prefix = "5) "
                loc1(0) = &HEC
                loc1(1) = &HED
                loc1(2) = &HEE
                loc1(3) = &HEF
                loc1(4) = &HF0
                loc1(5) = &HF1
                loc2(0) = &HF2
                loc2(1) = &HF3
                loc2(2) = &HF4
                loc2(3) = &HF5
                loc2(4) = &HF6
                loc2(5) = &HF7
                loc2(6) = &HF8
            End If
            ' Name bytes are read first, then score bytes, all from file 1.
            FileGet(1, trd(0), loc1(0))
            FileGet(1, trd(1), loc1(1))
            FileGet(1, trd(2), loc1(2))
            FileGet(1, trd(3), loc1(3))
            FileGet(1, trd(4), loc1(4))
            FileGet(1, trd(5), loc1(5))
            FileGet(1, scr(0), loc2(0))
            FileGet(1, scr(1), loc2(1))
            FileGet(1, scr(2), loc2(2))
            FileGet(1, scr(3), loc2(3))
            FileGet(1, scr(4), loc2(4))
            FileGet(1, scr(5), loc2(5))
            FileGet(1, scr(6), loc2(6))
            ' A nibble shift truncates to eight bits, so &HF7 becomes &H70.
            trd(0) = CType(trd(0) << 4, Byte)
            trd(1) = CType(trd(1) << 4, Byte)
            trd(1) = CType(trd(1) >> 4, Byte)
            trd(2) = CType(trd(2) << 4, Byte)
            trd(3) = CType(trd(3) << 4, Byte)
            trd(3) = CType(trd(3) >> 4, Byte)
            trd(4) = CType(trd(4) << 4, Byte)
            trd(5) = CType(trd(5) << 4, Byte)
            trd(5) = CType(trd(5) >> 4, Byte)
            ' Digits 9,9,9,9,9,9,9 give 99,999,990, which formats to ten characters and gets no
            ' padding.
            score = FormatNumber((scr(0) * 10000000 + scr(1) * 1000000 + scr(2) * 100000 + scr(3) * 10000 + scr(4) * 1000 + scr(5) * 100 + scr(6) * 10), 0)
            ' Each character code is the high nibble from bytes 0, 2 and 4 plus the low nibble
            ' from bytes 1, 3 and 5.
            chrs = CStr(Chr(CType(trd(0) + trd(1), Byte))) & CStr(Chr(CType(trd(2) + trd(3), Byte))) & CStr(Chr(CType(trd(4) + trd(5), Byte)))
            ' Scores shorter than ten characters gain leading spaces until they reach ten.
            Do Until Len(score) > 9
                score = " " & score
            Loop
            ' Prints the rank, the name, a three-space gap and the right-aligned score.
            Console.WriteLine(prefix & chrs & "   " & score)
        Next i
    End Sub

End Module
