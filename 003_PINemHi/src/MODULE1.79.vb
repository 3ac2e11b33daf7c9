' Prints a table of fifteen titled entries, each a name of up to ten characters and a number, read
' one byte at a time from data already open as file number 1. A single running position, temp,
' moves through the data. Each entry's ten name bytes sit at consecutive positions, and its four
' number bytes end eighteen bytes after the last name byte. A step of 8, sometimes with an extra
' signed offset, moves temp to the next entry. Name bytes are cut at the first zero byte, and
' number bytes are combined lowest-position-least-significant and printed right-aligned, except
' for the combo entry, which prints a single byte as a count.
Option Strict Off
Option Explicit On

Partial Module Module1
    ''' <summary>
    ''' The method neither opens nor closes file number 1, so the caller must have it open for
    ''' byte-position reads before calling; all output goes to the console and nothing is returned.
    ''' </summary>
    Public Sub mtl_170h()
        ' Holds the ten byte positions of the current entry's name; every branch that runs
        ' rewrites all ten before the reads below use them.
        Dim lonAddress() As Integer
        Dim temp As Integer
        ' Holds the four positions of the current entry's number, ordered from the highest
        ' position (most significant byte) down to the lowest (least significant byte).
        Dim lngAddress() As Integer
        ' Receives the name bytes read from lonAddress; chrInit2 below receives the number bytes
        ' in lngAddress order, so chrInit2(0) is the most significant.
        Dim chrInit1(9) As Byte
        Dim strName As String
        Dim chrInit2(3) As Byte
        ReDim lonAddress(9)
        ReDim lngAddress(3)
        ' Rank label printed before the name; only iterations 1 to 4 set a non-empty value ("#1 "
        ' to "#4 "), and each later heading resets it to empty.
        Dim preface As String
        preface = ""
        ' Running byte position shared by all fifteen iterations; each branch offsets from where
        ' the previous branch left it, so changing one step shifts every entry after it.
        temp = 14041
        Dim num As Integer
        ' Each value of num selects exactly one branch below, which sets the positions (and
        ' sometimes a heading) before the common read-and-print code at the end of the loop body.
        For num = 0 To 14
            If num = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                preface = ""
                ' Worked example for num = 0: the name bytes are read from positions 14041 through
                ' 14050.
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                ' From the last name byte at 14050, adding 18 gives 14068, the most significant
                ' number byte; counting down leaves temp at 14065, the least significant one,
                ' which the next branch starts from.
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            If num = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                preface = "#1 "
                ' 14065 + 8 = 14073, exactly 32 past 14041, so adjacent entries are 32 bytes
                ' apart: 10 name bytes, 14 bytes skipped, 4 number bytes, then 4 more bytes before
                ' the next name.
                temp = temp + 8
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            If num = 2 Then
                ' Entries #2 to #4 repeat the same 32-byte step, so their names start at 14105,
                ' 14137 and 14169.
                preface = "#2 "
                temp = temp + 8
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            If num = 3 Then
                preface = "#3 "
                temp = temp + 8
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            If num = 4 Then
                preface = "#4 "
                temp = temp + 8
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            If num = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                preface = ""
                ' The combo entry's name starts at 14201, the next 32-byte slot after #4.
                temp = temp + 8
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                ' This position is fixed, not derived from temp, and temp is left at 14210, the
                ' last name byte. lngAddress(1) to (3) keep the previous entry's positions, and
                ' only chrInit2(0) from 14225 is printed for this entry.
                lngAddress(0) = 14225
            End If
            If num = 6 Then
                Console.WriteLine()
                Console.WriteLine("LADY JUSTICE CHAMPION")
                preface = ""
                ' From 14210, adding 23 returns to the 32-byte grid (14233 = 14201 + 32); the
                ' further 160 skips five 32-byte slots, so this name starts at 14393.
                temp = temp + 23
                temp = temp + 160
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            If num = 7 Then
                Console.WriteLine()
                Console.WriteLine("FUEL CHAMPION")
                preface = ""
                temp = temp + 8
                ' The usual +8 would reach 14425; subtracting 64 moves back two slots to 14361, so
                ' from here entries are read out of position order.
                temp = temp - 64
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            If num = 8 Then
                Console.WriteLine()
                Console.WriteLine("SEEK & DESTROY CHAMPION")
                preface = ""
                temp = temp + 8
                ' Starting from 14385, the +8 step and an extra 32 skip one slot, giving 14425 as
                ' the name start.
                temp = temp + 32
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            If num = 9 Then
                Console.WriteLine()
                Console.WriteLine("BLACKENED CHAMPION")
                preface = ""
                temp = temp + 8
                ' Same one-slot skip: 14449 + 8 + 32 = 14489.
                temp = temp + 32
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            If num = 10 Then
                Console.WriteLine()
                Console.WriteLine("CRANK IT UP HIGHEST SCORES")
                Console.WriteLine("FOR WHOM THE BELL TOLLS")
                preface = ""
                temp = temp + 8
                ' 14513 + 8 − 192 = 14329, six slots back from where the plain step would land.
                temp = temp - 192
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            If num = 11 Then
                Console.WriteLine()
                Console.WriteLine("FADE TO BLACK")
                preface = ""
                temp = temp + 8
                ' 14353 + 8 − 64 = 14297, two slots back.
                temp = temp - 64
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            If num = 12 Then
                Console.WriteLine()
                Console.WriteLine("BATTERY")
                preface = ""
                temp = temp + 8
                ' 14321 + 8 − 96 = 14233, three slots back, the slot directly after the combo
                ' entry's name at 14201.
                temp = temp - 96
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            If num = 13 Then
                Console.WriteLine()
                Console.WriteLine("ENTER SANDMAN")
                preface = ""
                ' Plain 32-byte step with no extra offset: 14257 + 8 = 14265.
                temp = temp + 8
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            If num = 14 Then
                Console.WriteLine()
                Console.WriteLine("THE END OF THE LINE")
                preface = ""
                temp = temp + 8
                ' 14289 + 8 + 160 = 14457, five slots forward.
                temp = temp + 160
                lonAddress(0) = temp
                temp = temp + 1
                lonAddress(1) = temp
                temp = temp + 1
                lonAddress(2) = temp
                temp = temp + 1
                lonAddress(3) = temp
                temp = temp + 1
                lonAddress(4) = temp
                temp = temp + 1
                lonAddress(5) = temp
                temp = temp + 1
                lonAddress(6) = temp
                temp = temp + 1
                lonAddress(7) = temp
                temp = temp + 1
                lonAddress(8) = temp
                temp = temp + 1
                lonAddress(9) = temp
                temp = temp + 18
                lngAddress(0) = temp
                temp = temp - 1
                lngAddress(1) = temp
                temp = temp - 1
                lngAddress(2) = temp
                temp = temp - 1
                lngAddress(3) = temp
            End If
            ' Each FileGet reads one byte at the given absolute 1-based position, so the reads do
            ' not depend on earlier file position. All fourteen reads run on every iteration,
            ' including the combo entry.
            FileGet(1, chrInit1(0), lonAddress(0))
            FileGet(1, chrInit1(1), lonAddress(1))
            FileGet(1, chrInit1(2), lonAddress(2))
            FileGet(1, chrInit1(3), lonAddress(3))
            FileGet(1, chrInit1(4), lonAddress(4))
            FileGet(1, chrInit1(5), lonAddress(5))
            FileGet(1, chrInit1(6), lonAddress(6))
            FileGet(1, chrInit1(7), lonAddress(7))
            FileGet(1, chrInit1(8), lonAddress(8))
            FileGet(1, chrInit1(9), lonAddress(9))
            ' Number bytes are read from the highest position down, so chrInit2(0) gets the most
            ' significant byte and chrInit2(3) the least.
            FileGet(1, chrInit2(0), lngAddress(0))
            FileGet(1, chrInit2(1), lngAddress(1))
            FileGet(1, chrInit2(2), lngAddress(2))
            FileGet(1, chrInit2(3), lngAddress(3))
            Dim changeto As Integer
            ' Once set to 1 by a zero byte, changeto stays 1 for the rest of this name, because it
            ' is reset only here, once per entry.
            changeto = 0
            Dim counter As Integer
            ' Treats the name as zero-terminated. For bytes A, B, 0, C the C is zeroed, giving
            ' "AB" and not "ABC" after nulls are removed below.
            For counter = 0 To 9
                If chrInit1(counter) = 0 Then changeto = 1
                If changeto = 1 Then chrInit1(counter) = 0
            Next counter
            ' Chr turns each byte into a character, and zero bytes become vbNullChar here.
            strName = Chr(chrInit1(0)) & Chr(chrInit1(1)) & Chr(chrInit1(2)) & Chr(chrInit1(3)) & Chr(chrInit1(4)) & Chr(chrInit1(5)) & Chr(chrInit1(6)) & Chr(chrInit1(7)) & Chr(chrInit1(8)) & Chr(chrInit1(9))
            ' Dropping the null characters gives a name of 0 to 10 characters. A name with no zero
            ' byte keeps all ten, and a leading zero gives an empty string.
            strName = Replace(strName, vbNullChar, "")
            ' The combo entry prints only the single byte read from 14225, as a decimal count from
            ' 0 to 255.
            If num = 5 Then Console.WriteLine(strName & "   " & CStr(chrInit2(0)) & " COMBOS")
            Dim StrScore As String
            ' True for every num except 5, so every entry but the combo gets a full four-byte
            ' number.
            If num = 0 Or num = 1 Or num = 2 Or num = 3 Or num = 4 Or num = 6 Or num = 7 Or num = 8 Or num = 9 Or num = 10 Or num = 11 Or num = 12 Or num = 13 Or num = 14 Then
                ' The Long literal and the / operator give a Double equal to chrInit2(0) ×
                ' 16777216, so the total is b0·2^24 + b1·2^16 + b2·2^8 + b3, from 0 to
                ' 4,294,967,295 without Integer overflow. Example: bytes 0, 1, 2, 3 give 65536 +
                ' 512 + 3 = 66051. FormatNumber renders it with no decimals and the culture's
                ' group separator, e.g. "66,051".
                StrScore = FormatNumber(((chrInit2(0) * 16777216000) / 1000) + (chrInit2(1) * 65536) + (chrInit2(2) * 256) + chrInit2(3), 0)
                ' Left-pads until the length is 15 so numbers right-align; "66,051" gains nine
                ' spaces, and even the 13-character maximum "4,294,967,295" gains two.
                While Len(StrScore) <= 14
                    StrScore = " " & StrScore
                End While
                ' The line holds the rank label (empty outside #1 to #4), the name, three spaces,
                ' then the padded number.
                Console.WriteLine(preface & strName & "   " & StrScore)
            End If
        Next num
    End Sub
End Module
