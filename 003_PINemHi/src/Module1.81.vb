' Reads fixed-size entries from file number 1 and prints them to the console, each as a name and a
' number. Both subs use one layout: every entry spans 32 positions, with up to ten name bytes at
' offsets 0–9 and a four-byte score at offsets 24–27, least significant byte at the lowest
' position. A running position A is moved from entry to entry, and each pass fills position arrays
' and then reads single bytes with FileGet. The name is cut at its first zero byte, and the score
' is rebuilt, grouped and right-aligned in 15 characters. The first sub visits fifteen entries out
' of storage order; the second reads five consecutive ones.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module Module1

    ''' <summary>
    ''' Prints fifteen sections from fifteen 32-position slots, 13977 through 14425, reading each
    ''' slot once but out of storage order. Each case first moves A from where the previous case
    ''' stopped to the start of its own slot, then fills the positions that the shared reads below
    ''' use.
    ''' </summary>
    Sub mtl_163h()
        Dim MODE As Integer
        Dim A As Integer
        Dim sNum, sName As String
        Dim arrNum() As Integer
        ' FileGet with a Byte target reads one byte per call, so the name takes ten calls and the
        ' score four.
        Dim arrName(9) As Byte
        Dim arrNumb() As Integer
        Dim arrScore(3) As Byte

        Dim HCScore As String
        ' arrNum holds the ten name positions and arrNumb the four score positions. Each case
        ' rewrites them before the reads, except the combo case, which sets only one score
        ' position.
        ReDim arrNum(9)
        ReDim arrNumb(3)
        sNum = ""
        ' A is the running read position. Most cases leave it at offset 24 of their slot (the
        ' lowest score byte), so the next case adds 8 to reach the start of the following slot.
        A = 13977 : For MODE = 0 To 14
            If MODE = 0 Then
                System.Console.WriteLine("GRAND CHAMPION")
                sNum = ""
                ' The name occupies offsets 0–9 of the slot, 13977–13986 here.
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                ' From the last name byte, +18 reaches offset 27, the highest score byte: 13986 +
                ' 18 = 14004.
                arrNum(9) = A : A = A + 18
                ' Score positions are filled downward (14004, 14003, 14002, 14001), so arrScore(0)
                ' comes from the highest position and is weighted as the most significant byte
                ' below.
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGH SCORES")
                sNum = "#1 "
                ' 14001 + 8 = 14009, the start of the next slot; ranks #1 to #4 therefore sit at
                ' 14009, 14041, 14073 and 14105.
                A = A + 8
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 2 Then
                sNum = "#2 "
                A = A + 8
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 3 Then
                sNum = "#3 "
                A = A + 8
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 4 Then
                sNum = "#4 "
                A = A + 8
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 5 Then
                System.Console.WriteLine()
                System.Console.WriteLine("COMBO CHAMPION")
                sNum = ""
                ' 14129 + 8 = 14137. Unlike the other cases, A stops at offset 9 (14146) and is
                ' not moved on to the score.
                A = A + 8
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A
                ' Only offset 24 (14137 + 24) is set, which other entries use for their least
                ' significant score byte. arrNumb(1) to (3) keep the previous case's positions and
                ' are still read, but only arrScore(0) is printed for this section.
                arrNumb(0) = 14161
            End If
            If MODE = 6 Then
                System.Console.WriteLine()
                System.Console.WriteLine("LADY JUSTICE CHAMPION")
                sNum = ""
                ' +23 makes up for the combo case stopping at offset 9: 14146 + 23 = 14169, the
                ' slot just after the combo slot. +160 then skips five more slots, landing on
                ' 14329.
                A = A + 23
                A = A + 160
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 7 Then
                System.Console.WriteLine()
                System.Console.WriteLine("FUEL CHAMPION")
                sNum = ""
                ' 14353 + 8 = 14361, then −64 goes back two slots to 14297, the slot just before
                ' the previous section's.
                A = A + 8
                A = A - 64
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 8 Then
                System.Console.WriteLine()
                System.Console.WriteLine("SEEK & DESTROY CHAMPION")
                sNum = ""
                ' 14321 + 8 + 32 = 14361, the slot one after the 14329 slot.
                A = A + 8
                A = A + 32
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 9 Then
                System.Console.WriteLine()
                System.Console.WriteLine("BLACKENED CHAMPION")
                sNum = ""
                ' 14385 + 8 + 32 = 14425, stepping over the 14393 slot, which the last section
                ' reads.
                A = A + 8
                A = A + 32
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 10 Then
                System.Console.WriteLine()
                System.Console.WriteLine("CRANK IT UP HIGHEST SCORES")
                System.Console.WriteLine("FOR WHOM THE BELL TOLLS")
                sNum = ""
                ' 14449 + 8 − 192 = 14265, six slots back.
                A = A + 8
                A = A - 64 * 3
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 11 Then
                System.Console.WriteLine()
                System.Console.WriteLine("FADE TO BLACK")
                sNum = ""
                ' 14289 + 8 − 64 = 14233.
                A = A + 8
                A = A - 64
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 12 Then
                System.Console.WriteLine()
                System.Console.WriteLine("BATTERY")
                sNum = ""
                ' 14257 + 8 − 96 = 14169, the slot right after the combo slot, which the earlier
                ' jump skipped.
                A = A + 8
                A = A - 96
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 13 Then
                System.Console.WriteLine()
                System.Console.WriteLine("ENTER SANDMAN")
                sNum = ""
                ' 14193 + 8 = 14201, the next slot in storage order.
                A = A + 8
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 14 Then
                System.Console.WriteLine()
                System.Console.WriteLine("THE END OF THE LINE")
                sNum = ""
                ' 14225 + 8 + 160 = 14393, the one slot between 14361 and 14425.
                A = A + 8
                A = A + 160
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            ' File number 1 must already be open when this runs, because neither sub opens or
            ' closes it. Each call names its own position, so the reads do not rely on where the
            ' previous read left the file.
            FileGet(1, arrName(0), arrNum(0))
            FileGet(1, arrName(1), arrNum(1))
            FileGet(1, arrName(2), arrNum(2))
            FileGet(1, arrName(3), arrNum(3))
            FileGet(1, arrName(4), arrNum(4))
            FileGet(1, arrName(5), arrNum(5))
            FileGet(1, arrName(6), arrNum(6))
            FileGet(1, arrName(7), arrNum(7))
            FileGet(1, arrName(8), arrNum(8))
            FileGet(1, arrName(9), arrNum(9))

            FileGet(1, arrScore(0), arrNumb(0))
            FileGet(1, arrScore(1), arrNumb(1))
            FileGet(1, arrScore(2), arrNumb(2))
            FileGet(1, arrScore(3), arrNumb(3))

            ' A Dim inside a loop body keeps its value from the previous pass in VB.NET. Without
            ' this reset, one name ending early would blank every later name.
            Dim Val00 As Integer
            Dim IDX01 As Integer
            Val00 = 0
            ' Once a zero byte is seen, that byte and all later ones become zero, so the name ends
            ' at its first zero. For example, bytes 65, 66, 0, 67 yield "AB", not "ABC".
            For IDX01 = 0 To 9
                If arrName(IDX01) = 0 Then
                    Val00 = 1
                End If
                If Val00 = 1 Then
                    arrName(IDX01) = 0
                End If
            Next IDX01
            ' Each byte becomes one character through Chr, and the zeros are then stripped. This
            ' leaves at most ten characters, and an empty name when the first byte is zero.
            sName = Chr(arrName(0)) & Chr(arrName(1)) & Chr(arrName(2)) & Chr(arrName(3)) & Chr(arrName(4)) & Chr(arrName(5)) & Chr(arrName(6)) & Chr(arrName(7)) & Chr(arrName(8)) & Chr(arrName(9))
            sName = Replace(sName, Chr(0), "")
            ' The combo section prints the single byte read from 14161 as a count from 0 to 255.
            If MODE = 5 Then
                System.Console.WriteLine(sName & "   " & arrScore(0) & " COMBOS")
            End If
            ' True for every mode except 5.
            If MODE = 0 Or MODE = 1 Or MODE = 2 Or MODE = 3 Or MODE = 4 Or MODE = 6 Or MODE = 7 Or MODE = 8 Or MODE = 9 Or MODE = 10 Or MODE = 11 Or MODE = 12 Or MODE = 13 Or MODE = 14 Then
                ' Rebuilds the score most significant byte first, since 16777216000 / 1000 equals
                ' 16777216. The "/" turns the sum into a Double. Bytes 0, 1, 0, 5 give 65536 + 5 =
                ' 65541, formatted with the current culture's grouping and no decimals. The
                ' largest value, 4294967295, still formats exactly.
                HCScore = FormatNumber(arrScore(0) * 16777216000L / 1000 + arrScore(1) * 65536 + arrScore(2) * 256 + arrScore(3), 0)
                ' Left-pads to exactly 15 characters, because the loop runs while the length is 14
                ' or less. "65,541" (6 characters) therefore gets nine spaces, and strings of 15
                ' or more are left as they are.
                Do While Len(HCScore) <= 14
                    HCScore = " " & HCScore
                Loop
                ' sNum is "#1 " to "#4 " for ranked entries and empty for every other section.
                System.Console.WriteLine(sNum & sName & "   " & HCScore)
            End If
        Next MODE
    End Sub


    ''' <summary>
    ''' Prints five entries stored one after another from 11777, in the same 32-position layout: the
    ''' first section at 11777, then ranks #1 to #4 at 11809, 11841, 11873 and 11905. Every section
    ''' reads and prints a full four-byte score, so this sub has no count-only case.
    ''' </summary>
    Sub mt_145()
        Dim MODE As Integer
        Dim A As Integer
        Dim sNum, sName As String

        Dim arrNum() As Integer
        Dim arrName(9) As Byte
        Dim arrNumb() As Integer
        Dim arrScore(3) As Byte

        Dim HCScore As String
        ReDim arrNum(9)
        ReDim arrNumb(3)
        sNum = ""
        A = 11777
        For MODE = 0 To 4
            If MODE = 0 Then
                System.Console.WriteLine("GRAND CHAMPION")
                sNum = ""
                ' The name is at 11777–11786, and the score bytes are read from 11804 down to
                ' 11801.
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGH SCORES")
                sNum = "#1 "
                ' 11801 + 8 = 11809, the start of the next slot.
                A = A + 8
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 2 Then
                sNum = "#2 "
                A = A + 8
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 3 Then
                sNum = "#3 "
                A = A + 8
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If
            If MODE = 4 Then
                sNum = "#4 "
                A = A + 8
                arrNum(0) = A : A = A + 1
                arrNum(1) = A : A = A + 1
                arrNum(2) = A : A = A + 1
                arrNum(3) = A : A = A + 1
                arrNum(4) = A : A = A + 1
                arrNum(5) = A : A = A + 1
                arrNum(6) = A : A = A + 1
                arrNum(7) = A : A = A + 1
                arrNum(8) = A : A = A + 1
                arrNum(9) = A : A = A + 18
                arrNumb(0) = A : A = A - 1
                arrNumb(1) = A : A = A - 1
                arrNumb(2) = A : A = A - 1
                arrNumb(3) = A
            End If

            ' Reads single bytes from file number 1 at fixed positions, which must already be
            ' open.
            FileGet(1, arrName(0), arrNum(0))
            FileGet(1, arrName(1), arrNum(1))
            FileGet(1, arrName(2), arrNum(2))
            FileGet(1, arrName(3), arrNum(3))
            FileGet(1, arrName(4), arrNum(4))
            FileGet(1, arrName(5), arrNum(5))
            FileGet(1, arrName(6), arrNum(6))
            FileGet(1, arrName(7), arrNum(7))
            FileGet(1, arrName(8), arrNum(8))
            FileGet(1, arrName(9), arrNum(9))

            FileGet(1, arrScore(0), arrNumb(0))
            FileGet(1, arrScore(1), arrNumb(1))
            FileGet(1, arrScore(2), arrNumb(2))
            FileGet(1, arrScore(3), arrNumb(3))

            Dim Val00 As Integer
            Dim IDX01 As Integer
            ' The reset is needed on each pass, because a Dim inside the loop body keeps the
            ' previous pass's value.
            Val00 = 0
            For IDX01 = 0 To 9
                If arrName(IDX01) = 0 Then
                    Val00 = 1
                End If
                If Val00 = 1 Then
                    arrName(IDX01) = 0
                End If
            Next IDX01

            sName = Chr(arrName(0)) & Chr(arrName(1)) & Chr(arrName(2)) & Chr(arrName(3)) & Chr(arrName(4)) & Chr(arrName(5)) & Chr(arrName(6)) & Chr(arrName(7)) & Chr(arrName(8)) & Chr(arrName(9))
            sName = Replace(sName, Chr(0), "")

            ' Same byte weighting, grouping and 15-character padding as the ranked sections of
            ' mtl_163h.
            HCScore = FormatNumber(arrScore(0) * 16777216000L / 1000 + arrScore(1) * 65536 + arrScore(2) * 256 + arrScore(3), 0)
            Do While Len(HCScore) <= 14
                HCScore = " " & HCScore
            Loop
            System.Console.WriteLine(sNum & sName & "   " & HCScore)

        Next MODE
    End Sub

End Module
