' Prints two high-score tables to the console by reading single bytes from the file open as number
' 1 at fixed positions and decoding them into names and scores. twd_160h walks nineteen 36-byte
' records starting at position 14101. It turns each record into an optional heading, a name cut at
' its first NUL and either a four-byte score or a one-byte count. tomjerry walks five 13-byte
' records from position 178, building three-character names from nibbles and scores from one byte
' per decimal digit. Both methods need file 1 to be open already and readable by FileGet, leave it
' open and share no state, so they can be called in either order.
Partial Module Module1

    ''' <summary>
    ''' Reads and prints nineteen rows: one grand champion, four numbered high scores and fourteen
    ''' champion categories. iA acts as a cursor that each row's block moves forward. Every record
    ''' is 36 bytes long, with the name at offsets 0 to 9 and the score at offsets 24 to 27 from the
    ''' record start, so row k starts at 14101 + 36 * k; row 18, for example, starts at 14749.
    ''' </summary>
    Sub twd_160h()

        Dim iA As Integer
        Dim sDisks As String
        Dim sScore As String
        Dim iRecordEndPLace() As Integer
        Dim bDisks(9) As Byte
        Dim bScore(3) As Byte
        Dim iScoreEndPLace() As Integer

        iRecordEndPLace = New Integer(9) {}
        iScoreEndPLace = New Integer(3) {}
        sScore = ""
        ' Start of the first record; every other position in this method is derived from this
        ' value.
        iA = 14101
        ' Each iteration sets the heading, prefix and byte positions for exactly one row, then the
        ' shared code after the If blocks reads and prints it.
        For iLoop = 0 To 18
            If iLoop = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                sScore = ""
                ' The ten name bytes sit at consecutive positions; for row 0 they are 14101 to
                ' 14110.
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                ' After the last name byte, adding 18 jumps to the highest score byte at start +
                ' 27 (14128 for row 0).
                iRecordEndPLace(9) = iA : iA = iA + 18

                ' The score positions count downward, so bScore(0) comes from the highest address
                ' and bScore(3) from start + 24. This makes the bytes little-endian in the file
                ' but most-significant-first in bScore. For row 0 they are 14128, 14127, 14126 and
                ' 14125.
                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                sScore = "#1 "
                ' iA is left at start + 24 by the previous row, so adding 12 reaches the next
                ' record start; row 1 starts at 14125 + 12 = 14137.
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                ' These offsets match row 0: for row 1 the score bytes are 14164 down to 14161.
                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 2 Then
                ' Rows 2 to 4 print no heading; they continue the HIGH SCORES list under the "#n "
                ' prefix.
                sScore = "#2 "
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 3 Then
                sScore = "#3 "
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 4 Then
                sScore = "#4 "
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If

            ' This row has a different layout from the others: only one score byte is positioned,
            ' and iA is not advanced past the name.
            If iLoop = 5 Then
                Console.WriteLine()
                Console.WriteLine("WALKERS KILLED CHAMPION")
                sScore = ""
                ' From row 4's leftover cursor (14269) this gives 14281, which is 14101 + 36 * 5,
                ' so the record stride stays the same.
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                ' No + 18 here, so iA stays at the last name byte (14290); the next row has to
                ' make up the difference.
                iRecordEndPLace(9) = iA
                ' This fixed value equals this record's start + 24 (14281 + 24). Only bScore(0) is
                ' used for this row; iScoreEndPLace(1) to (3) keep row 4's positions.
                iScoreEndPLace(0) = 14305
            End If

            If iLoop = 6 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                sScore = ""
                ' 27 instead of 12 because iA was left at start + 9 rather than start + 24: 14290
                ' + 27 = 14317 = 14281 + 36.
                iA = iA + 27
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If

            If iLoop = 7 Then
                Console.WriteLine()
                Console.WriteLine("BICYCLE GIRL CHAMPION")
                sScore = ""
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If

            If iLoop = 8 Then
                Console.WriteLine()
                Console.WriteLine("BARN CHAMPION")
                sScore = ""
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 9 Then
                Console.WriteLine()
                Console.WriteLine("CDC CHAMPION")
                sScore = ""
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 10 Then
                Console.WriteLine()
                Console.WriteLine("RIOT CHAMPION")
                sScore = ""
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 11 Then
                Console.WriteLine()
                Console.WriteLine("TUNNEL CHAMPION")
                sScore = ""
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 12 Then
                Console.WriteLine()
                Console.WriteLine("ARENA CHAMPION")
                sScore = ""
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 13 Then
                Console.WriteLine()
                Console.WriteLine("TERMINUS CHAMPION")
                sScore = ""
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 14 Then
                Console.WriteLine()
                Console.WriteLine("BLOOD BATH CHAMPION")
                sScore = ""
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 15 Then
                Console.WriteLine()
                Console.WriteLine("CROSSBOW CHAMPION")
                sScore = ""
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 16 Then
                Console.WriteLine()
                Console.WriteLine("X CHAMPION")
                sScore = ""
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 17 Then
                Console.WriteLine()
                Console.WriteLine("HORDE CHAMPION")
                sScore = ""
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If
            If iLoop = 18 Then
                Console.WriteLine()
                Console.WriteLine("LAST MAN STANDING CHAMPION")
                sScore = ""
                iA = iA + 12
                iRecordEndPLace(0) = iA : iA = iA + 1
                iRecordEndPLace(1) = iA : iA = iA + 1
                iRecordEndPLace(2) = iA : iA = iA + 1
                iRecordEndPLace(3) = iA : iA = iA + 1
                iRecordEndPLace(4) = iA : iA = iA + 1
                iRecordEndPLace(5) = iA : iA = iA + 1
                iRecordEndPLace(6) = iA : iA = iA + 1
                iRecordEndPLace(7) = iA : iA = iA + 1
                iRecordEndPLace(8) = iA : iA = iA + 1
                iRecordEndPLace(9) = iA : iA = iA + 18

                iScoreEndPLace(0) = iA : iA = iA - 1
                iScoreEndPLace(1) = iA : iA = iA - 1
                iScoreEndPLace(2) = iA : iA = iA - 1
                iScoreEndPLace(3) = iA
            End If

            ' Each FileGet reads one byte into the matching array element from the given position
            ' in file 1. The arrays are reused on every row, so every element is overwritten
            ' before use.
            FileGet(1, bDisks(0), iRecordEndPLace(0))
            FileGet(1, bDisks(1), iRecordEndPLace(1))
            FileGet(1, bDisks(2), iRecordEndPLace(2))
            FileGet(1, bDisks(3), iRecordEndPLace(3))
            FileGet(1, bDisks(4), iRecordEndPLace(4))
            FileGet(1, bDisks(5), iRecordEndPLace(5))
            FileGet(1, bDisks(6), iRecordEndPLace(6))
            FileGet(1, bDisks(7), iRecordEndPLace(7))
            FileGet(1, bDisks(8), iRecordEndPLace(8))
            FileGet(1, bDisks(9), iRecordEndPLace(9))

            ' All four score bytes are read even on the one-byte row; there, only bScore(0) is
            ' printed.
            FileGet(1, bScore(0), iScoreEndPLace(0))
            FileGet(1, bScore(1), iScoreEndPLace(1))
            FileGet(1, bScore(2), iScoreEndPLace(2))
            FileGet(1, bScore(3), iScoreEndPLace(3))

            ' Treats the name as NUL-terminated. Once a zero byte is seen, that byte and every
            ' later byte are forced to zero, so any leftover data after the terminator is dropped.
            ' For example, bytes A B C 0 X Y give "ABC".
            Dim bFlag As Integer = 0
            For iCount = 0 To 9
                If (bDisks(iCount) = 0) Then bFlag = 1
                If (bFlag = 1) Then bDisks(iCount) = 0
            Next iCount

            ' Builds a ten-character string with one character per byte, so a non-zero byte keeps
            ' its code value.
            sDisks = Chr(bDisks(0)) + Chr(bDisks(1)) + Chr(bDisks(2)) + Chr(bDisks(3)) + Chr(bDisks(4)) + Chr(bDisks(5)) + Chr(bDisks(6)) + Chr(bDisks(7)) + Chr(bDisks(8)) + Chr(bDisks(9))
            ' Removes the NULs that were forced above, leaving only the characters before the
            ' first zero byte; a name whose first byte is zero becomes an empty string.
            sDisks = Replace$(sDisks, Chr(0), "")


            ' The one-byte row prints its raw count, 0 to 255, with a fixed suffix and no padding.
            If iLoop = 5 Then
                Console.WriteLine(sDisks & "   " & bScore(0) & " WALKERS")
            Else
                ' Together with the test above, this list covers every other value from 0 to 18,
                ' so every row except 5 takes this branch.
                If (iLoop = 0) Or (iLoop = 1) Or (iLoop = 2) Or (iLoop = 3) Or (iLoop = 4) Or (iLoop = 6) Or (iLoop = 7) Or (iLoop = 8) Or (iLoop = 9) Or (iLoop = 10) Or (iLoop = 11) Or (iLoop = 12) Or (iLoop = 13) Or (iLoop = 14) Or (iLoop = 15) Or (iLoop = 16) Or (iLoop = 17) Or (iLoop = 18) Then

                    Dim sUs2040 As String
                    ' Multiplying by 16777216000 and then dividing by 1000 gives bScore(0) *
                    ' 16777216 (2^24) as a Double. The whole sum is the unsigned 32-bit value
                    ' b0*2^24 + b1*2^16 + b2*2^8 + b3. FormatNumber with 0 decimals adds digit
                    ' grouping; bytes 0, 18, 214 and 135 give 1,234,567. The largest value,
                    ' 4,294,967,295, has 13 characters.
                    sUs2040 = FormatNumber(CLng(bScore(0)) * 16777216000 / 1000 + bScore(1) * 65536 + bScore(2) * 256 + bScore(3), 0)

                    ' Left-pads to exactly 15 characters so the scores line up on the right; for
                    ' example, "1,234,567" (9 characters) gains six spaces. Strings already longer
                    ' than 14 characters are left as they are.
                    Do While (Len(sUs2040) <= 14) = True
                        sUs2040 = " " + sUs2040
                    Loop

                    ' sScore is "#1 " to "#4 " for the high-score rows and empty for champion
                    ' rows, so those print the name alone before the score.
                    Console.WriteLine(sScore + sDisks + "   " + sUs2040)
                End If
            End If
        Next iLoop
    End Sub

    ''' <summary>
    ''' Prints five ranked entries from one table stored as 13-byte records starting at position
    ''' 178. Each record has six name bytes followed by seven score bytes, and entry n starts at 178
    ''' + 13 * n.
    ''' </summary>
    Sub tomjerry()

        Dim iA As Integer
        Dim sDisks As String
        Dim sScore As String
        Dim iRecordEndPLace() As Integer
        Dim bDisks(5) As Byte
        Dim bScore(6) As Byte
        Dim iScoreEndPLace() As Integer

        iRecordEndPLace = New Integer(5) {}
        iScoreEndPLace = New Integer(6) {}
        sScore = ""
        ' Each iteration sets the rank prefix and the thirteen absolute positions for one entry;
        ' only the first one prints the heading.
        For iLoop = 0 To 4
            If iLoop = 0 Then
                Console.WriteLine("TOP MISCHIEF -- MAKERS")
                sScore = "1) "
                ' Name bytes for entry 1; each pair of these bytes later becomes one character.
                iRecordEndPLace(0) = 178
                iRecordEndPLace(1) = 179
                iRecordEndPLace(2) = 180
                iRecordEndPLace(3) = 181
                iRecordEndPLace(4) = 182
                iRecordEndPLace(5) = 183

                ' Score bytes follow straight after the name, one byte per decimal digit, most
                ' significant first.
                iScoreEndPLace(0) = 184
                iScoreEndPLace(1) = 185
                iScoreEndPLace(2) = 186
                iScoreEndPLace(3) = 187
                iScoreEndPLace(4) = 188
                iScoreEndPLace(5) = 189
                iScoreEndPLace(6) = 190
            End If
            If iLoop = 1 Then
                sScore = "2) "
                iRecordEndPLace(0) = 191
                iRecordEndPLace(1) = 192
                iRecordEndPLace(2) = 193
                iRecordEndPLace(3) = 194
                iRecordEndPLace(4) = 195
                iRecordEndPLace(5) = 196

                iScoreEndPLace(0) = 197
                iScoreEndPLace(1) = 198
                iScoreEndPLace(2) = 199
                iScoreEndPLace(3) = 200
                iScoreEndPLace(4) = 201
                iScoreEndPLace(5) = 202
                iScoreEndPLace(6) = 203
            End If
            If iLoop = 2 Then
                sScore = "3) "
                iRecordEndPLace(0) = 204
                iRecordEndPLace(1) = 205
                iRecordEndPLace(2) = 206
                iRecordEndPLace(3) = 207
                iRecordEndPLace(4) = 208
                iRecordEndPLace(5) = 209

                iScoreEndPLace(0) = 210
                iScoreEndPLace(1) = 211
                iScoreEndPLace(2) = 212
                iScoreEndPLace(3) = 213
                iScoreEndPLace(4) = 214
                iScoreEndPLace(5) = 215
                iScoreEndPLace(6) = 216
            End If
            If iLoop = 3 Then
                sScore = "4) "
                iRecordEndPLace(0) = 217
                iRecordEndPLace(1) = 218
                iRecordEndPLace(2) = 219
                iRecordEndPLace(3) = 220
                iRecordEndPLace(4) = 221
                iRecordEndPLace(5) = 222

                iScoreEndPLace(0) = 223
                iScoreEndPLace(1) = 224
                iScoreEndPLace(2) = 225
                iScoreEndPLace(3) = 226
                iScoreEndPLace(4) = 227
                iScoreEndPLace(5) = 228
                iScoreEndPLace(6) = 229
            End If
            If iLoop = 4 Then
                sScore = "5) "
                iRecordEndPLace(0) = 230
                iRecordEndPLace(1) = 231
                iRecordEndPLace(2) = 232
                iRecordEndPLace(3) = 233
                iRecordEndPLace(4) = 234
                iRecordEndPLace(5) = 235

                iScoreEndPLace(0) = 236
                iScoreEndPLace(1) = 237
                iScoreEndPLace(2) = 238
                iScoreEndPLace(3) = 239
                iScoreEndPLace(4) = 240
                iScoreEndPLace(5) = 241
                iScoreEndPLace(6) = 242
            End If

            ' Reads the six name bytes and the seven digit bytes of the current entry from file 1;
            ' all thirteen array elements are overwritten on each pass.
            FileGet(1, bDisks(0), iRecordEndPLace(0))
            FileGet(1, bDisks(1), iRecordEndPLace(1))
            FileGet(1, bDisks(2), iRecordEndPLace(2))
            FileGet(1, bDisks(3), iRecordEndPLace(3))
            FileGet(1, bDisks(4), iRecordEndPLace(4))
            FileGet(1, bDisks(5), iRecordEndPLace(5))

            FileGet(1, bScore(0), iScoreEndPLace(0))
            FileGet(1, bScore(1), iScoreEndPLace(1))
            FileGet(1, bScore(2), iScoreEndPLace(2))
            FileGet(1, bScore(3), iScoreEndPLace(3))
            FileGet(1, bScore(4), iScoreEndPLace(4))
            FileGet(1, bScore(5), iScoreEndPLace(5))
            FileGet(1, bScore(6), iScoreEndPLace(6))

            ' The even-indexed bytes supply the high nibble: a Byte shift discards the bits pushed
            ' out, so the low four bits move to the top and the high four bits are lost. For
            ' example, 0x04 becomes 0x40.
            bDisks(0) = bDisks(0) << 4

            ' The odd-indexed bytes supply the low nibble. Shifting left and then right clears the
            ' upper four bits; for example, 0x31 becomes 0x10 and then 0x01.
            bDisks(1) = bDisks(1) << 4
            bDisks(1) = bDisks(1) >> 4

            bDisks(2) = bDisks(2) << 4

            bDisks(3) = bDisks(3) << 4
            bDisks(3) = bDisks(3) >> 4

            bDisks(4) = bDisks(4) << 4

            bDisks(5) = bDisks(5) << 4
            bDisks(5) = bDisks(5) >> 4

            ' Weights the seven bytes as decimal digits from 10^7 down to 10^1, so the shown score
            ' always ends in 0. Digits 1, 2, 3, 4, 5, 6, 7 give 12,345,670. With digits 0 to 9 the
            ' largest result is 99,999,990.
            Dim sUs2040 As String
            sUs2040 = FormatNumber(bScore(0) * 10000000 + bScore(1) * 1000000 + bScore(2) * 100000 + bScore(3) * 10000 + bScore(4) * 1000 + bScore(5) * 100 + bScore(6) * 10, 0)
            ' Because one byte holds only a high nibble and the other only a low one, their sum
            ' has no carry and fits in a byte. For example, 0x40 + 0x01 = 0x41 gives "A". The
            ' three pairs make a fixed three-character name, and zero bytes are not stripped here.
            sDisks = Chr(bDisks(0) + bDisks(1)) + Chr(bDisks(2) + bDisks(3)) + Chr(bDisks(4) + bDisks(5))

            ' Left-pads the grouped score to 10 characters so the column lines up; "12,345,670" is
            ' already 10 characters long and gets no padding.
            Do While (Len(sUs2040) <= 9) = True
                sUs2040 = " " + sUs2040
            Loop

            ' The rank prefix "1) " to "5) " comes first, followed by the three-character name and
            ' the padded score.
            Console.WriteLine(sScore + sDisks + "   " + sUs2040)
        Next iLoop

    End Sub
End Module
