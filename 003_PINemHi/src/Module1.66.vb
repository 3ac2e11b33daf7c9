' Prints a fixed table of twenty score entries to the console, each built from single bytes read
' at hard-coded positions of the file already open as file number 1. acd_163h walks a running
' position, ptr3, through twenty 36-byte records starting at position 13981. For each record it
' collects ten name-byte positions and four score-byte positions. After a record's bytes are
' fetched, the name is cut at its first zero byte, and the score is combined into one number,
' padded and printed under the heading chosen for that index. Entry 5 differs: it reads one count
' byte at a fixed position and prints it as a combo count instead of a formatted score.
Partial Module Module1

    ''' <summary>
    ''' Takes no input and returns nothing; its only effect is console output. The caller must have
    ''' opened file number 1 first, because every FileGet below reads from that number. Entries must
    ''' be handled strictly in order 0 to 19, because each block moves ptr3 onward from where the
    ''' previous block left it.
    ''' </summary>
    Public Sub acd_163h()
        ' ptr3 is the running file position shared by all twenty blocks. lngth1 holds the ten
        ' name-byte positions and ptr2 the four score-byte positions for the current entry; both
        ' are overwritten on each pass.
        Dim ptr2(), lngth1(), i, j, ptr3, k As Integer
        Dim t1, t2, t3 As String
        ' char16 receives the ten name bytes and char4 the four score bytes, and both are refilled
        ' on every pass of the loop.
        Dim char16(9) As Byte
        Dim char4(3) As Byte
        ' Sizes lngth1 to indices 0 to 9 and ptr2 to 0 to 3, matching char16 and char4 element for
        ' element.
        ReDim lngth1(9)
        ReDim ptr2(3)
        t1 = ""


        ' First byte of entry 0's name. Every later record begins 36 positions after the one
        ' before it: 13981, 14017, 14053 and so on.
        ptr3 = 13981

        ' One pass per entry. Only the block whose test matches i runs, and that block both picks
        ' the heading or rank prefix t1 and advances ptr3 to the next record.
        For i = 0 To 19
            ' Entry 0 and entries 5 to 19 each print their own heading and use an empty prefix.
            ' Entries 1 to 4 share the single "HIGH SCORES" heading printed at i = 1 and carry
            ' rank prefixes "#1 " to "#4 ".
            If i = 0 Then Console.WriteLine("GRAND CHAMPION")
            If i = 0 Then t1 = ""
            ' Entry 0 needs no leading step because ptr3 already holds the record start, so its
            ' name positions run 13981 to 13990.
            If i = 0 Then
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ' From the last name byte (offset 9), a jump of 18 lands on offset 27, the highest
                ' score byte: 13990 + 18 = 14008.
                ptr3 = ptr3 + 18
                ' Score positions are filled downward, so ptr2(0) gets offset 27 and ptr2(3) gets
                ' offset 24 (14008 down to 14005). char4(0) therefore comes from the highest
                ' position and is later treated as the most significant byte, which means the
                ' stored value is least-significant byte first. ptr3 ends on offset 24.
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 1 Then Console.WriteLine()
            If i = 1 Then Console.WriteLine("HIGH SCORES")
            If i = 1 Then t1 = "#1 "
            If i = 1 Then
                ' Stepping 12 from offset 24 reaches offset 36, the start of the next record:
                ' 14005 + 12 = 14017. Entries 2 to 4 and 7 to 19 repeat this same step.
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 2 Then t1 = "#2 "
            If i = 2 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 3 Then t1 = "#3 "
            If i = 3 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            ' After this block, ptr3 sits at offset 24 of the fifth record (14149), which the
            ' combo block below starts from.
            If i = 4 Then t1 = "#4 "
            If i = 4 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 5 Then Console.WriteLine()
            If i = 5 Then Console.WriteLine("COMBO CHAMPION")
            If i = 5 Then t1 = ""
            ' The combo entry's name starts at 14149 + 12 = 14161, the usual 36-byte stride.
            ' Unlike the other blocks, ptr3 stays on the last name byte (14170), and no run of
            ' score positions is laid out.
            If i = 5 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ' Only ptr2(0) is set, to a fixed position 15 past the last name byte. ptr2(1) to
                ' ptr2(3) keep entry 4's positions, and the bytes read from them are not printed
                ' for this entry.
                ptr2(0) = 14185
            End If


            If i = 6 Then Console.WriteLine()
            If i = 6 Then Console.WriteLine("BACK IN BLACK CHAMPION")
            If i = 6 Then t1 = ""
            If i = 6 Then
                ' Because ptr3 was left on offset 9 rather than offset 24, this block steps 27
                ' instead of 12 to reach the next record start: 14170 + 27 = 14197 = 14161 + 36.
                ' Any change to where the combo block leaves ptr3 must be matched here.
                ptr3 = ptr3 + 27
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 7 Then Console.WriteLine()
            If i = 7 Then Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")
            If i = 7 Then t1 = ""
            If i = 7 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 8 Then Console.WriteLine()
            If i = 8 Then Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
            If i = 8 Then t1 = ""
            If i = 8 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 9 Then Console.WriteLine()
            If i = 9 Then Console.WriteLine("HELLS BELLS CHAMPION")
            If i = 9 Then t1 = ""
            If i = 9 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 10 Then Console.WriteLine()
            If i = 10 Then Console.WriteLine("HIGHWAY TO HELL CHAMPION")
            If i = 10 Then t1 = ""
            If i = 10 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 11 Then Console.WriteLine()
            If i = 11 Then Console.WriteLine("LET THERE BE ROCK CHAMPION")
            If i = 11 Then t1 = ""
            If i = 11 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 12 Then Console.WriteLine()
            If i = 12 Then Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
            If i = 12 Then t1 = ""
            If i = 12 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 13 Then Console.WriteLine()
            If i = 13 Then Console.WriteLine("THUNDERSTRUCK CHAMPION")
            If i = 13 Then t1 = ""
            If i = 13 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 14 Then Console.WriteLine()
            If i = 14 Then Console.WriteLine("T.N.T. CHAMPION")
            If i = 14 Then t1 = ""
            If i = 14 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 15 Then Console.WriteLine()
            If i = 15 Then Console.WriteLine("WAR MACHINE CHAMPION")
            If i = 15 Then t1 = ""
            If i = 15 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 16 Then Console.WriteLine()
            If i = 16 Then Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
            If i = 16 Then t1 = ""
            If i = 16 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 17 Then Console.WriteLine()
            If i = 17 Then Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
            If i = 17 Then t1 = ""
            If i = 17 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            If i = 18 Then Console.WriteLine()
            If i = 18 Then Console.WriteLine("SONG JACKPOT CHAMPION")
            If i = 18 Then t1 = ""
            If i = 18 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If


            ' The last entry starts at 13981 + 19 × 36 = 14665. Its final moves leave ptr3 at
            ' 14689, offset 24, and ptr3 is not used after this.
            If i = 19 Then Console.WriteLine()
            If i = 19 Then Console.WriteLine("ENCORE CHAMPION")
            If i = 19 Then t1 = ""

            If i = 19 Then
                ptr3 = ptr3 + 12
                lngth1(0) = ptr3
                ptr3 = ptr3 + 1
                lngth1(1) = ptr3
                ptr3 = ptr3 + 1
                lngth1(2) = ptr3
                ptr3 = ptr3 + 1
                lngth1(3) = ptr3
                ptr3 = ptr3 + 1
                lngth1(4) = ptr3
                ptr3 = ptr3 + 1
                lngth1(5) = ptr3
                ptr3 = ptr3 + 1
                lngth1(6) = ptr3
                ptr3 = ptr3 + 1
                lngth1(7) = ptr3
                ptr3 = ptr3 + 1
                lngth1(8) = ptr3
                ptr3 = ptr3 + 1
                lngth1(9) = ptr3
                ptr3 = ptr3 + 18
                ptr2(0) = ptr3
                ptr3 = ptr3 - 1
                ptr2(1) = ptr3
                ptr3 = ptr3 - 1
                ptr2(2) = ptr3
                ptr3 = ptr3 - 1
                ptr2(3) = ptr3
            End If

            ' Each FileGet reads one byte into the element at the position given. All fourteen
            ' reads happen for every entry, including the combo entry, and an error is raised if
            ' file number 1 is not open.
            FileGet(1, char16(0), lngth1(0))
            FileGet(1, char16(1), lngth1(1))
            FileGet(1, char16(2), lngth1(2))
            FileGet(1, char16(3), lngth1(3))
            FileGet(1, char16(4), lngth1(4))
            FileGet(1, char16(5), lngth1(5))
            FileGet(1, char16(6), lngth1(6))
            FileGet(1, char16(7), lngth1(7))
            FileGet(1, char16(8), lngth1(8))
            FileGet(1, char16(9), lngth1(9))

            ' char4 order follows ptr2, so char4(0) is the byte at the highest position (offset
            ' 27) and char4(3) the byte at the lowest (offset 24).
            FileGet(1, char4(0), ptr2(0))
            FileGet(1, char4(1), ptr2(1))
            FileGet(1, char4(2), ptr2(2))
            FileGet(1, char4(3), ptr2(3))

            ' j flags that a zero byte has been seen. It is reset for each entry so that one short
            ' name does not blank the next.
            j = 0

            ' Everything from the first zero byte onward is forced to zero, so bytes after a
            ' terminator are dropped. For example, bytes 65, 66, 0, 67 yield only the characters
            ' for 65 and 66.
            For k = 0 To 9
                If char16(k) = 0 Then j = 1
                If j = 1 Then char16(k) = 0
            Next k

            ' Chr maps each byte value to a character, and the ten are joined into a fixed
            ' ten-character string that still includes any zeros.
            t3 = Chr(char16(0)) & Chr(char16(1)) & Chr(char16(2)) & Chr(char16(3)) & Chr(char16(4)) & Chr(char16(5)) & Chr(char16(6)) & Chr(char16(7)) & Chr(char16(8)) & Chr(char16(9))
            ' Removing the null characters leaves only the bytes before the first zero, so the
            ' name is zero to ten characters long. An all-zero name prints as empty text.
            t3 = Replace(t3, vbNullChar, "")

            ' The combo entry prints the name, three spaces and the single byte char4(0) as a
            ' decimal count from 0 to 255, with no padding.
            If i = 5 Then Console.WriteLine(t3 & "   " & (char4(0)) & " COMBOS")

            ' Every index except 5 takes the score path.
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Or i = 6 Or i = 7 Or i = 8 Or i = 9 Or i = 10 Or i = 11 Or
               i = 12 Or i = 13 Or i = 14 Or i = 15 Or i = 16 Or i = 17 Or i = 18 Or i = 19 Then

                ' The bytes combine as a 32-bit value with char4(0) most significant. Multiplying
                ' by 16777216000 and dividing by 1000 equals multiplying by 16777216 (2^24), and
                ' the division makes the sum a Double. For example, bytes 0, 1, 134, 160 give
                ' 65536 + 34304 + 160 = 100000, which is formatted with no decimals as "100,000"
                ' under comma grouping. The largest possible value, with all four bytes 255, is
                ' 4294967295.
                t2 = FormatNumber(char4(0) * 16777216000 / 1000 + char4(1) * 65536 + char4(2) * 256 + char4(3), 0)
                ' Left-pads the score until it is 15 characters: "100,000" (7 characters) gets
                ' eight spaces. Even "4,294,967,295" is only 13 characters, so every score ends up
                ' 15 wide and right-aligned.
                Do While Len(t2) <= 14
                    t2 = " " + t2
                Loop
                ' The line is the rank prefix (empty except for entries 1 to 4), the name, three
                ' spaces and the padded score. Since names vary in length, the score column lines
                ' up only when the names are equally long.
                Console.WriteLine(t1 & t3 & "   " & t2)

            End If

        Next i


    End Sub




End Module
