' Reads a table of fifteen champion and high-score entries from the file already open as file
' number 1 and prints it to the console. Each pass of one loop moves a running counter to the
' start of one 32-byte entry, takes ten consecutive positions for a text field and four positions
' for a score, and reads one byte at each with FileGet. It then prints the text with either a
' grouped, right-aligned score or, for the combo entry, a single count byte. The counter carries
' over from pass to pass, so each jump is relative to where the previous pass stopped. Together
' the fifteen entries tile bytes 13873 to 14352 but are visited out of storage order, and the file
' must be open before the call because nothing here opens or closes it.
Partial Module Module1

    ''' <summary>
    ''' Prints sections in a fixed order: grand champion, four numbered high scores under one HIGH
    ''' SCORES heading, the combo champion, then nine more single-entry sections. Each heading is
    ''' printed on the pass that starts its section, preceded by a blank line except on the first
    ''' pass; passes 2 to 4 print no heading and continue the HIGH SCORES list.
    ''' </summary>
    Public Sub mtl_164()

        Dim result As Int32
        ' Ten bytes read from pos(0) to pos(9) that become the printed text rz; the first zero
        ' byte ends the text.
        Dim thehighestscores(9) As Byte 'that is the highest scores itself
        ' Read from pos1(0) to pos1(3) and combined into one score with saves(0) as the highest
        ' byte; on the combo pass only saves(0) is printed.
        Dim saves(3) As Byte 'and last 4 bytes are: Number of combos, start ctr100, ctr10, ctr1
        ' File positions of the ten text bytes, always consecutive and rebuilt on every pass.
        Dim pos(9) As Int32
        ' Positions of the four score bytes, running downward: pos1(0) is 27 bytes past the entry
        ' start and pos1(3) is 24 past it, so the score is stored lowest byte first.
        Dim pos1(3) As Int32
        Dim theposition As String
        Dim BcAhoj As String
        ' Running file position shared by all passes; its value on leaving one pass is the base
        ' for the next pass's jump.
        Dim counter As Int32

        theposition = ""
        ' First byte of the first entry; every other position is reached by relative jumps from
        ' here, so changing this value shifts all fifteen entries together.
        counter = 13873


        ' Exactly one of the If blocks below matches each pass and sets pos, pos1 and theposition;
        ' the reads and printing after them are shared by all passes.
        For result = 0 To 14 'that will correspond with the number of scores
            If result = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                theposition = ""
                ' Text bytes sit at offsets 0 to 9 of the entry, here 13873 to 13882.
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                ' Adding 18 moves from offset 9 to offset 27: 13882 + 18 = 13900, so pos1 becomes
                ' 13900, 13899, 13898, 13897 and counter ends on offset 24.
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If
            If result = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                theposition = "#1 "
                ' Adding 8 to offset 24 reaches offset 32, the start of the next entry: 13897 + 8
                ' = 13905, with score bytes at 13932 down to 13929.
                counter = counter + 8
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If
            If result = 2 Then
                ' The numbered high scores follow each other directly, 32 bytes apart: #2 starts
                ' at 13937, #3 at 13969 and #4 at 14001, each ending with counter on its own
                ' offset 24.
                theposition = "#2 "
                counter = counter + 8
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If
            If result = 3 Then
                theposition = "#3 "
                counter = counter + 8
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If
            If result = 4 Then
                theposition = "#4 "
                counter = counter + 8
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If
            If result = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                theposition = ""
                counter = counter + 8
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                ' Text is read from 14033 to 14042, and 14057 is offset 24 of this entry, where
                ' other entries keep their lowest score byte. pos1(1) to pos1(3) keep pass 4's
                ' values, so saves(1) to saves(3) hold that entry's bytes, but only saves(0) is
                ' printed here. Counter is left on offset 9 (14042) rather than offset 24, which
                ' is why the next pass jumps by 23 instead of 8.
                pos1(0) = 14057
            End If
            If result = 6 Then 'D4, D5 F6 G6, H6, I6, J6, K6, L6, M6
                Console.WriteLine()
                Console.WriteLine("LADY JUSTICE CHAMPION")
                theposition = ""
                ' Adding 23 takes 14042 to 14065, the next entry start, the same place +8 would
                ' reach from offset 24. The extra 160 then skips five 32-byte entries to land on
                ' 14225.
                counter = counter + 23
                counter = counter + 160
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If
            If result = 7 Then
                Console.WriteLine()
                Console.WriteLine("FUEL CHAMPION")
                theposition = ""
                counter = counter + 8
                ' From 14249, adding 8 gives 14257 and subtracting 64 steps back two entries to
                ' 14193; the score bytes are 14220 down to 14217.
                counter = counter - 64
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If
            If result = 8 Then
                Console.WriteLine()
                Console.WriteLine("SEEK & DESTROY CHAMPION")
                theposition = ""
                counter = counter + 8
                ' From 14217, adding 8 gives 14225, the entry pass 6 already read, and adding 32
                ' skips it to reach 14257.
                counter = counter + 32 'E7-F7
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If
            If result = 9 Then
                Console.WriteLine()
                Console.WriteLine("BLACKENED CHAMPION")
                theposition = ""
                counter = counter + 8
                ' From 14281, adding 8 and 32 gives 14321, the last entry in the region, ending at
                ' 14352.
                counter = counter + 32
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If
            If result = 10 Then
                Console.WriteLine()
                Console.WriteLine("CRANK IT UP HIGHEST SCORES")
                Console.WriteLine("FOR WHOM THE BELL TOLLS")
                theposition = ""
                counter = counter + 8
                ' From 14345, adding 8 gives 14353 and subtracting 192 steps back six entries to
                ' 14161.
                counter = counter - 192
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If
            If result = 11 Then
                Console.WriteLine()
                Console.WriteLine("FADE TO BLACK")
                theposition = ""
                counter = counter + 8
                ' From 14185, adding 8 and subtracting 64 gives 14129.
                counter = counter - 64
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If
            If result = 12 Then
                Console.WriteLine()
                Console.WriteLine("BATTERY")
                theposition = ""
                counter = counter + 8
                ' From 14153, adding 8 and subtracting 96 gives 14065, the entry right after the
                ' combo entry.
                counter = counter - 96
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If
            If result = 13 Then
                Console.WriteLine()
                Console.WriteLine("ENTER SANDMAN")
                theposition = ""
                ' From 14089, adding 8 gives 14097, the entry right after pass 12's.
                counter = counter + 8
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If
            If result = 14 Then
                Console.WriteLine()
                Console.WriteLine("THE END OF THE LINE")
                theposition = ""
                counter = counter + 8
                ' From 14121, adding 8 and 160 gives 14289. By start position, storage order is
                ' passes 0, 1, 2, 3, 4, 5, 12, 13, 11, 10, 7, 6, 8, 14, 9, so any change to one
                ' jump also moves every later pass.
                counter = counter + 160
                pos(0) = counter 'ctr100
                counter = counter + 1
                pos(1) = counter 'ctr10
                counter = counter + 1
                pos(2) = counter 'ctr1
                counter = counter + 1
                pos(3) = counter
                counter = counter + 1
                pos(4) = counter
                counter = counter + 1
                pos(5) = counter
                counter = counter + 1
                pos(6) = counter
                counter = counter + 1
                pos(7) = counter
                counter = counter + 1
                pos(8) = counter
                counter = counter + 1
                pos(9) = counter
                counter = counter + 18
                pos1(0) = counter
                counter = counter - 1
                pos1(1) = counter
                counter = counter - 1
                pos1(2) = counter
                counter = counter - 1
                pos1(3) = counter
            End If


            ' Each call reads one byte from file number 1 at the given position into a Byte
            ' element; a failed read raises an exception from FileGet and ends the method without
            ' catching it.
            FileGet(1, thehighestscores(0), pos(0))
            FileGet(1, thehighestscores(1), pos(1))
            FileGet(1, thehighestscores(2), pos(2))
            FileGet(1, thehighestscores(3), pos(3))
            FileGet(1, thehighestscores(4), pos(4))
            FileGet(1, thehighestscores(5), pos(5))
            FileGet(1, thehighestscores(6), pos(6))
            FileGet(1, thehighestscores(7), pos(7))
            FileGet(1, thehighestscores(8), pos(8))
            FileGet(1, thehighestscores(9), pos(9))


            ' Read in pos1 order, so saves(0) comes from offset 27 and saves(3) from offset 24 of
            ' the entry.
            FileGet(1, saves(0), pos1(0))
            FileGet(1, saves(1), pos1(1))
            FileGet(1, saves(2), pos1(2))
            FileGet(1, saves(3), pos1(3))


            Dim humus As Int32
            Dim skip As Int32
            ' Locals declared inside a loop body keep their values between passes in Visual Basic,
            ' so this reset is needed; without it a zero seen in one entry would blank all text of
            ' every later entry.
            humus = 0 : skip = 0
            ' Once a zero byte is seen, skip stays 1 for the rest of the pass and every later byte
            ' is cleared, so bytes after the first zero never reach the output. For example, bytes
            ' 65, 66, 0, 67 leave only the first two characters.
            For humus = 0 To 9
                If thehighestscores(humus) = 0 Then skip = 1
                If skip = 1 Then thehighestscores(humus) = 0
            Next

            Dim z(9) As String
            Dim rz As String
            ' Chr turns each byte value into one character; a zero byte becomes vbNullChar.
            z(0) = Chr(thehighestscores(0))
            z(1) = Chr(thehighestscores(1))
            z(2) = Chr(thehighestscores(2))
            z(3) = Chr(thehighestscores(3))
            z(4) = Chr(thehighestscores(4))
            z(5) = Chr(thehighestscores(5))
            z(6) = Chr(thehighestscores(6))
            z(7) = Chr(thehighestscores(7))
            z(8) = Chr(thehighestscores(8))
            z(9) = Chr(thehighestscores(9))
            rz = z(0) & z(1) & z(2) & z(3) & z(4) & z(5) & z(6) & z(7) & z(8) & z(9)
            ' Removing the null characters leaves only the text before the first zero byte; an
            ' entry whose first byte is zero prints with no text.
            rz = Replace(rz, vbNullChar, "")
            ' The combo entry prints its count from a single byte, so the count printed runs from
            ' 0 to 255.
            If result = 5 Then Console.WriteLine(rz & "   " & saves(0) & " COMBOS")

            ' Matches every pass except 5, so each other entry prints a four-byte score.
            If result = 0 Or result = 1 Or result = 2 Or result = 3 Or result = 4 Or result = 6 Or result = 7 _
                Or result = 8 Or result = 9 Or result = 10 Or result = 11 Or result = 12 Or result = 13 Or result = 14 Then
                ' The literal division evaluates in floating point to 16777216, so the sum is a
                ' Double. For example, bytes 0, 1, 0, 5 give 65536 + 5 = 65541, printed as 65,541
                ' under comma grouping. All four bytes at 255 give 4,294,967,295, and FormatNumber
                ' with 0 digits adds the current culture's group separators.
                BcAhoj = FormatNumber((saves(0) * 16777216000 / 1000) + (saves(1) * 65536) + (saves(2) * 256) + saves(3), 0)
                ' Pads on the left until the string is 15 characters long, right-aligning scores
                ' in one column. For example, 65,541 has 6 characters and gets 9 spaces, and the
                ' 13-character maximum gets 2.
                While Len(BcAhoj) <= 14
                    BcAhoj = " " & BcAhoj
                End While
                ' theposition is "#1 " to "#4 " for the numbered high scores and empty for every
                ' other entry, so only those lines carry a rank.
                Console.WriteLine(theposition & rz & "   " & BcAhoj)
            End If

        Next
    End Sub

End Module
