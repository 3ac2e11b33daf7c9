' Reads a set of high-score entries from the file already open as file number 1 and prints them to
' the console under their headings: a grand champion, four numbered high scores, a combo champion
' and nine further champion or song entries. Each entry has a fixed layout: ten name bytes, then
' four score bytes 24 to 27 bytes after the name start, with the least significant byte at the
' lowest address. A single running counter walks the file offsets. Most entries lie 32 bytes after
' the previous one, and some forward or backward jumps reach entries that are stored out of
' display order. On each pass the loop sets the offsets, reads the bytes with FileGet, cuts the
' name at its first zero byte and prints the name with a right-aligned score; the combo entry
' prints a one-byte count instead.
Partial Module Module1

    Public Sub mtl_163()

        ' m_score receives the ten raw name bytes of the current entry, and key_string is the name
        ' text built from them.
        Dim m_score(9) As Byte, key_string As String
        ' m_place holds the file positions of the ten name bytes; every branch below refills all
        ' ten before the reads.
        Dim m_place() As Integer
        Dim counter As Integer
        ' hi_area receives the four score bytes and loc holds their positions; loc(0) is the
        ' highest position, and its byte is weighted most in the score.
        Dim hi_area(3) As Byte, loc() As Integer
        Dim i As Integer
        Dim key_name As String
        Dim score As String

        ReDim m_place(9)
        ReDim loc(3)

        key_name = ""

        ' counter starts at the grand champion's first name byte, 13865. Every later branch moves
        ' it relative to where the previous branch left it. The branches therefore depend on
        ' running in order 0 to 14, and changing one offset shifts every entry after it.
        counter = 13865
        For i = 0 To 14

            ' Only one If block matches on each pass. Each block except the combo one leaves
            ' counter at its entry's lowest score byte, loc(3), which the next block uses as its
            ' base.
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")

                key_name = ""
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                ' m_place(9) is 13874, so adding 18 reaches 13892, offset 27 from the name start.
                ' The score positions then count down to 13889, offset 24, so loc(0) is the
                ' highest-addressed byte.
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter
            End If

            ' Entries 1 to 4 share the same layout and prefix their printed line with "#n "
            ' through key_name.
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")

                key_name = "#1" & Chr(32)
                ' Adding 8 to the previous loc(3) gives a 32-byte stride between name starts:
                ' 13889 + 8 = 13897 for #1, then 13929, 13961 and 13993 for #2 to #4.
                counter = counter + 8
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter
            End If

            ' The step is the same as for #1: the name is at 13929 to 13938 and the score bytes
            ' are at 13953 to 13956.
            If i = 2 Then

                key_name = "#2" & Chr(32)
                counter = counter + 8
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter
            End If

            If i = 3 Then

                key_name = "#3" & Chr(32)
                counter = counter + 8
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter
            End If

            ' The #4 name is at 13993 and its score bytes are at 14017 to 14020; counter ends at
            ' 14017.
            If i = 4 Then

                key_name = "#4" & Chr(32)
                counter = counter + 8
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter

            End If

            ' The combo name lies at 14017 + 8 = 14025 through 14034. No score block is stepped
            ' here, so counter stays at 14034, the last name byte, rather than at a score byte.
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")

                key_name = ""
                counter = counter + 8
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                ' Only loc(0) is set, to 14049, offset 24 from this name's start. loc(1) to loc(3)
                ' keep the #4 values 14019 to 14017 and are still read below, but only hi_area(0)
                ' is printed for this entry.
                loc(0) = 14049


            End If

            If i = 6 Then
                Console.WriteLine()
                Console.WriteLine("LADY JUSTICE CHAMPION")

                key_name = ""
                ' Adding 23 to 14034 gives 14057, the slot 32 bytes after the combo name start,
                ' which makes up for the combo block not stepping to a score byte. The extra 160
                ' (five 32-byte slots) then lands on 14217.
                counter = counter + 23
                counter = counter + 160
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter
            End If

            ' 14241 + 8 - 64 = 14185, two slots back, so this entry is stored before the Lady
            ' Justice entry.
            If i = 7 Then
                Console.WriteLine()
                Console.WriteLine("FUEL CHAMPION")

                key_name = ""
                counter = counter + 8
                counter = counter - 64
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter
            End If

            ' 14209 + 8 + 32 = 14249, which is the slot directly after the Lady Justice name at
            ' 14217.
            If i = 8 Then
                Console.WriteLine()
                Console.WriteLine("SEEK & DESTROY CHAMPION")

                key_name = ""
                counter = counter + 8
                counter = counter + 32
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter
            End If

            ' 14273 + 40 = 14313. This skips the slot at 14281, which is read last, on the final
            ' pass.
            If i = 9 Then
                Console.WriteLine()
                Console.WriteLine("BLACKENED CHAMPION")

                key_name = ""
                counter = counter + 8
                counter = counter + 32
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter
            End If

            ' Two heading lines are printed before the first song entry; the other song entries
            ' print only their own title.
            If i = 10 Then
                Console.WriteLine()
                Console.WriteLine("CRANK IT UP HIGHEST SCORES")
                Console.WriteLine("FOR WHOM THE BELL TOLLS")


                key_name = ""
                counter = counter + 8
                ' 14337 + 8 - 192 = 14153, six slots back from the next sequential slot.
                counter = counter - 192
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter
            End If

            ' 14177 + 8 - 64 = 14121, one slot before the previous entry's name at 14153.
            If i = 11 Then
                Console.WriteLine()
                Console.WriteLine("FADE TO BLACK")

                key_name = ""
                counter = counter + 8
                counter = counter - 64
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter
            End If

            ' 14145 + 8 - 96 = 14057, the slot right after the combo entry that the Lady Justice
            ' step passed over.
            If i = 12 Then
                Console.WriteLine()
                Console.WriteLine("BATTERY")

                key_name = ""
                counter = counter + 8
                counter = counter - 96
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter
            End If

            ' 14081 + 8 = 14089, the next sequential slot with no jump.
            If i = 13 Then
                Console.WriteLine()
                Console.WriteLine("ENTER SANDMAN")

                key_name = ""
                counter = counter + 8
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter
            End If

            ' 14113 + 8 + 160 = 14281, the slot left between the Seek & Destroy entry at 14249 and
            ' the Blackened entry at 14313.
            If i = 14 Then
                Console.WriteLine()
                Console.WriteLine("THE END OF THE LINE")

                key_name = ""
                counter = counter + 8
                counter = counter + 160
                m_place(0) = counter
                counter = counter + 1
                m_place(1) = counter
                counter = counter + 1
                m_place(2) = counter
                counter = counter + 1
                m_place(3) = counter
                counter = counter + 1
                m_place(4) = counter
                counter = counter + 1
                m_place(5) = counter
                counter = counter + 1
                m_place(6) = counter
                counter = counter + 1
                m_place(7) = counter
                counter = counter + 1
                m_place(8) = counter
                counter = counter + 1
                m_place(9) = counter
                counter = counter + 18
                loc(0) = counter
                counter = counter - 1
                loc(1) = counter
                counter = counter - 1
                loc(2) = counter
                counter = counter - 1
                loc(3) = counter
            End If


            ' FileGet into a Byte variable reads one byte at the given position of file number 1,
            ' so that file must already be open when this runs. The positions are whatever the
            ' matching branch above set.
            FileGet(1, m_score(0), m_place(0))
            FileGet(1, m_score(1), m_place(1))
            FileGet(1, m_score(2), m_place(2))
            FileGet(1, m_score(3), m_place(3))
            FileGet(1, m_score(4), m_place(4))
            FileGet(1, m_score(5), m_place(5))
            FileGet(1, m_score(6), m_place(6))
            FileGet(1, m_score(7), m_place(7))
            FileGet(1, m_score(8), m_place(8))
            FileGet(1, m_score(9), m_place(9))

            ' The score bytes are read from the highest position, loc(0), down to the lowest,
            ' loc(3).
            FileGet(1, hi_area(0), loc(0))
            FileGet(1, hi_area(1), loc(1))
            FileGet(1, hi_area(2), loc(2))
            FileGet(1, hi_area(3), loc(3))

            ' A variable declared inside a loop keeps its value between passes in Visual Basic, so
            ' the explicit reset is what stops one name's terminator from blanking the next name.
            Dim hole As Integer
            hole = 0
            For position = 0 To 9
                ' After the first zero byte, every later byte is forced to zero, so leftover
                ' characters past the terminator never print. For example, bytes 65, 67, 69, 0, 88
                ' give "ACE" rather than "ACEX".
                If m_score(position) = 0 Then hole = 1
                If hole = 1 Then m_score(position) = 0
            Next

            ' Chr maps each byte to a character; bytes above 127 map through the current ANSI code
            ' page.
            key_string = Chr(m_score(0)) & Chr(m_score(1)) & Chr(m_score(2)) & Chr(m_score(3)) & Chr(m_score(4)) & Chr(m_score(5)) & Chr(m_score(6)) & Chr(m_score(7)) & Chr(m_score(8)) & Chr(m_score(9))

            ' Removing the zero characters leaves only the bytes before the terminator, and an
            ' empty name if the first byte is zero.
            key_string = Replace(key_string, Chr(0), "")

            ' The combo count is a single byte, so it prints as 0 to 255 after three spaces.
            If i = 5 Then Console.WriteLine(key_string & Chr(32) & Chr(32) & Chr(32) & hi_area(0) & " COMBOS")

            ' The condition covers every pass except the combo pass, i = 5.
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Or i = 6 Or i = 7 Or i = 8 Or i = 9 Or i = 10 Or i = 11 Or i = 12 Or i = 13 Or i = 14 Then

                ' Multiplying by the Long literal and dividing by 1000 keeps the top byte from
                ' overflowing Integer arithmetic; a byte of 128 or more times 16777216 would not
                ' fit. Example: bytes 0, 1, 134, 160 give 0 + 65536 + 34304 + 160 = 100000, which
                ' is formatted with no decimals and the culture's group separator, such as
                ' "100,000".
                score = FormatNumber((hi_area(0) * 16777216000 / 1000) + (hi_area(1) * 65536) + (hi_area(2) * 256) + hi_area(3), 0)
                ' Spaces are added in front until the text is 15 characters long, which
                ' right-aligns the column; "100,000" gets eight spaces, and a text already that
                ' long is left as is.
                Do While Len(score) <= 14
                    score = Chr(32) & score
                Loop

                ' key_name is empty on every pass except 1 to 4, so only those lines carry a rank
                ' prefix before the name.
                Console.WriteLine(key_name & key_string & Chr(32) & Chr(32) & Chr(32) & score)

            End If

        Next

    End Sub
End Module
