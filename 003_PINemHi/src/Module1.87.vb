Partial Module Module1

    ''' <summary>
    ''' Prints twenty leaderboard entries read from file number 1. That file must already be open,
    ''' because this routine never opens or closes it. Each entry is a 10-byte name followed by a
    ''' 4-byte score. The score's bytes lie 15 to 18 bytes past the name's last byte, and entry
    ''' starts are 36 bytes apart.
    ''' </summary>
    Sub acd_170()
        'LIST HIGH SCORES
        Dim name(9) As Byte
        ' tempname receives the ten name bytes as characters and is then stripped of zeros, so it
        ' holds between zero and ten characters when printed.
        Dim tempname As String
        ' out is the rank prefix printed before a name; the i = 0 block replaces this starting
        ' value before anything is printed, so the initial empty string does not matter.
        Dim out As String = ""
        ' loc holds the ten file positions of the current entry's name bytes, in ascending order;
        ' every block rewrites all ten, so no position carries over from the previous entry.
        Dim loc(9) As Integer
        ' score holds the four raw score bytes, score(0) most significant; for the combo entry
        ' only score(0) is used.
        Dim score(3) As Byte
        ' scoreloc holds the positions that match score, filled from the highest address down; in
        ' every block but the combo one, scoreloc(0) ends up three bytes above scoreloc(3).
        Dim scoreloc(3) As Integer
        ' num holds the score as grouped text, which is then padded on the left to a fixed width
        ' before printing.
        Dim num As String
        ' i selects which block runs; each If tests a different value, so exactly one block sets
        ' the positions on each pass.
        Dim i As Integer
        ' x walks the ten name bytes in the terminator loop below.
        Dim x As Integer
        ' i2 is a flag that is 0 until the first zero name byte is found and 1 for the rest of
        ' that entry.
        Dim i2 As Integer
        ' Every later position is reached by relative steps from this one, so changing it shifts
        ' all twenty entries together.
        Dim currentloc As Integer = 14125 'must start at 14125
        ' The blocks must run in this order. Each one starts from wherever the previous block left
        ' currentloc, usually that entry's lowest score byte. Skipping or reordering an entry
        ' misplaces every entry after it.
        For i = 0 To 19
            ' The grand champion entry is the first output, so unlike the later headers it prints
            ' no blank line before its title.
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                out = ""
                ' The grand champion name spans 14125 to 14134, and its score bytes run from 14152
                ' down to 14149.
                loc(0) = currentloc
                ' The nine +1 steps give loc ten consecutive addresses and leave currentloc on the
                ' name's last byte, 14134, which the +18 below counts from.
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                ' The most significant score byte sits at the highest address (name end + 18) and
                ' the least significant at the lowest (name end + 15). The four bytes therefore
                ' form a little-endian value, fetched here high byte first.
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                ' currentloc ends on the lowest score byte, 14149; it is not reset between passes,
                ' so the next block adds to this value.
                scoreloc(3) = currentloc
            End If
            ' Entry #1 has its name at 14161 to 14170 and score bytes at 14188 down to 14185. Its
            ' blank line and title open the ranked list that the next three blocks continue.
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                ' The prefix includes its trailing space, so the line reads as the rank, one
                ' space, then the name.
                out = "#1 "
                ' Adding 12 to the previous entry's lowest score byte lands exactly 36 bytes past
                ' the previous name start: 14149 + 12 = 14161 for #1.
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' Entry #2 prints no header because it continues the high-score list, and only out
            ' changes. Its name is at 14197 to 14206 and its score bytes at 14224 down to 14221.
            If i = 2 Then
                out = "#2 "
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' Entry #3 is reached by the same +12 step from #2's lowest score byte: name at 14233
            ' to 14242, score bytes at 14260 down to 14257.
            If i = 3 Then
                out = "#3 "
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' Entry #4 is the last ranked entry: name at 14269 to 14278, score bytes at 14296 down
            ' to 14293. It leaves currentloc at 14293 for the combo block.
            If i = 4 Then
                out = "#4 "
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The combo champion name sits at 14305 to 14314. This block ends without the +18 and
            ' -1 steps, so currentloc is left on the name's last byte and the next block must step
            ' differently.
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                ' Clearing out here does not affect the combo line, which never prints out. It
                ' only matters because each later block sets out again before printing.
                out = ""
                ' Adding 12 to #4's lowest score byte, 14293, gives 14305, which keeps the 36-byte
                ' spacing from #4's name at 14269.
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                ' The combo count is a single byte at a fixed position, 15 past this name's last
                ' byte (14314 + 15 = 14329). scoreloc(1) to scoreloc(3) keep the #4 positions and
                ' are still read, but only score(0) is printed for this entry. currentloc stays at
                ' the name's last byte instead of a score byte.
                scoreloc(0) = 14329
            End If
            ' The Back in Black champion's name is at 14341 to 14350 and its score bytes at 14368
            ' down to 14365. From here on each block repeats the ranked-entry pattern and differs
            ' only in the title it prints.
            If i = 6 Then
                Console.WriteLine()
                Console.WriteLine("BACK IN BLACK CHAMPION")
                out = ""
                ' This step is 27 rather than 12 because the combo block skipped the +18 and -3
                ' steps. 14314 + 27 = 14341 keeps the 36-byte spacing from the combo name at
                ' 14305.
                currentloc = currentloc + 27
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                ' Adding 18 to the name's last byte, 14350, gives 14368, the most significant
                ' score byte of this entry.
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The For Those About To Rock entry follows 36 bytes later: name at 14377 to 14386,
            ' score bytes at 14404 down to 14401.
            If i = 7 Then
                Console.WriteLine()
                Console.WriteLine("FOR THOSE ABOUT TO ROCK CHAMPION")
                out = ""
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The title here only changes the printed text; the position comes from the step count
            ' alone. The name is at 14413 to 14422 and the score bytes at 14440 down to 14437.
            If i = 8 Then
                Console.WriteLine()
                Console.WriteLine("HELL AINT A BAD PLACE TO BE CHAMPION")
                out = ""
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The Hells Bells entry has its name at 14449 to 14458 and its score bytes at 14476
            ' down to 14473.
            If i = 9 Then
                Console.WriteLine()
                Console.WriteLine("HELLS BELLS CHAMPION")
                out = ""
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The Highway To Hell entry has its name at 14485 to 14494 and its score bytes at
            ' 14512 down to 14509.
            If i = 10 Then
                Console.WriteLine()
                Console.WriteLine("HIGHWAY TO HELL CHAMPION")
                out = ""
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The Let There Be Rock entry has its name at 14521 to 14530 and its score bytes at
            ' 14548 down to 14545.
            If i = 11 Then
                Console.WriteLine()
                Console.WriteLine("LET THERE BE ROCK CHAMPION")
                out = ""
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The Rock N Roll Train entry has its name at 14557 to 14566 and its score bytes at
            ' 14584 down to 14581.
            If i = 12 Then
                Console.WriteLine()
                Console.WriteLine("ROCK N ROLL TRAIN CHAMPION")
                out = ""
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The Thunderstruck entry has its name at 14593 to 14602 and its score bytes at 14620
            ' down to 14617.
            If i = 13 Then
                Console.WriteLine()
                Console.WriteLine("THUNDERSTRUCK CHAMPION")
                out = ""
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The T.N.T. entry has its name at 14629 to 14638 and its score bytes at 14656 down to
            ' 14653.
            If i = 14 Then
                Console.WriteLine()
                Console.WriteLine("T.N.T. CHAMPION")
                out = ""
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The War Machine entry has its name at 14665 to 14674 and its score bytes at 14692
            ' down to 14689.
            If i = 15 Then
                Console.WriteLine()
                Console.WriteLine("WAR MACHINE CHAMPION")
                out = ""
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The Whole Lotta Rosie entry has its name at 14701 to 14710 and its score bytes at
            ' 14728 down to 14725.
            If i = 16 Then
                Console.WriteLine()
                Console.WriteLine("WHOLE LOTTA ROSIE CHAMPION")
                out = ""
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The You Shook Me entry has its name at 14737 to 14746 and its score bytes at 14764
            ' down to 14761.
            If i = 17 Then
                Console.WriteLine()
                Console.WriteLine("YOU SHOOK ME ALL NIGHT LONG CHAMPION")
                out = ""
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The song jackpot entry has its name at 14773 to 14782 and its score bytes at 14800
            ' down to 14797, leaving currentloc at 14797 for the final block.
            If i = 18 Then
                Console.WriteLine()
                Console.WriteLine("SONG JACKPOT CHAMPION")
                out = ""
                currentloc = currentloc + 12
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' The encore champion's name is at 14845 to 14854 and its score bytes at 14872 down to
            ' 14869. Position 14872 is the highest one this routine reads.
            If i = 19 Then
                Console.WriteLine()
                Console.WriteLine("ENCORE CHAMPION")
                out = ""
                ' This step is 48 rather than 12, which skips one whole 36-byte slot after the
                ' song jackpot entry. That entry's name starts at 14773, so this one starts at
                ' 14845.
                currentloc = currentloc + 48
                loc(0) = currentloc
                currentloc = currentloc + 1
                loc(1) = currentloc
                currentloc = currentloc + 1
                loc(2) = currentloc
                currentloc = currentloc + 1
                loc(3) = currentloc
                currentloc = currentloc + 1
                loc(4) = currentloc
                currentloc = currentloc + 1
                loc(5) = currentloc
                currentloc = currentloc + 1
                loc(6) = currentloc
                currentloc = currentloc + 1
                loc(7) = currentloc
                currentloc = currentloc + 1
                loc(8) = currentloc
                currentloc = currentloc + 1
                loc(9) = currentloc
                ' After the steps below, currentloc is 14869, but the loop ends with i = 19, so
                ' nothing reads it again.
                currentloc = currentloc + 18
                scoreloc(0) = currentloc
                currentloc = currentloc - 1
                scoreloc(1) = currentloc
                currentloc = currentloc - 1
                scoreloc(2) = currentloc
                currentloc = currentloc - 1
                scoreloc(3) = currentloc
            End If
            ' FileGet positions count from 1, so 14125 is the 14125th byte of the file. Each call
            ' with a Byte target reads exactly one byte.
            FileGet(1, name(0), loc(0))
            ' The ten single-byte reads fill the whole name array on every pass, so bytes from the
            ' previous entry's name cannot leak into this one.
            FileGet(1, name(1), loc(1))
            FileGet(1, name(2), loc(2))
            FileGet(1, name(3), loc(3))
            FileGet(1, name(4), loc(4))
            FileGet(1, name(5), loc(5))
            FileGet(1, name(6), loc(6))
            FileGet(1, name(7), loc(7))
            FileGet(1, name(8), loc(8))
            FileGet(1, name(9), loc(9))
            ' score(0) is read from scoreloc(0), the highest address, so the array holds the bytes
            ' most significant first, which is the order the formula below expects.
            FileGet(1, score(0), scoreloc(0))
            FileGet(1, score(1), scoreloc(1))
            FileGet(1, score(2), scoreloc(2))
            FileGet(1, score(3), scoreloc(3))
            ' Once a zero byte is seen, it and every later byte of the name are zeroed. The name
            ' therefore ends at the first zero, and any bytes after it are dropped rather than
            ' shown. i2 is reset for each entry so one name's terminator does not blank the next.
            i2 = 0
            ' For example, the bytes 65, 67, 69, 0, 88 followed by five zeros become 65, 67, 69
            ' and seven zeros, so the stray 88 after the terminator is removed too.
            For x = 0 To 9
                ' A zero in the first byte sets the flag at x = 0, which blanks the whole name.
                If name(x) = 0 Then
                    i2 = 1
                End If
                ' The flag is tested after it may be set in the same pass, so the terminating byte
                ' itself is included; it is already zero, so rewriting it changes nothing.
                If i2 = 1 Then
                    name(x) = 0
                End If
            Next
            ' Chr maps each byte through the system ANSI code page, so bytes above 127 can print
            ' differently under different regional settings.
            tempname = Chr(name(0)) & Chr(name(1)) & Chr(name(2)) & Chr(name(3)) & Chr(name(4)) & Chr(name(5)) & Chr(name(6)) & Chr(name(7)) & Chr(name(8)) & Chr(name(9))
            ' Removing the zeros shortens the string, and a name whose first byte is zero prints
            ' as empty.
            tempname = Replace(tempname, Chr(0), "")
            ' Only the combo entry takes this branch. With a count byte of 42 it prints the name,
            ' three spaces, 42 and the word COMBOS, with no rank prefix and no padding.
            If i = 5 Then
                ' The count is one byte, so it ranges from 0 to 255 and is printed without padding
                ' or separators.
                Console.WriteLine(tempname & "   " & CStr(score(0)) & " COMBOS")
            End If
            ' This is true for every entry except the combo champion (i = 5).
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Or i = 6 Or i = 7 Or i = 8 Or i = 9 Or i = 10 Or i = 11 Or i = 12 Or i = 13 Or i = 14 Or i = 15 Or i = 16 Or i = 17 Or i = 18 Or i = 19 Then
                ' The L makes the constant a Long; 256*256*256*1000 is 16,777,216,000, which does
                ' not fit in an Integer. Without that widening, score(0) * 16777216 would overflow
                ' for any top byte of 128 or more. The / is floating-point division, so the sum is
                ' a Double, and FormatNumber rounds it to 0 decimals with the current culture's
                ' group separator. For example, bytes 0, 15, 66, 64 give 15*65536 + 66*256 + 64 =
                ' 1,000,000, and all bytes 255 give 4,294,967,295.
                num = FormatNumber(score(0) * (256 * 256 * 256 * 1000L) / 1000 + score(1) * (256 * 256) + score(2) * 256 + score(3), 0)
                ' Left-pads to 15 characters so scores right-align. The widest value, 13
                ' characters, still gets two leading spaces.
                While Len(num) <= 14
                    ' Each pass adds one space until the text reaches 15 characters. With a comma
                    ' group separator, 1,000,000 has 9 characters and gets 6 spaces, while a zero
                    ' score, 1 character, gets 14.
                    num = " " & num
                End While
                ' out carries "#1 " to "#4 " only in the high-score block and is blank elsewhere,
                ' which is why every header block resets it.
                Console.WriteLine(out & tempname & "   " & num)
            End If
        Next
    End Sub

End Module
