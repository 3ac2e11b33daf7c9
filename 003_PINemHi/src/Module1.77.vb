' Reads fixed-layout entries from already-open file number 1 and prints them to the console as a
' grand champion, a ranked high-score list and per-category champions. Each sub moves one running
' position through consecutive 32-byte entries. Each entry holds a 10-byte name at offset 0, and
' at offset 24 either a 4-byte score or a single count byte. The two subs differ only in their
' starting position, in the hard-coded count positions, and in entry count: eight for st_161h and
' seven for st_150. The subs keep no shared state, but each needs file 1 open before it is called,
' because every read goes through FileGet on that number.
Partial Module Module1

    ''' <summary>
    ''' Prints eight entries starting at position &amp;H2E81 (11905). Entries 0–4 carry a 4-byte
    ''' score, and entries 5–7 carry a one-byte count labelled COMBOS, WARPS and MEDALS.
    ''' </summary>
    Sub st_161h()
        Dim i As Integer
        Dim ln As String
        Dim vs() As Integer
        Dim bs1(0 To 9) As Byte
        Dim nm As String
        Dim ps() As Integer
        Dim bs2(0 To 3) As Byte
        Dim sc As String

        ReDim vs(0 To 9)
        ReDim ps(0 To 3)

        ln = ""

        ' i carries over from one loop pass to the next, so each block depends on where the
        ' previous one left it. Reordering or resizing a block shifts every later entry.
        i = &H2E81

        ' Each pass first fills vs (name byte positions) and ps (score byte positions) for entry
        ' d. The common code after the If blocks then reads, decodes and prints that entry.
        For d = 0 To 7
            If d = 0 Then
                Console.WriteLine("GRAND CHAMPION")

                ln = ""

                ' Entry 0 name bytes are at 11905..11914.
                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i
                ' Skipping 18 from the last name byte lands on offset 27 of the entry (11905 + 27
                ' = 11932), the highest byte of the score.
                i = i + 18

                ' The score positions are filled backwards, so ps(0) holds offset 27 and ps(3)
                ' holds offset 24. The decoded value therefore treats the byte at the highest
                ' position as most significant, which makes the stored score little-endian.
                ps(0) = i
                i = i - 1
                ps(1) = i
                i = i - 1
                ps(2) = i
                i = i - 1
                ps(3) = i
            End If
            If d = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")

                ln = "#1 "
                ' After the entry-0 block, i sits at offset 24 (11929). Adding 8 reaches the next
                ' entry's start, 11937, giving the 32-byte stride that every later block repeats.
                i = i + 8


                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i
                i = i + 18

                ps(0) = i
                i = i - 1
                ps(1) = i
                i = i - 1
                ps(2) = i
                i = i - 1
                ps(3) = i
            End If

            If d = 2 Then

                ' The ln prefix is the only difference between ranks #1–#4. The blocks are
                ' otherwise identical, and each advances by one 32-byte entry.
                ln = "#2 "
                i = i + 8

                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i
                i = i + 18

                ps(0) = i
                i = i - 1
                ps(1) = i
                i = i - 1
                ps(2) = i
                i = i - 1
                ps(3) = i
            End If

            If d = 3 Then

                ln = "#3 "
                i = i + 8

                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i
                i = i + 18

                ps(0) = i
                i = i - 1
                ps(1) = i
                i = i - 1
                ps(2) = i
                i = i - 1
                ps(3) = i
            End If

            If d = 4 Then

                ln = "#4 "
                i = i + 8

                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i
                i = i + 18

                ps(0) = i
                i = i - 1
                ps(1) = i
                i = i - 1
                ps(2) = i
                i = i - 1
                ps(3) = i
            End If

            If d = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                ln = ""
                ' Entry 5 starts at 11905 + 5 × 32 = 12065, since entry 4 left i at 12057.
                i = i + 8

                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                ' This block omits the +18 step, so i stays at the last name byte (12074). That is
                ' why the next block adds 23 instead of 8 to reach 12097.
                vs(9) = i


                ' 0x2F39 is 12089, which is entry start 12065 + 24, the same offset the score
                ' blocks use. Only ps(0) is set here, and ps(1..3) keep the positions from entry
                ' 4.
                ps(0) = &H2F39

            End If
            If d = 6 Then
                Console.WriteLine()
                Console.WriteLine("WARP CHAMPION")
                ln = ""
                ' 12074 + 23 = 12097 = 12065 + 32, the start of entry 6.
                i = i + 23


                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i


                ' 0x2F59 is 12121, which is 12097 + 24.
                ps(0) = &H2F59


            End If
            If d = 7 Then
                Console.WriteLine()
                Console.WriteLine("MEDALS CHAMPION")
                ln = ""
                i = i + 23


                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i


                ' Entry 7 starts at 12106 + 23 = 12129. 0x2F79 is 12153, which is 12129 + 24.
                ps(0) = &H2F79


            End If


            ' Reads one byte per FileGet call from file 1 at each stored position, filling the
            ' 10-byte name buffer.
            FileGet(1, bs1(0), vs(0))
            FileGet(1, bs1(1), vs(1))
            FileGet(1, bs1(2), vs(2))
            FileGet(1, bs1(3), vs(3))
            FileGet(1, bs1(4), vs(4))
            FileGet(1, bs1(5), vs(5))
            FileGet(1, bs1(6), vs(6))
            FileGet(1, bs1(7), vs(7))
            FileGet(1, bs1(8), vs(8))
            FileGet(1, bs1(9), vs(9))

            ' All four score bytes are read on every pass. Count rows (d ≥ 5) print only bs2(0).
            FileGet(1, bs2(0), ps(0))
            FileGet(1, bs2(1), ps(1))
            FileGet(1, bs2(2), ps(2))
            FileGet(1, bs2(3), ps(3))

            ' The flag turns on at the first zero byte and stays on. Every byte from that point to
            ' the end of the buffer is then zeroed, so anything stored after the terminator never
            ' reaches the printed name.
            Dim f = 0

            For e = 0 To 9
                If bs1(e) = 0 Then
                    f = 1
                End If

                If f = 1 Then
                    bs1(e) = 0
                End If
            Next
            ' The name always builds from all ten bytes, and the zeroed tail becomes Chr(0)
            ' characters.
            nm = Chr(bs1(0)) & Chr(bs1(1)) & Chr(bs1(2)) & Chr(bs1(3)) & Chr(bs1(4)) & Chr(bs1(5)) & Chr(bs1(6)) & Chr(bs1(7)) & Chr(bs1(8)) & Chr(bs1(9))
            ' Removing Chr(0) trims the name to the bytes before its first zero. A buffer starting
            ' with 0 prints as an empty name.
            nm = Replace(nm, Chr(0), "")

            If d = 5 Then
                Console.WriteLine(nm & "   " & bs2(0) & " COMBOS")
            End If
            If d = 6 Then
                Console.WriteLine(nm & "   " & bs2(0) & " WARPS")

            End If
            If d = 7 Then
                Console.WriteLine(nm & "   " & bs2(0) & " MEDALS")

            End If
            ' Score rows: d 0 is the grand champion with an empty prefix, and d 1–4 print with
            ' rank prefixes #1 to #4.
            If d = 0 Or d = 1 Or d = 2 Or d = 3 Or d = 4 Then
                ' The ^ operator yields Double, so the sum is computed in Double and a top byte of
                ' 128 or more cannot overflow Integer. Multiplying by 1000 and dividing by 1000
                ' cancel out. For example, bytes 0,1,0,0 give 65536, which FormatNumber with zero
                ' decimals renders using the regional digit grouping.
                sc = FormatNumber(bs2(0) * 2 ^ 24 * 1000 / 1000 + bs2(1) * 2 ^ 16 + bs2(2) * 2 ^ 8 + bs2(3), 0)
                ' Pads on the left until the text is 15 characters, right-aligning scores in one
                ' column. Longer text is left unchanged.
                Do While Len(sc) <= 14
                    sc = " " & sc
                Loop
                Console.WriteLine(ln & nm & "   " & sc)
            End If

        Next




    End Sub


    ''' <summary>
    ''' Works like st_161h but starts at &amp;H2E31 (11825) and prints seven entries: five scores,
    ''' then COMBOS and WARPS counts with no MEDALS row.
    ''' </summary>
    Sub st_150()
        Dim i As Integer
        Dim ln As String
        Dim vs() As Integer
        Dim bs1(0 To 9) As Byte
        Dim nm As String
        Dim ps() As Integer
        Dim bs2(0 To 3) As Byte
        Dim sc As String


        ReDim vs(0 To 9)
        ReDim ps(0 To 3)

        ln = ""

        ' Entry d starts at 11825 + 32 × d, so entries 0–4 place their scores at offsets 24..27
        ' exactly as in st_161h.
        i = &H2E31

        ' Only seven passes run, so d = 7 never occurs, and this sub has no branch or print for
        ' it.
        For d = 0 To 6
            If d = 0 Then
                Console.WriteLine("GRAND CHAMPION")

                ln = ""

                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i
                i = i + 18

                ps(0) = i
                i = i - 1
                ps(1) = i
                i = i - 1
                ps(2) = i
                i = i - 1
                ps(3) = i
            End If
            If d = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")

                ln = "#1 "
                i = i + 8


                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i
                i = i + 18

                ps(0) = i
                i = i - 1
                ps(1) = i
                i = i - 1
                ps(2) = i
                i = i - 1
                ps(3) = i
            End If

            If d = 2 Then

                ln = "#2 "
                i = i + 8

                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i
                i = i + 18

                ps(0) = i
                i = i - 1
                ps(1) = i
                i = i - 1
                ps(2) = i
                i = i - 1
                ps(3) = i
            End If

            If d = 3 Then

                ln = "#3 "
                i = i + 8

                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i
                i = i + 18

                ps(0) = i
                i = i - 1
                ps(1) = i
                i = i - 1
                ps(2) = i
                i = i - 1
                ps(3) = i
            End If

            If d = 4 Then

                ln = "#4 "
                i = i + 8

                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i
                i = i + 18

                ps(0) = i
                i = i - 1
                ps(1) = i
                i = i - 1
                ps(2) = i
                i = i - 1
                ps(3) = i
            End If

            If d = 5 Then
                Console.WriteLine()
                Console.WriteLine("COMBO CHAMPION")
                ln = ""
                ' Entry 5 starts at 11825 + 160 = 11985, because entry 4 left i at its offset 24
                ' (11977).
                i = i + 8

                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i


                ' 0x2EE9 is 12009, which is 11985 + 24. That matches the count offset used in
                ' st_161h.
                ps(0) = &H2EE9

            End If
            If d = 6 Then
                Console.WriteLine()
                Console.WriteLine("WARP CHAMPION")
                ln = ""
                ' Without the +18 step, i is at 11994. Adding 23 gives 12017, the start of entry
                ' 6.
                i = i + 23


                vs(0) = i
                i = i + 1
                vs(1) = i
                i = i + 1
                vs(2) = i
                i = i + 1
                vs(3) = i
                i = i + 1
                vs(4) = i
                i = i + 1
                vs(5) = i
                i = i + 1
                vs(6) = i
                i = i + 1
                vs(7) = i
                i = i + 1
                vs(8) = i
                i = i + 1
                vs(9) = i


                ' 0x2F09 is 12041, which is 12017 + 24.
                ps(0) = &H2F09


            End If


            ' The position reads below are the same as in st_161h and rely on file number 1 being
            ' open when this sub runs.
            FileGet(1, bs1(0), vs(0))
            FileGet(1, bs1(1), vs(1))
            FileGet(1, bs1(2), vs(2))
            FileGet(1, bs1(3), vs(3))
            FileGet(1, bs1(4), vs(4))
            FileGet(1, bs1(5), vs(5))
            FileGet(1, bs1(6), vs(6))
            FileGet(1, bs1(7), vs(7))
            FileGet(1, bs1(8), vs(8))
            FileGet(1, bs1(9), vs(9))

            FileGet(1, bs2(0), ps(0))
            FileGet(1, bs2(1), ps(1))
            FileGet(1, bs2(2), ps(2))
            FileGet(1, bs2(3), ps(3))

            ' Same terminator handling as st_161h: bytes from the first zero onward are cleared,
            ' then removed as Chr(0).
            Dim f = 0

            For e = 0 To 9
                If bs1(e) = 0 Then
                    f = 1
                End If

                If f = 1 Then
                    bs1(e) = 0
                End If
            Next
            nm = Chr(bs1(0)) & Chr(bs1(1)) & Chr(bs1(2)) & Chr(bs1(3)) & Chr(bs1(4)) & Chr(bs1(5)) & Chr(bs1(6)) & Chr(bs1(7)) & Chr(bs1(8)) & Chr(bs1(9))
            nm = Replace(nm, Chr(0), "")

            If d = 5 Then
                Console.WriteLine(nm & "   " & bs2(0) & " COMBOS")
            End If
            If d = 6 Then
                Console.WriteLine(nm & "   " & bs2(0) & " WARPS")

            End If
            If d = 0 Or d = 1 Or d = 2 Or d = 3 Or d = 4 Then
                ' The score is decoded the same way as in st_161h: bs2(0) is most significant and
                ' is read from the highest position, offset 27. It is then padded to 15
                ' characters.
                sc = FormatNumber(bs2(0) * 2 ^ 24 * 1000 / 1000 + bs2(1) * 2 ^ 16 + bs2(2) * 2 ^ 8 + bs2(3), 0)
                Do While Len(sc) <= 14
                    sc = " " & sc
                Loop
                Console.WriteLine(ln & nm & "   " & sc)
            End If

        Next

    End Sub

End Module
