' Reads a table of named scores from the file already open as number 1 and prints it to the
' console as titled sections. The single Sub runs nineteen passes, one record each, using a
' running position cursor that starts at 13753 and moves so each record begins 32 positions after
' the one before. Each record has a ten-byte name and, further on, four score bytes stored least
' significant first at the lowest position. The Sub rebuilds the name up to its first zero byte
' and the score as an unsigned 32-bit value. Pass 5 is the exception: it reads one byte as a count
' and prints it with COMBOS instead of a formatted score.
Partial Module Module1

    ''' <summary>
    ''' Prints nineteen entries in a fixed order. The caller must open file number 1 first, because
    ''' every FileGet here reads from it by absolute position, and nothing here opens or closes it.
    ''' </summary>
    Sub acd_150h()
        ' Ten name bytes read from consecutive positions; the array is reused each pass and the
        ' ten FileGet calls overwrite every slot before it is used.
        Dim namebyte(9) As Byte
        Dim name As String
        ' Four score bytes; index 0 is the most significant byte and is read from the highest
        ' position.
        Dim hsab(3) As Byte
        Dim hs As String
        ' Positions of the ten name bytes for the current record, filled in ascending order.
        Dim acdhssizea(9) As Integer
        ' Positions of the score bytes in descending order, so acdhssizeb(0) is the highest
        ' position and acdhssizeb(3) the lowest.
        Dim acdhssizeb(3) As Integer
        Dim j As Integer


        ' Text printed before the name on a score line. Only passes 1 to 4 set a rank such as "#1
        ' ". Every other pass clears it, so a rank never carries into the next section.
        Dim prefix As String = ""
        ' Running position cursor shared by all passes. Each block moves it on from where the
        ' previous block left it, so the blocks must run in qq order. Changing one block's steps
        ' shifts every later record.
        Dim acdhs As Integer = 13753
        ' Pass number, 0 to 18; it picks which block sets up the positions and header, and which
        ' output form is used at the end.
        Dim qq As Integer = 0
        ' Each pass sets positions, reads fourteen bytes and prints one line.
        Do
            ' Pass 0 takes the starting cursor as it is, so its name occupies 13753 to 13762.
            If qq = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                prefix = ""
                ' The name positions are consecutive, one byte each, with the cursor stepping by
                ' 1.
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                ' Jump from the last name position to the score's highest byte: 13762 + 18 = 13780
                ' for pass 0. The score bytes then run from 13780 down to 13777, which leaves the
                ' cursor 24 past the name start.
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                ' Score positions step downward, so the cursor ends 3 below acdhssizeb(0).
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If
            ' The cursor was left at name start + 24, so adding 8 lands at name start + 32; pass
            ' 1's name therefore starts at 13785. Passes 2 to 4 and 6 onward keep the same
            ' 32-position stride.
            If qq = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                prefix = "#1 "
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs


            End If
            ' Passes 2 to 4 print no header, so their lines continue the list under HIGH SCORES
            ' with ranks #2 to #4.
            If qq = 2 Then

                prefix = "#2 "
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If


            If qq = 3 Then

                prefix = "#3 "
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If
            If qq = 4 Then

                prefix = "#4 "
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If

            ' The count entry. Its name sits at 13913 to 13922, which is 13753 + 5 * 32. This
            ' block skips the +18 and the three -1 steps, so the cursor stays on the last name
            ' byte.
            If qq = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                prefix = ""
                ' Pass 4 leaves the cursor at 13905, so adding 8 gives 13913.
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                ' Set as a fixed position rather than from the cursor. Only hsab(0) is printed for
                ' this pass, so only this slot is updated. acdhssizeb(1) to (3) keep pass 4's
                ' positions, and their bytes are read but not printed.
                acdhssizeb(0) = 13937
            End If
            ' This block must run straight after pass 5 because its first step allows for the
            ' cursor pass 5 left behind.
            If qq = 6 Then
                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")
                prefix = ""
                ' Adding 23 makes up for the steps pass 5 skipped. From 13922, +18 and -3 would
                ' give 13937, and +8 more gives 13945; a single +23 reaches the same place. This
                ' record therefore starts 32 after pass 5's, at 13945.
                acdhs = acdhs + 23
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If
            ' From this pass through 18, each block repeats the standard layout, and only the
            ' header text differs.
            If qq = 7 Then
                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")
                prefix = ""
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs


            End If

            If qq = 8 Then
                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")

                prefix = ""
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If

            If qq = 9 Then
                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")

                prefix = ""
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If

            ' In every pass except 5, a block must set all ten acdhssizea and all four acdhssizeb
            ' entries, because the reads below use all fourteen.
            If qq = 10 Then
                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")

                prefix = ""
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If
            If qq = 11 Then
                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")
                prefix = ""
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If


            If qq = 12 Then
                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
                prefix = ""
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If

            If qq = 13 Then
                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")
                prefix = ""
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If
            If qq = 14 Then
                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")
                prefix = ""
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If

            If qq = 15 Then
                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")
                prefix = ""
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If


            If qq = 16 Then
                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
                prefix = ""
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If
            If qq = 17 Then
                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
                prefix = ""
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If

            ' Last record: its name starts at 13753 + 18 * 32 = 14329, and its score bytes run
            ' from 14356 down to 14353.
            If qq = 18 Then
                Console.WriteLine()
                Console.WriteLine("SONG JACKPOT CHAMPION")
                prefix = ""
                acdhs = acdhs + 8
                acdhssizea(0) = acdhs
                acdhs = acdhs + 1
                acdhssizea(1) = acdhs
                acdhs = acdhs + 1
                acdhssizea(2) = acdhs
                acdhs = acdhs + 1
                acdhssizea(3) = acdhs
                acdhs = acdhs + 1
                acdhssizea(4) = acdhs
                acdhs = acdhs + 1
                acdhssizea(5) = acdhs
                acdhs = acdhs + 1
                acdhssizea(6) = acdhs
                acdhs = acdhs + 1
                acdhssizea(7) = acdhs
                acdhs = acdhs + 1
                acdhssizea(8) = acdhs
                acdhs = acdhs + 1
                acdhssizea(9) = acdhs
                acdhs = acdhs + 18
                acdhssizeb(0) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(1) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(2) = acdhs
                acdhs = acdhs - 1
                acdhssizeb(3) = acdhs
            End If


            ' Each call reads one byte into one name slot. Because each call passes an absolute
            ' position, where the file was before the call does not matter.
            FileGet(1, namebyte(0), acdhssizea(0))
            FileGet(1, namebyte(1), acdhssizea(1))
            FileGet(1, namebyte(2), acdhssizea(2))
            FileGet(1, namebyte(3), acdhssizea(3))
            FileGet(1, namebyte(4), acdhssizea(4))
            FileGet(1, namebyte(5), acdhssizea(5))
            FileGet(1, namebyte(6), acdhssizea(6))
            FileGet(1, namebyte(7), acdhssizea(7))
            FileGet(1, namebyte(8), acdhssizea(8))
            FileGet(1, namebyte(9), acdhssizea(9))


            ' Reads the score bytes from the highest position to the lowest, so hsab(0) gets the
            ' most significant byte.
            FileGet(1, hsab(0), acdhssizeb(0))
            FileGet(1, hsab(1), acdhssizeb(1))
            FileGet(1, hsab(2), acdhssizeb(2))
            FileGet(1, hsab(3), acdhssizeb(3))

            ' A flag that turns on at the first zero byte and stays on, so every later byte is
            ' blanked even if it is non-zero. For example, bytes 65, 66, 0, 67 become 65, 66, 0,
            ' 0. It is reset at the start of each pass.
            Dim oobb As Integer = 0
            For j = 0 To 9
                If namebyte(j) = 0 Then
                    oobb = 1
                End If
                If oobb = 1 Then
                    namebyte(j) = 0
                End If
            Next
            ' Builds a ten-character string from the bytes; zero bytes become null characters
            ' here.
            name = Chr(namebyte(0)) & Chr(namebyte(1)) & Chr(namebyte(2)) & Chr(namebyte(3)) & Chr(namebyte(4)) & Chr(namebyte(5)) & Chr(namebyte(6)) & Chr(namebyte(7)) & Chr(namebyte(8)) & Chr(namebyte(9))
            ' Removing the nulls shortens the name at its first zero byte, so 65, 66, 0, ...
            ' prints as "AB". An all-zero name prints as an empty string.
            name = Replace(name, vbNullChar, "")
            ' Pass 5 prints only the first score byte as a plain count from 0 to 255.
            If qq = 5 Then
                Console.WriteLine(name & "   " & hsab(0) & " COMBOS")
            End If
            ' Every pass except 5 takes the four-byte score path.
            If qq = 0 Or qq = 1 Or qq = 2 Or qq = 3 Or qq = 4 Or qq = 6 Or qq = 7 Or qq = 8 Or qq = 9 Or qq = 10 Or qq = 11 Or qq = 12 Or qq = 13 Or qq = 14 Or qq = 15 Or qq = 16 Or qq = 17 Or qq = 18 Then
                ' The literal 16777216000 is beyond Integer range, so hsab(0) * 16777216000 is
                ' computed as Long, and / 1000 returns a Double. This gives hsab(0) * 16777216
                ' without Integer overflow for bytes above 127. Example: bytes 1, 2, 3, 4 give
                ' 16777216 + 131072 + 768 + 4 = 16909060, formatted with no decimals and the
                ' current culture's digit grouping.
                hs = FormatNumber(hsab(0) * 16777216000 / 1000 + hsab(1) * 65536 + hsab(2) * 256 + hsab(3), 0)
                ' Left-pads the score to at least 15 characters so scores line up right-aligned; a
                ' longer string is left as it is. The largest value, 4294967295, formats as 13
                ' characters with comma grouping, so it gets two spaces.
                Do Until Len(hs) > 14
                    hs = " " & hs
                Loop
                ' A ranked line reads like "#1 AB", then three spaces, then the padded score;
                ' champion lines have no prefix.
                Console.WriteLine(prefix & name & "   " & hs)

            End If


            ' The loop ends after pass 18, so exactly nineteen entries are printed.
            qq = qq + 1
        Loop Until qq > 18

    End Sub
End Module
