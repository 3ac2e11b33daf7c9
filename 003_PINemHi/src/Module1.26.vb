Partial Module Module1
    ''' <summary>
    ''' Needs file number 1 already open. The method only reads that file, writes only to the
    ''' console and does not close the file, so the caller keeps ownership of it.
    ''' </summary>
    Public Sub dh_lx2()
        ' Prints the grand champion, four ranked scores and the crime-wave champion, reading fixed
        ' byte positions from file number 1. Both arrays are reused, so every entry branch must
        ' set all the positions it needs.
        Dim rank As String
        ' Holds the three file positions of the current entry's initials. Every entry branch
        ' overwrites all three before the reads below.
        Dim hsleg_lvl_nm(2) As Integer
        ' Receives one raw byte per initial. Each byte later becomes one character through Chr.
        Dim sc_init_char(2) As Byte
        Dim pl_name As String
        ' Holds the six positions of the current score, most significant byte first.
        Dim score_a(5) As Integer
        ' Receives the six score bytes. Each byte carries two decimal digits in its hexadecimal
        ' form, and they are decoded that way before printing.
        Dim sc_init_playr(5) As Byte
        ' Every entry branch assigns rank before it is printed, so this starting value only gives
        ' the variable a defined value.
        rank = ""
        Dim playr_sc As String

        ' Entry 0 is the grand champion, entries 1 to 4 are the ranks, and entry 5 is the special
        ' champion. Headings are printed as entries 0, 1 and 5 begin, so this order sets the
        ' layout of the output.
        For entry As Integer = 0 To 5
            ' Initial positions are written in hexadecimal and score positions in decimal. &H1D0A
            ' is 7434, so the grand champion occupies 7434 to 7442: three initial bytes followed
            ' directly by six score bytes.
            If entry = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                ' An empty rank keeps the champion line free of an "n) " prefix.
                rank = ""
                '******** initials ********
                hsleg_lvl_nm(0) = &H1D0A
                hsleg_lvl_nm(1) = &H1D0B
                hsleg_lvl_nm(2) = &H1D0C
                '******** score ********
                score_a(0) = 7437
                score_a(1) = 7438
                score_a(2) = 7439
                score_a(3) = 7440
                score_a(4) = 7441
                score_a(5) = 7442
            End If
            ' Each ranked record spans nine bytes in the same order. &H1CE4 is 7396, so rank 1
            ' covers 7396 to 7404. Rank 2 starts at &H1CED (7405), rank 3 at 7414 and rank 4 at
            ' 7423, which ends at 7431.
            If entry = 1 Then
                Console.WriteLine()
                ' The blank line above separates this heading from the grand champion line.
                Console.WriteLine("HIGHEST SCORES")
                rank = "1) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H1CE4
                hsleg_lvl_nm(1) = &H1CE5
                hsleg_lvl_nm(2) = &H1CE6
                '******** score ********
                score_a(0) = 7399
                score_a(1) = 7400
                score_a(2) = 7401
                score_a(3) = 7402
                score_a(4) = 7403
                score_a(5) = 7404
            End If
            ' Entries 2 to 4 print no heading, so they appear under the HIGHEST SCORES heading
            ' printed for entry 1.
            If entry = 2 Then
                rank = "2) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H1CED
                hsleg_lvl_nm(1) = &H1CEE
                hsleg_lvl_nm(2) = &H1CEF
                '******** score ********
                score_a(0) = 7408
                score_a(1) = 7409
                score_a(2) = 7410
                score_a(3) = 7411
                score_a(4) = 7412
                score_a(5) = 7413
            End If
            If entry = 3 Then
                rank = "3) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H1CF6
                hsleg_lvl_nm(1) = &H1CF7
                hsleg_lvl_nm(2) = &H1CF8
                '******** score ********
                score_a(0) = 7417
                score_a(1) = 7418
                score_a(2) = 7419
                score_a(3) = 7420
                score_a(4) = 7421
                score_a(5) = 7422
            End If
            If entry = 4 Then
                rank = "4) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H1CFF
                hsleg_lvl_nm(1) = &H1D00
                hsleg_lvl_nm(2) = &H1D01
                '******** score ********
                score_a(0) = 7426
                score_a(1) = 7427
                score_a(2) = 7428
                score_a(3) = 7429
                score_a(4) = 7430
                score_a(5) = 7431
            End If
            ' This branch assigns only the initial positions. On this pass score_a still holds
            ' rank 4's positions, 7426 to 7431.
            If entry = 5 Then
                Console.WriteLine()
                ' This heading follows a blank line and precedes the single line of initials.
                Console.WriteLine("CRIME WAVE CHAMP")
                rank = ""
                '******** initials ********
                hsleg_lvl_nm(0) = &H1F49
                hsleg_lvl_nm(1) = &H1F4A
                hsleg_lvl_nm(2) = &H1F4B
            End If

            ' FileGet reads one byte at the given position from file number 1, which the caller
            ' must already have opened. These positions count single bytes only when that file is
            ' open for binary access.
            FileGet(1, sc_init_char(0), hsleg_lvl_nm(0))
            FileGet(1, sc_init_char(1), hsleg_lvl_nm(1))
            FileGet(1, sc_init_char(2), hsleg_lvl_nm(2))

            ' All six score bytes are read for every entry, including the special champion entry.
            FileGet(1, sc_init_playr(0), score_a(0))
            FileGet(1, sc_init_playr(1), score_a(1))
            FileGet(1, sc_init_playr(2), score_a(2))
            FileGet(1, sc_init_playr(3), score_a(3))
            FileGet(1, sc_init_playr(4), score_a(4))
            FileGet(1, sc_init_playr(5), score_a(5))

            '******** initials ********
            pl_name = Chr(sc_init_char(0)) & Chr(sc_init_char(1)) & Chr(sc_init_char(2))
            ' The crime-wave entry prints initials only; the score bytes read above are not shown.
            If entry = 5 Then
                ' This line has neither a rank prefix nor padding, since no score column follows
                ' the initials.
                Console.WriteLine(pl_name)
            Else
                '******** score ********
                playr_sc = FormatNumber(Hex(sc_init_playr(0)) * CDbl(10000000000.0) + Hex(sc_init_playr(1)) * CDbl(100000000.0) + Hex(sc_init_playr(2)) * CDbl(1000000.0) + Hex(sc_init_playr(3)) * CDbl(10000.0) + Hex(sc_init_playr(4)) * CDbl(100.0) + Hex(sc_init_playr(5)), 0, , , )
                ' Left-pads to 15 characters so the grouped scores line up at the right edge. The
                ' largest twelve-digit score, 99,999,999,999, formats to 14 characters with comma
                ' grouping, so at least one space always leads.
                Do While Len(playr_sc) <= 14
                    ' Each pass prepends one space until the length reaches 15. Example:
                    ' "123,456,789" has 11 characters, so four spaces are added.
                    playr_sc = " " & playr_sc
                Loop
                ' The printed score reads each byte's Hex text as a decimal number and weights the
                ' six bytes by 10^10, 10^8, 10^6, 10^4, 100 and 1. Example: bytes &H00 &H01 &H23
                ' &H45 &H67 &H89 give 1×10^8 + 23×10^6 + 45×10^4 + 67×100 + 89 = 123,456,789. A
                ' byte such as &H05 gives "5", which still counts as 5. A byte with a letter
                ' digit, such as &H1A, gives "1A", and its conversion to Double fails with an
                ' InvalidCastException. This implicit string arithmetic compiles only with Option
                ' Strict Off.
                Console.WriteLine(rank & pl_name & "   " & playr_sc)
            End If
        Next
    End Sub

    '**************************
    '**************************
    Public Sub congo_21()
        ' Same layout as dh_lx2, except that entry 5 is the diamond champion and prints a diamond
        ' count instead of a score.
        Dim rank As String
        ' The arrays play the same roles as in dh_lx2. Entries 0 to 4 below use exactly the same
        ' positions as dh_lx2, so the grand champion and ranked records share that nine-byte
        ' layout.
        Dim hsleg_lvl_nm(2) As Integer
        Dim sc_init_char(2) As Byte
        Dim pl_name As String
        Dim score_a(5) As Integer
        Dim sc_init_playr(5) As Byte
        rank = ""
        Dim playr_sc As String

        ' Entry 5 comes last, so the diamond champion prints after the four ranks under its own
        ' heading.
        For entry As Integer = 0 To 5
            If entry = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                rank = ""
                '******** initials ********
                hsleg_lvl_nm(0) = &H1D0A
                hsleg_lvl_nm(1) = &H1D0B
                hsleg_lvl_nm(2) = &H1D0C
                '******** score ********
                score_a(0) = 7437
                score_a(1) = 7438
                score_a(2) = 7439
                score_a(3) = 7440
                score_a(4) = 7441
                score_a(5) = 7442
            End If
            If entry = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                rank = "1) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H1CE4
                hsleg_lvl_nm(1) = &H1CE5
                hsleg_lvl_nm(2) = &H1CE6
                '******** score ********
                score_a(0) = 7399
                score_a(1) = 7400
                score_a(2) = 7401
                score_a(3) = 7402
                score_a(4) = 7403
                score_a(5) = 7404
            End If
            If entry = 2 Then
                rank = "2) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H1CED
                hsleg_lvl_nm(1) = &H1CEE
                hsleg_lvl_nm(2) = &H1CEF
                '******** score ********
                score_a(0) = 7408
                score_a(1) = 7409
                score_a(2) = 7410
                score_a(3) = 7411
                score_a(4) = 7412
                score_a(5) = 7413
            End If
            If entry = 3 Then
                rank = "3) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H1CF6
                hsleg_lvl_nm(1) = &H1CF7
                hsleg_lvl_nm(2) = &H1CF8
                '******** score ********
                score_a(0) = 7417
                score_a(1) = 7418
                score_a(2) = 7419
                score_a(3) = 7420
                score_a(4) = 7421
                score_a(5) = 7422
            End If
            If entry = 4 Then
                rank = "4) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H1CFF
                hsleg_lvl_nm(1) = &H1D00
                hsleg_lvl_nm(2) = &H1D01
                '******** score ********
                score_a(0) = 7426
                score_a(1) = 7427
                score_a(2) = 7428
                score_a(3) = 7429
                score_a(4) = 7430
                score_a(5) = 7431
            End If
            ' The diamond count sits at &H1F7C and &H1F7D, apart from the initials at &H1F5D to
            ' &H1F5F. Unlike in the ranked records, these two fields are not adjacent.
            If entry = 5 Then
                Console.WriteLine()
                ' This heading follows a blank line, and the champion line ends in " DIAMONDS".
                Console.WriteLine("DIAMOND CHAMPION")
                rank = ""
                '******** initials ********
                hsleg_lvl_nm(0) = &H1F5D
                hsleg_lvl_nm(1) = &H1F5E
                hsleg_lvl_nm(2) = &H1F5F
                '******** diamonds ********
                score_a(0) = &H1F7C
                score_a(1) = &H1F7D
            End If

            ' The initials are read for every entry, including the diamond champion, from
            ' whichever three positions the branch above set.
            FileGet(1, sc_init_char(0), hsleg_lvl_nm(0))
            FileGet(1, sc_init_char(1), hsleg_lvl_nm(1))
            FileGet(1, sc_init_char(2), hsleg_lvl_nm(2))

            FileGet(1, sc_init_playr(0), score_a(0))
            FileGet(1, sc_init_playr(1), score_a(1))
            FileGet(1, sc_init_playr(2), score_a(2))
            FileGet(1, sc_init_playr(3), score_a(3))
            FileGet(1, sc_init_playr(4), score_a(4))
            FileGet(1, sc_init_playr(5), score_a(5))

            '******** initials ********
            pl_name = Chr(sc_init_char(0)) & Chr(sc_init_char(1)) & Chr(sc_init_char(2))
            If entry = 5 Then
                ' Unlike the scores, the diamond count is plain binary with the high byte first.
                ' Example: bytes &H01 &H2C give 256 + 44 = 300, with a maximum of 65,535. Only the
                ' first two bytes read are used; the other four were read from the score addresses
                ' left over from entry 4.
                playr_sc = FormatNumber(sc_init_playr(0) * 256 + sc_init_playr(1), 0, , , )
                ' This line has no rank prefix and no padding. A count of 300 prints as the
                ' initials, three spaces and "300 DIAMONDS". FormatNumber with zero decimals
                ' groups thousands with the regional separator.
                Console.WriteLine(pl_name & "   " & playr_sc & " DIAMONDS")
            Else
                '******** score ********
                playr_sc = FormatNumber(Hex(sc_init_playr(0)) * CDbl(10000000000.0) + Hex(sc_init_playr(1)) * CDbl(100000000.0) + Hex(sc_init_playr(2)) * CDbl(1000000.0) + Hex(sc_init_playr(3)) * CDbl(10000.0) + Hex(sc_init_playr(4)) * CDbl(100.0) + Hex(sc_init_playr(5)), 0, , , )
                ' Pads to 15 characters, one more than the widest grouped twelve-digit score.
                Do While Len(playr_sc) <= 14
                    ' Example: "123,450" has 7 characters, so eight spaces are added before it.
                    playr_sc = " " & playr_sc
                Loop
                ' Scores use the same digit decoding as dh_lx2. Bytes &H00 &H00 &H00 &H12 &H34
                ' &H50 weigh in as 12×10^4 + 34×100 + 50 = 123,450. Twelve decimal digits stay
                ' inside the exact integer range of a Double, so the sum is not rounded.
                Console.WriteLine(rank & pl_name & "   " & playr_sc)
            End If
        Next
    End Sub

    '*****************************
    '*****************************

    Public Sub jy_12()
        ' Prints the grand champion and four ranked scores; this layout has no special champion.
        Dim rank As String
        ' The arrays play the same roles as in dh_lx2; only the positions and the number of
        ' entries differ.
        Dim hsleg_lvl_nm(2) As Integer
        Dim sc_init_char(2) As Byte
        Dim pl_name As String
        Dim score_a(5) As Integer
        Dim sc_init_playr(5) As Byte
        rank = ""
        Dim playr_sc As String

        ' Only entries 0 to 4 are read, so every line carries a score and no branch skips the
        ' score.
        For entry As Integer = 0 To 4
            ' Every position here is ten below the matching one in dh_lx2. The grand champion
            ' starts at &H1D00 (7424) instead of 7434, and its score sits at 7427 to 7432.
            If entry = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                rank = ""
                '******** initials ********
                hsleg_lvl_nm(0) = &H1D00
                hsleg_lvl_nm(1) = &H1D01
                hsleg_lvl_nm(2) = &H1D02
                '******** score ********
                score_a(0) = 7427
                score_a(1) = 7428
                score_a(2) = 7429
                score_a(3) = 7430
                score_a(4) = 7431
                score_a(5) = 7432
            End If
            ' The ranks keep the nine-byte record. Rank 1 covers &H1CDA (7386) to 7394, and each
            ' later rank starts nine bytes on, up to rank 4 at 7413 to 7421.
            If entry = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                rank = "1) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H1CDA
                hsleg_lvl_nm(1) = &H1CDB
                hsleg_lvl_nm(2) = &H1CDC
                '******** score ********
                score_a(0) = 7389
                score_a(1) = 7390
                score_a(2) = 7391
                score_a(3) = 7392
                score_a(4) = 7393
                score_a(5) = 7394
            End If
            If entry = 2 Then
                rank = "2) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H1CE3
                hsleg_lvl_nm(1) = &H1CE4
                hsleg_lvl_nm(2) = &H1CE5
                '******** score ********
                score_a(0) = 7398
                score_a(1) = 7399
                score_a(2) = 7400
                score_a(3) = 7401
                score_a(4) = 7402
                score_a(5) = 7403
            End If
            If entry = 3 Then
                rank = "3) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H1CEC
                hsleg_lvl_nm(1) = &H1CED
                hsleg_lvl_nm(2) = &H1CEE
                '******** score ********
                score_a(0) = 7407
                score_a(1) = 7408
                score_a(2) = 7409
                score_a(3) = 7410
                score_a(4) = 7411
                score_a(5) = 7412
            End If
            If entry = 4 Then
                rank = "4) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H1CF5
                hsleg_lvl_nm(1) = &H1CF6
                hsleg_lvl_nm(2) = &H1CF7
                '******** score ********
                score_a(0) = 7416
                score_a(1) = 7417
                score_a(2) = 7418
                score_a(3) = 7419
                score_a(4) = 7420
                score_a(5) = 7421
            End If

            ' Initial bytes are read before score bytes, but each read names its own position, so
            ' the order of the calls does not change the values read.
            FileGet(1, sc_init_char(0), hsleg_lvl_nm(0))
            FileGet(1, sc_init_char(1), hsleg_lvl_nm(1))
            FileGet(1, sc_init_char(2), hsleg_lvl_nm(2))

            ' Every branch in this method sets all six score positions, so no read uses a position
            ' left over from an earlier entry.
            FileGet(1, sc_init_playr(0), score_a(0))
            FileGet(1, sc_init_playr(1), score_a(1))
            FileGet(1, sc_init_playr(2), score_a(2))
            FileGet(1, sc_init_playr(3), score_a(3))
            FileGet(1, sc_init_playr(4), score_a(4))
            FileGet(1, sc_init_playr(5), score_a(5))

            '******** initials ********
            pl_name = Chr(sc_init_char(0)) & Chr(sc_init_char(1)) & Chr(sc_init_char(2))
            '******** score ********
            playr_sc = FormatNumber(Hex(sc_init_playr(0)) * CDbl(10000000000.0) + Hex(sc_init_playr(1)) * CDbl(100000000.0) + Hex(sc_init_playr(2)) * CDbl(1000000.0) + Hex(sc_init_playr(3)) * CDbl(10000.0) + Hex(sc_init_playr(4)) * CDbl(100.0) + Hex(sc_init_playr(5)), 0, , , )
            ' Pads to 15 characters so the twelve-digit scores align.
            Do While Len(playr_sc) <= 14
                ' Example: "7,500" has 5 characters, so ten spaces lead it.
                playr_sc = " " & playr_sc
            Loop
            ' The score uses the same decoding as dh_lx2. Bytes &H00 &H00 &H00 &H00 &H75 &H00 give
            ' 75×100 + 0 = 7,500. It prints after the rank prefix (empty for the grand champion),
            ' the three initials and three spaces.
            Console.WriteLine(rank & pl_name & "   " & playr_sc)
        Next
    End Sub

    '******************************
    '******************************

    Public Sub spstn_l5()
        ' Prints four ranked scores of eight digits each; this layout has neither a grand champion
        ' nor a special champion.
        Dim rank As String
        Dim hsleg_lvl_nm(2) As Integer
        Dim sc_init_char(2) As Byte
        Dim pl_name As String
        ' Each score has four positions and four bytes, two fewer than in the twelve-digit
        ' layouts.
        Dim score_a(3) As Integer
        Dim sc_init_playr(3) As Byte
        rank = ""
        Dim playr_sc As String

        ' Each of the four entries needs three initial bytes and four score bytes.
        For entry As Integer = 0 To 3
            ' The score blocks come first. Entry n's score starts at &H72C + 4n and its initials
            ' at &H73C + 3n. Example: entry 2 gives &H734 and &H742, as set below. Scores and
            ' initials form two separate tables here, not nine-byte records.
            If entry = 0 Then
                ' This heading is the first line printed, so no blank line precedes it.
                Console.WriteLine("HIGHEST SCORES")
                rank = "1) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H73C
                hsleg_lvl_nm(1) = &H73D
                hsleg_lvl_nm(2) = &H73E
                '******** score ********
                score_a(0) = &H72C
                score_a(1) = &H72D
                score_a(2) = &H72E
                score_a(3) = &H72F
            End If
            If entry = 1 Then
                rank = "2) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H73F
                hsleg_lvl_nm(1) = &H740
                hsleg_lvl_nm(2) = &H741
                '******** score ********
                score_a(0) = &H730
                score_a(1) = &H731
                score_a(2) = &H732
                score_a(3) = &H733
            End If
            If entry = 2 Then
                rank = "3) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H742
                hsleg_lvl_nm(1) = &H743
                hsleg_lvl_nm(2) = &H744
                '******** score ********
                score_a(0) = &H734
                score_a(1) = &H735
                score_a(2) = &H736
                score_a(3) = &H737
            End If
            If entry = 3 Then
                rank = "4) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H745
                hsleg_lvl_nm(1) = &H746
                hsleg_lvl_nm(2) = &H747
                '******** score ********
                score_a(0) = &H738
                score_a(1) = &H739
                score_a(2) = &H73A
                score_a(3) = &H73B
            End If

            FileGet(1, sc_init_char(0), hsleg_lvl_nm(0))
            FileGet(1, sc_init_char(1), hsleg_lvl_nm(1))
            FileGet(1, sc_init_char(2), hsleg_lvl_nm(2))

            ' Four reads fill the four-element byte array, one byte per score position.
            FileGet(1, sc_init_playr(0), score_a(0))
            FileGet(1, sc_init_playr(1), score_a(1))
            FileGet(1, sc_init_playr(2), score_a(2))
            FileGet(1, sc_init_playr(3), score_a(3))

            '******** score ********
            playr_sc = FormatNumber(Hex(sc_init_playr(0)) * CDbl(1000000.0) + Hex(sc_init_playr(1)) * CDbl(10000.0) + Hex(sc_init_playr(2)) * CDbl(100.0) + Hex(sc_init_playr(3)), 0, , , )

            '******** initials ********
            pl_name = Chr(sc_init_char(0)) & Chr(sc_init_char(1)) & Chr(sc_init_char(2))
            ' Pads to 10 characters. The widest eight-digit score formats to "99,999,999", which
            ' fills the field exactly.
            Do While Len(playr_sc) <= 9
                ' Example: "1,234,567" has 9 characters, so one space is added; "12,345,678"
                ' already has 10 and gets none.
                playr_sc = " " & playr_sc
            Loop
            ' The score weights the four bytes' Hex text by 10^6, 10^4, 100 and 1. Example: &H12
            ' &H34 &H56 &H78 give 12,000,000 + 340,000 + 5,600 + 78 = 12,345,678. A byte whose Hex
            ' text contains a letter makes the string-to-Double conversion fail.
            Console.WriteLine(rank & pl_name & "   " & playr_sc)
        Next
    End Sub

    '**************************
    '**************************
    Public Sub bguns_l8()
        ' Same positions and decoding as spstn_l5; only the heading differs.
        Dim rank As String
        ' The arrays and the four-byte score width are the same as in spstn_l5.
        Dim hsleg_lvl_nm(2) As Integer
        Dim sc_init_char(2) As Byte
        Dim pl_name As String
        Dim score_a(3) As Integer
        Dim sc_init_playr(3) As Byte
        rank = ""
        Dim playr_sc As String

        For entry As Integer = 0 To 3
            ' These positions match spstn_l5 entry for entry: scores at &H72C + 4n and initials at
            ' &H73C + 3n.
            If entry = 0 Then
                Console.WriteLine("BIGGEST GUNS")
                rank = "1) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H73C
                hsleg_lvl_nm(1) = &H73D
                hsleg_lvl_nm(2) = &H73E
                '******** score ********
                score_a(0) = &H72C
                score_a(1) = &H72D
                score_a(2) = &H72E
                score_a(3) = &H72F
            End If
            If entry = 1 Then
                rank = "2) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H73F
                hsleg_lvl_nm(1) = &H740
                hsleg_lvl_nm(2) = &H741
                '******** score ********
                score_a(0) = &H730
                score_a(1) = &H731
                score_a(2) = &H732
                score_a(3) = &H733
            End If
            If entry = 2 Then
                rank = "3) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H742
                hsleg_lvl_nm(1) = &H743
                hsleg_lvl_nm(2) = &H744
                '******** score ********
                score_a(0) = &H734
                score_a(1) = &H735
                score_a(2) = &H736
                score_a(3) = &H737
            End If
            If entry = 3 Then
                rank = "4) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H745
                hsleg_lvl_nm(1) = &H746
                hsleg_lvl_nm(2) = &H747
                '******** score ********
                score_a(0) = &H738
                score_a(1) = &H739
                score_a(2) = &H73A
                score_a(3) = &H73B
            End If

            ' The initials are read here but joined into pl_name only after the score is
            ' formatted. The order of those two steps does not change the output.
            FileGet(1, sc_init_char(0), hsleg_lvl_nm(0))
            FileGet(1, sc_init_char(1), hsleg_lvl_nm(1))
            FileGet(1, sc_init_char(2), hsleg_lvl_nm(2))

            FileGet(1, sc_init_playr(0), score_a(0))
            FileGet(1, sc_init_playr(1), score_a(1))
            FileGet(1, sc_init_playr(2), score_a(2))
            FileGet(1, sc_init_playr(3), score_a(3))

            '******** score ********
            playr_sc = FormatNumber(Hex(sc_init_playr(0)) * CDbl(1000000.0) + Hex(sc_init_playr(1)) * CDbl(10000.0) + Hex(sc_init_playr(2)) * CDbl(100.0) + Hex(sc_init_playr(3)), 0, , , )

            '******** initials ********
            pl_name = Chr(sc_init_char(0)) & Chr(sc_init_char(1)) & Chr(sc_init_char(2))
            ' Pads to 10 characters, the width of a grouped eight-digit score, so shorter scores
            ' line up under it.
            Do While Len(playr_sc) <= 9
                playr_sc = " " & playr_sc
            Loop
            ' Prints, for example, "1) ", then three initials, three spaces and a ten-character
            ' score such as "    50,000".
            Console.WriteLine(rank & pl_name & "   " & playr_sc)
        Next
    End Sub

    '**************************
    '**************************
    Public Sub bguns_la()
        ' Same format as bguns_l8, but the table sits at lower positions.
        Dim rank As String
        ' The arrays and the decoding are the same as in bguns_l8.
        Dim hsleg_lvl_nm(2) As Integer
        Dim sc_init_char(2) As Byte
        Dim pl_name As String
        Dim score_a(3) As Integer
        Dim sc_init_playr(3) As Byte
        rank = ""
        Dim playr_sc As String

        For entry As Integer = 0 To 3
            ' Every position here is &H1C (28) below bguns_l8's, with scores at &H710 + 4n and
            ' initials at &H720 + 3n. Example: entry 3 gives &H71C and &H729, as set below.
            If entry = 0 Then
                Console.WriteLine("BIGGEST GUNS")
                rank = "1) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H720
                hsleg_lvl_nm(1) = &H721
                hsleg_lvl_nm(2) = &H722
                '******** score ********
                score_a(0) = &H710
                score_a(1) = &H711
                score_a(2) = &H712
                score_a(3) = &H713
            End If
            If entry = 1 Then
                rank = "2) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H723
                hsleg_lvl_nm(1) = &H724
                hsleg_lvl_nm(2) = &H725
                '******** score ********
                score_a(0) = &H714
                score_a(1) = &H715
                score_a(2) = &H716
                score_a(3) = &H717
            End If
            If entry = 2 Then
                rank = "3) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H726
                hsleg_lvl_nm(1) = &H727
                hsleg_lvl_nm(2) = &H728
                '******** score ********
                score_a(0) = &H718
                score_a(1) = &H719
                score_a(2) = &H71A
                score_a(3) = &H71B
            End If
            If entry = 3 Then
                rank = "4) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H729
                hsleg_lvl_nm(1) = &H72A
                hsleg_lvl_nm(2) = &H72B
                '******** score ********
                score_a(0) = &H71C
                score_a(1) = &H71D
                score_a(2) = &H71E
                score_a(3) = &H71F
            End If

            ' The reads use the positions set for this entry, so the branches above must cover
            ' every value of entry in the loop range.
            FileGet(1, sc_init_char(0), hsleg_lvl_nm(0))
            FileGet(1, sc_init_char(1), hsleg_lvl_nm(1))
            FileGet(1, sc_init_char(2), hsleg_lvl_nm(2))

            FileGet(1, sc_init_playr(0), score_a(0))
            FileGet(1, sc_init_playr(1), score_a(1))
            FileGet(1, sc_init_playr(2), score_a(2))
            FileGet(1, sc_init_playr(3), score_a(3))

            '******** score ********
            playr_sc = FormatNumber(Hex(sc_init_playr(0)) * CDbl(1000000.0) + Hex(sc_init_playr(1)) * CDbl(10000.0) + Hex(sc_init_playr(2)) * CDbl(100.0) + Hex(sc_init_playr(3)), 0, , , )

            '******** initials ********
            pl_name = Chr(sc_init_char(0)) & Chr(sc_init_char(1)) & Chr(sc_init_char(2))
            ' Pads to 10 characters; an eight-digit score with grouping fills the field exactly.
            Do While Len(playr_sc) <= 9
                playr_sc = " " & playr_sc
            Loop
            ' The score uses the same decoding as spstn_l5. Bytes &H00 &H98 &H76 &H54 give 980,000
            ' + 7,600 + 54 = 987,654, which the loop above pads to "   987,654".
            Console.WriteLine(rank & pl_name & "   " & playr_sc)
        Next
    End Sub

    '******************************
    '******************************

    Public Sub f14_l1()
        ' Four ranked eight-digit scores, in the same format as spstn_l5 but at other positions.
        Dim rank As String
        ' The arrays and the decoding are the same as in spstn_l5.
        Dim hsleg_lvl_nm(2) As Integer
        Dim sc_init_char(2) As Byte
        Dim pl_name As String
        Dim score_a(3) As Integer
        Dim sc_init_playr(3) As Byte
        rank = ""
        Dim playr_sc As String

        For entry As Integer = 0 To 3
            ' The positions sit four below spstn_l5's, with scores at &H728 + 4n and initials at
            ' &H738 + 3n, so entry 1 uses &H72C and &H73B.
            If entry = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                rank = "1) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H738
                hsleg_lvl_nm(1) = &H739
                hsleg_lvl_nm(2) = &H73A
                '******** score ********
                score_a(0) = &H728
                score_a(1) = &H729
                score_a(2) = &H72A
                score_a(3) = &H72B
            End If
            If entry = 1 Then
                rank = "2) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H73B
                hsleg_lvl_nm(1) = &H73C
                hsleg_lvl_nm(2) = &H73D
                '******** score ********
                score_a(0) = &H72C
                score_a(1) = &H72D
                score_a(2) = &H72E
                score_a(3) = &H72F
            End If
            If entry = 2 Then
                rank = "3) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H73E
                hsleg_lvl_nm(1) = &H73F
                hsleg_lvl_nm(2) = &H740
                '******** score ********
                score_a(0) = &H730
                score_a(1) = &H731
                score_a(2) = &H732
                score_a(3) = &H733
            End If
            If entry = 3 Then
                rank = "4) "
                '******** initials ********
                hsleg_lvl_nm(0) = &H741
                hsleg_lvl_nm(1) = &H742
                hsleg_lvl_nm(2) = &H743
                '******** score ********
                score_a(0) = &H734
                score_a(1) = &H735
                score_a(2) = &H736
                score_a(3) = &H737
            End If

            FileGet(1, sc_init_char(0), hsleg_lvl_nm(0))
            FileGet(1, sc_init_char(1), hsleg_lvl_nm(1))
            FileGet(1, sc_init_char(2), hsleg_lvl_nm(2))

            ' Entry 3's score bytes end at &H737, just before the first initials position &H738,
            ' so the score table runs straight into the initials table.
            FileGet(1, sc_init_playr(0), score_a(0))
            FileGet(1, sc_init_playr(1), score_a(1))
            FileGet(1, sc_init_playr(2), score_a(2))
            FileGet(1, sc_init_playr(3), score_a(3))

            '******** score ********
            playr_sc = FormatNumber(Hex(sc_init_playr(0)) * CDbl(1000000.0) + Hex(sc_init_playr(1)) * CDbl(10000.0) + Hex(sc_init_playr(2)) * CDbl(100.0) + Hex(sc_init_playr(3)), 0, , , )

            '******** initials ********
            pl_name = Chr(sc_init_char(0)) & Chr(sc_init_char(1)) & Chr(sc_init_char(2))
            ' Pads to 10 characters, the width of a full grouped eight-digit score.
            Do While Len(playr_sc) <= 9
                ' Example: "987,654" has 7 characters and gains three spaces.
                playr_sc = " " & playr_sc
            Loop
            ' The lines print in entry order, ranks 1 to 4, and nothing follows the last rank.
            Console.WriteLine(rank & pl_name & "   " & playr_sc)
        Next
    End Sub

    '******************************
    '******************************

End Module
