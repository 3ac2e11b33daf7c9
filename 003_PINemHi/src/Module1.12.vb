' Prints high-score tables by reading fixed byte positions from the file open as number 1 and
' writing formatted lines to the console. Each routine makes a fixed series of passes: a grand
' champion first, then four ranked entries, and in gw_l5 and gw_l2 a loop champion last. Each pass
' picks a record start, derives eight byte positions from it, reads them with FileGet and prints
' one line. A record is three initials bytes followed by five score bytes, each score byte holding
' two decimal digits that are recovered through Hex and combined in base 100. The routines share
' no variables and read by explicit position, so they can run in any order once file 1 is open;
' they differ in record positions, headings and whether a loop count is printed.
Partial Module Module1
''' <summary>
''' Prints a GRAND CHAMPION entry whose record starts at byte 7279, then a TOP MARKSMEN section with
''' ranks 1 to 4 starting at 7245, 7253, 7261 and 7269. Each record is eight bytes, three for
''' initials and five for the score, so the ranked records sit back to back. File number 1 must
''' already be open for reading, since every byte comes from FileGet on that number.
''' </summary>
Public Sub t2_l6()
    Dim loop_index As Integer
    ' Byte positions of the three initials in the current record; all three are rebuilt from
    ' element 0 on every pass.
    Dim driver_marks_start(2) As Integer
    Dim drivers(2) As Byte
    Dim rank As String = ""
    Dim Names(4) As Byte
    ' Byte positions of the five score bytes, which follow the initials at offsets 3 to 7 from the
    ' record start.
    Dim names_marks_start(4) As Integer
    Dim driver_name As String
    Dim score As String

    ' Five passes: pass 0 is the champion and passes 1 to 4 are the ranked entries. The If blocks
    ' only choose positions, the rank prefix and headings; all reading and printing happens once
    ' per pass after them.
    For loop_index = 0 To 4 Step 1
       If loop_index = 0 Then
            Console.WriteLine("GRAND CHAMPION")
            rank = ""
            'load driver marks into a holder
            driver_marks_start(0) = 7279
            ' Every position is an offset from the record start, so with a start of 7279 the
            ' initials are at 7279 to 7281 and the score is at 7282 to 7286.
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            names_marks_start(0) = driver_marks_start(0) + 3
            names_marks_start(1) = driver_marks_start(0) + 4
            names_marks_start(2) = driver_marks_start(0) + 5
            names_marks_start(3) = driver_marks_start(0) + 6
            names_marks_start(4) = driver_marks_start(0) + 7
        End If

        If loop_index = 1 Then
            ' The blank line and heading are printed only on pass 1, so the ranked section gets
            ' one heading above rank 1 and none above ranks 2 to 4.
            Console.WriteLine()
            Console.WriteLine("TOP MARKSMEN")
            rank = "1) "
            'load driver marks into a holder
           driver_marks_start(0) = 7245
           ' Rank 1 starts at 7245, and each following rank starts 8 bytes later, which is exactly
           ' one record's length.
           driver_marks_start(1) = driver_marks_start(0) + 1
           driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If

        If loop_index = 2 Then
            rank = "2) "
            'load driver marks into a holder
           driver_marks_start(0) = 7253
           driver_marks_start(1) = driver_marks_start(0) + 1
           driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If

        If loop_index = 3 Then
            rank = "3) "
            'load driver marks into a holder
          driver_marks_start(0) = 7261
          driver_marks_start(1) = driver_marks_start(0) + 1
          driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If
        If loop_index = 4 Then
            rank = "4) "
            'load driver marks into a holder
            driver_marks_start(0) = 7269
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            names_marks_start(0) = driver_marks_start(0) + 3
            names_marks_start(1) = driver_marks_start(0) + 4
            names_marks_start(2) = driver_marks_start(0) + 5
            names_marks_start(3) = driver_marks_start(0) + 6
            names_marks_start(4) = driver_marks_start(0) + 7
        End If

        'retrieve
        FileGet(1, drivers(0), driver_marks_start(0))
        ' Each FileGet into a Byte variable reads one byte at the given position, so these eight
        ' calls load the whole record chosen above.
        FileGet(1, drivers(1), driver_marks_start(1))
        FileGet(1, drivers(2), driver_marks_start(2))

        ' The score bytes are read most significant first, matching the weights applied in the
        ' formula below.
        FileGet(1, Names(0), names_marks_start(0))
        FileGet(1, Names(1), names_marks_start(1))
        FileGet(1, Names(2), names_marks_start(2))
        FileGet(1, Names(3), names_marks_start(3))
        FileGet(1, Names(4), names_marks_start(4))

        ' Each byte holds two decimal digits, one per nibble. Hex turns the byte into those digits
        ' as text, which VB converts to a number for the multiplication, and the bytes are then
        ' weighted as base-100 digits. For bytes 00 12 34 56 78 this gives 12*1,000,000 +
        ' 34*10,000 + 56*100 + 78 = 12,345,678, shown as "12,345,678" with the regional group
        ' separator. A nibble above 9 gives a letter that does not convert, and the multiplication
        ' throws.
        score = FormatNumber(Hex(Names(0)) * (100 ^ 4) + Hex(Names(1)) * (100 ^ 3) + Hex(Names(2)) * (100 ^ 2) + Hex(Names(3)) * (100 ^ 1) + Hex(Names(4)), 0)
        ' Chr maps each byte to one character, giving three-letter initials.
        driver_name = Chr(drivers(0)) & Chr(drivers(1)) & Chr(drivers(2))
        ' Left-pads to 13 characters so the scores right-align. The largest possible score,
        ' 9,999,999,999, already formats to 13 characters with a comma separator and gets no
        ' padding.
        Do While Len(score) <= 12
            score = " " & score
        Loop
        ' A ranked line is the rank prefix, the initials, three spaces and the padded score; the
        ' champion line has an empty prefix.
        Console.WriteLine(rank & driver_name & "   " & score)
    Next

End Sub
''' <summary>
''' Prints the same kind of table as t2_l6 under the same TOP MARKSMEN heading, but reads the
''' champion record from 7300 and the ranked records from 7266, 7274, 7282 and 7290, again eight
''' bytes apart.
''' </summary>
Public Sub t2_l8()
    Dim loop_index As Integer
    Dim driver_marks_start(2) As Integer
    Dim drivers(2) As Byte
    Dim rank As String = ""
    Dim Names(4) As Byte
    Dim names_marks_start(4) As Integer
    Dim driver_name As String
    Dim score As String

    ' The pass order fixes the printed order: champion first, then ranks 1 to 4.
    For loop_index = 0 To 4 Step 1

        If loop_index = 0 Then
            Console.WriteLine("GRAND CHAMPION")
            rank = ""
            'load driver marks into a holder
            driver_marks_start(0) = 7300
            ' The champion record starts at 7300, which is 10 bytes after the rank 4 record at
            ' 7290, leaving two bytes between the end of rank 4 and the champion.
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            names_marks_start(0) = driver_marks_start(0) + 3
            names_marks_start(1) = driver_marks_start(0) + 4
            names_marks_start(2) = driver_marks_start(0) + 5
            names_marks_start(3) = driver_marks_start(0) + 6
            names_marks_start(4) = driver_marks_start(0) + 7
        End If
        If loop_index = 1 Then
            Console.WriteLine()
            Console.WriteLine("TOP MARKSMEN")
            rank = "1) "
            'load driver marks into a holder
          driver_marks_start(0) = 7266
          ' With rank 1 starting at 7266, its initials sit at 7266 to 7268 and its score at 7269
          ' to 7273, so rank 2 begins right after at 7274.
          driver_marks_start(1) = driver_marks_start(0) + 1
          driver_marks_start(2) = driver_marks_start(0) + 2
          names_marks_start(0) = driver_marks_start(0) + 3
          names_marks_start(1) = driver_marks_start(0) + 4
          names_marks_start(2) = driver_marks_start(0) + 5
          names_marks_start(3) = driver_marks_start(0) + 6
          names_marks_start(4) = driver_marks_start(0) + 7
        End If
        If loop_index = 2 Then
            rank = "2) "
            'load driver marks into a holder
           driver_marks_start(0) = 7274
           driver_marks_start(1) = driver_marks_start(0) + 1
           driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If

        If loop_index = 3 Then
            rank = "3) "
            'load driver marks into a holder
           driver_marks_start(0) = 7282
           driver_marks_start(1) = driver_marks_start(0) + 1
           driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If

        If loop_index = 4 Then
            rank = "4) "
            'load driver marks into a holder
            driver_marks_start(0) = 7290
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            names_marks_start(0) = driver_marks_start(0) + 3
            names_marks_start(1) = driver_marks_start(0) + 4
            names_marks_start(2) = driver_marks_start(0) + 5
            names_marks_start(3) = driver_marks_start(0) + 6
            names_marks_start(4) = driver_marks_start(0) + 7
        End If

        'retrieve
        FileGet(1, drivers(0), driver_marks_start(0))
        ' Reading happens after all the If blocks, so a single set of FileGet calls serves every
        ' pass.
        FileGet(1, drivers(1), driver_marks_start(1))
        FileGet(1, drivers(2), driver_marks_start(2))

        FileGet(1, Names(0), names_marks_start(0))
        FileGet(1, Names(1), names_marks_start(1))
        FileGet(1, Names(2), names_marks_start(2))
        FileGet(1, Names(3), names_marks_start(3))
        FileGet(1, Names(4), names_marks_start(4))

        ' Uses the same base-100 decoding as t2_l6. For bytes 00 00 01 50 00 the result is
        ' 1*10,000 + 50*100 + 0 = 15,000.
        score = FormatNumber(Hex(Names(0)) * (100 ^ 4) + Hex(Names(1)) * (100 ^ 3) + Hex(Names(2)) * (100 ^ 2) + Hex(Names(3)) * (100 ^ 1) + Hex(Names(4)), 0)
        driver_name = Chr(drivers(0)) & Chr(drivers(1)) & Chr(drivers(2))
        ' "15,000" is six characters, so seven spaces are added to reach 13.
        Do While Len(score) <= 12
            score = " " & score
        Loop
        ' Writes one line per pass; nothing is returned and no state outside the method changes.
        Console.WriteLine(rank & driver_name & "   " & score)
    Next

End Sub
''' <summary>
''' Prints a GRAND CHAMPION entry at 7300 and ACE DRIVERS ranks 1 to 4 at 7266 to 7290. A sixth pass
''' then adds a LOOP CHAMPION record at 6084, printed as initials plus a loop count instead of a
''' score.
''' </summary>
Public Sub gw_l5()
    Dim loop_index As Integer
    Dim driver_marks_start(2) As Integer
    Dim drivers(2) As Byte
    Dim rank As String = ""
    Dim Names(4) As Byte
    Dim names_marks_start(4) As Integer
    Dim driver_name As String
    Dim score As String

    ' Runs to 5, one pass more than the score-only tables, to reach the loop champion.
    For loop_index = 0 To 5 Step 1

        If loop_index = 0 Then
            Console.WriteLine("GRAND CHAMPION")
            rank = ""
            'load driver marks into a holder
            driver_marks_start(0) = 7300
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            names_marks_start(0) = driver_marks_start(0) + 3
            names_marks_start(1) = driver_marks_start(0) + 4
            names_marks_start(2) = driver_marks_start(0) + 5
            names_marks_start(3) = driver_marks_start(0) + 6
            names_marks_start(4) = driver_marks_start(0) + 7
        End If
        If loop_index = 1 Then
            Console.WriteLine()
            ' The heading for the ranked section prints once, before rank 1, as in the other
            ' tables.
            Console.WriteLine("ACE DRIVERS")
            rank = "1) "
            'load driver marks into a holder
          driver_marks_start(0) = 7266
          driver_marks_start(1) = driver_marks_start(0) + 1
          driver_marks_start(2) = driver_marks_start(0) + 2
          names_marks_start(0) = driver_marks_start(0) + 3
          names_marks_start(1) = driver_marks_start(0) + 4
          names_marks_start(2) = driver_marks_start(0) + 5
          names_marks_start(3) = driver_marks_start(0) + 6
          names_marks_start(4) = driver_marks_start(0) + 7
        End If
        If loop_index = 2 Then
            rank = "2) "
            'load driver marks into a holder
           driver_marks_start(0) = 7274
           driver_marks_start(1) = driver_marks_start(0) + 1
           driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If

        If loop_index = 3 Then
            rank = "3) "
            'load driver marks into a holder
           driver_marks_start(0) = 7282
           driver_marks_start(1) = driver_marks_start(0) + 1
           driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If

        If loop_index = 4 Then
            rank = "4) "
            'load driver marks into a holder
            driver_marks_start(0) = 7290
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            names_marks_start(0) = driver_marks_start(0) + 3
            names_marks_start(1) = driver_marks_start(0) + 4
            names_marks_start(2) = driver_marks_start(0) + 5
            names_marks_start(3) = driver_marks_start(0) + 6
            names_marks_start(4) = driver_marks_start(0) + 7
        End If
        If loop_index = 5 Then
            ' The loop champion gets its own blank line and heading, and an empty rank prefix like
            ' the grand champion.
            Console.WriteLine()
            Console.WriteLine("LOOP CHAMPION")
            rank = ""

            'load driver marks into a holder
            driver_marks_start(0) = 6084
            ' The loop champion's initials sit at 6084 to 6086 and its count byte at 6087.
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            ' Only the first score position is set here. names_marks_start(1) to (4) keep the rank
            ' 4 values from pass 4, so Names(1) to Names(4) are read from that record, but this
            ' pass does not print them.
            names_marks_start(0) = driver_marks_start(0) + 3

        End If
        'retrieve
        FileGet(1, drivers(0), driver_marks_start(0))
        ' The same eight reads run on every pass, including the loop pass.
        FileGet(1, drivers(1), driver_marks_start(1))
        FileGet(1, drivers(2), driver_marks_start(2))

        FileGet(1, Names(0), names_marks_start(0))
        FileGet(1, Names(1), names_marks_start(1))
        FileGet(1, Names(2), names_marks_start(2))
        FileGet(1, Names(3), names_marks_start(3))
        FileGet(1, Names(4), names_marks_start(4))

        ' The initials are built before the branch because both output formats use them.
        driver_name = Chr(drivers(0)) & Chr(drivers(1)) & Chr(drivers(2))
        ' Pass 5 prints a loop count; passes 0 to 4 print a padded score.
        If loop_index = 5 Then
            ' The count is the single byte at 6087 shown through Hex, so 0x25 prints "25 LOOPS".
            ' Hex drops a leading zero, so 0x07 prints "7 LOOPS".
            Console.WriteLine(rank & driver_name & " - " & Hex(Names(0)) & " LOOPS")
        Else
            ' Decodes the five score bytes exactly as in the score-only tables.
            score = FormatNumber(Hex(Names(0)) * (100 ^ 4) + Hex(Names(1)) * (100 ^ 3) + Hex(Names(2)) * (100 ^ 2) + Hex(Names(3)) * (100 ^ 1) + Hex(Names(4)), 0)

            Do While Len(score) <= 12
                score = " " & score
            Loop
            ' Score lines here use the same prefix, initials, three spaces and 13-character layout
            ' as the other tables.
            Console.WriteLine(rank & driver_name & "   " & score)
        End If
    Next

End Sub
''' <summary>
''' Has the same structure as gw_l5, with the grand champion at 7280, ranks 1 to 4 at 7246, 7254,
''' 7262 and 7270, and the loop champion at 6083.
''' </summary>
Public Sub gw_l2()
    Dim loop_index As Integer
    Dim driver_marks_start(2) As Integer
    Dim drivers(2) As Byte
    Dim rank As String = ""
    Dim Names(4) As Byte
    Dim names_marks_start(4) As Integer
    Dim driver_name As String
    Dim score As String

    ' Six passes, the last one for the loop champion.
    For loop_index = 0 To 5 Step 1

        If loop_index = 0 Then
            Console.WriteLine("GRAND CHAMPION")
            rank = ""
            'load driver marks into a holder
            driver_marks_start(0) = 7280
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            names_marks_start(0) = driver_marks_start(0) + 3
            names_marks_start(1) = driver_marks_start(0) + 4
            names_marks_start(2) = driver_marks_start(0) + 5
            names_marks_start(3) = driver_marks_start(0) + 6
            names_marks_start(4) = driver_marks_start(0) + 7
        End If
        If loop_index = 1 Then
            Console.WriteLine()
            Console.WriteLine("ACE DRIVERS")
            rank = "1) "
            'load driver marks into a holder
          driver_marks_start(0) = 7246
          ' Rank 1 starts at 7246, and the ranks that follow are eight bytes apart up to 7270.
          driver_marks_start(1) = driver_marks_start(0) + 1
          driver_marks_start(2) = driver_marks_start(0) + 2
          names_marks_start(0) = driver_marks_start(0) + 3
          names_marks_start(1) = driver_marks_start(0) + 4
          names_marks_start(2) = driver_marks_start(0) + 5
          names_marks_start(3) = driver_marks_start(0) + 6
          names_marks_start(4) = driver_marks_start(0) + 7
        End If
        If loop_index = 2 Then
            rank = "2) "
            'load driver marks into a holder
           driver_marks_start(0) = 7254
           driver_marks_start(1) = driver_marks_start(0) + 1
           driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If

        If loop_index = 3 Then
            rank = "3) "
            'load driver marks into a holder
           driver_marks_start(0) = 7262
           driver_marks_start(1) = driver_marks_start(0) + 1
           driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If

        If loop_index = 4 Then
            rank = "4) "
            'load driver marks into a holder
            driver_marks_start(0) = 7270
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            names_marks_start(0) = driver_marks_start(0) + 3
            names_marks_start(1) = driver_marks_start(0) + 4
            names_marks_start(2) = driver_marks_start(0) + 5
            names_marks_start(3) = driver_marks_start(0) + 6
            names_marks_start(4) = driver_marks_start(0) + 7
        End If
        If loop_index = 5 Then
            Console.WriteLine()
            Console.WriteLine("LOOP CHAMPION")
            rank = ""

            'load driver marks into a holder
            driver_marks_start(0) = 6083
            ' The loop champion's initials are at 6083 to 6085 and its count byte at 6086. As in
            ' gw_l5, the other four score positions still point at the rank 4 record from pass 4.
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            names_marks_start(0) = driver_marks_start(0) + 3

        End If
        'retrieve
        FileGet(1, drivers(0), driver_marks_start(0))
        ' One byte per call at each of the positions chosen for this pass.
        FileGet(1, drivers(1), driver_marks_start(1))
        FileGet(1, drivers(2), driver_marks_start(2))

        FileGet(1, Names(0), names_marks_start(0))
        FileGet(1, Names(1), names_marks_start(1))
        FileGet(1, Names(2), names_marks_start(2))
        FileGet(1, Names(3), names_marks_start(3))
        FileGet(1, Names(4), names_marks_start(4))

        driver_name = Chr(drivers(0)) & Chr(drivers(1)) & Chr(drivers(2))
        ' Only pass 5 takes the loop-count form.
        If loop_index = 5 Then
            Console.WriteLine(rank & driver_name & " - " & Hex(Names(0)) & " LOOPS")
        Else
            ' For bytes 00 00 00 09 99 this yields 9*100 + 99 = 999, a single digit group with no
            ' separator.
            score = FormatNumber(Hex(Names(0)) * (100 ^ 4) + Hex(Names(1)) * (100 ^ 3) + Hex(Names(2)) * (100 ^ 2) + Hex(Names(3)) * (100 ^ 1) + Hex(Names(4)), 0)

            ' "999" gets ten leading spaces to reach 13 characters.
            Do While Len(score) <= 12
                score = " " & score
            Loop
            Console.WriteLine(rank & driver_name & "   " & score)
        End If
    Next

End Sub
''' <summary>
''' Uses the same record positions as t2_l8, with the champion at 7300 and ranks at 7266 to 7290,
''' under the heading HIGHEST SCORES and with no loop champion.
''' </summary>
Public Sub fh_l9b()
    Dim loop_index As Integer
    Dim driver_marks_start(2) As Integer
    Dim drivers(2) As Byte
    Dim rank As String = ""
    Dim Names(4) As Byte
    Dim names_marks_start(4) As Integer
    Dim driver_name As String
    Dim score As String

    ' Five passes, ending after rank 4.
    For loop_index = 0 To 4 Step 1

        If loop_index = 0 Then
            Console.WriteLine("GRAND CHAMPION")
            rank = ""
            'load driver marks into a holder
            driver_marks_start(0) = 7300
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            names_marks_start(0) = driver_marks_start(0) + 3
            names_marks_start(1) = driver_marks_start(0) + 4
            names_marks_start(2) = driver_marks_start(0) + 5
            names_marks_start(3) = driver_marks_start(0) + 6
            names_marks_start(4) = driver_marks_start(0) + 7
        End If
        If loop_index = 1 Then
            Console.WriteLine()
            ' Heading for ranks 1 to 4, printed once on pass 1 after a blank line.
            Console.WriteLine("HIGHEST SCORES")
            rank = "1) "
            'load driver marks into a holder
          driver_marks_start(0) = 7266
          driver_marks_start(1) = driver_marks_start(0) + 1
          driver_marks_start(2) = driver_marks_start(0) + 2
          names_marks_start(0) = driver_marks_start(0) + 3
          names_marks_start(1) = driver_marks_start(0) + 4
          names_marks_start(2) = driver_marks_start(0) + 5
          names_marks_start(3) = driver_marks_start(0) + 6
          names_marks_start(4) = driver_marks_start(0) + 7
        End If
        If loop_index = 2 Then
            rank = "2) "
            'load driver marks into a holder
           driver_marks_start(0) = 7274
           driver_marks_start(1) = driver_marks_start(0) + 1
           driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If

        If loop_index = 3 Then
            rank = "3) "
            'load driver marks into a holder
           driver_marks_start(0) = 7282
           driver_marks_start(1) = driver_marks_start(0) + 1
           driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If

        If loop_index = 4 Then
            rank = "4) "
            'load driver marks into a holder
            driver_marks_start(0) = 7290
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            names_marks_start(0) = driver_marks_start(0) + 3
            names_marks_start(1) = driver_marks_start(0) + 4
            names_marks_start(2) = driver_marks_start(0) + 5
            names_marks_start(3) = driver_marks_start(0) + 6
            names_marks_start(4) = driver_marks_start(0) + 7
        End If

        'retrieve
        FileGet(1, drivers(0), driver_marks_start(0))
        ' The eight reads fill the initials and score bytes for the record chosen by this pass.
        FileGet(1, drivers(1), driver_marks_start(1))
        FileGet(1, drivers(2), driver_marks_start(2))

        FileGet(1, Names(0), names_marks_start(0))
        FileGet(1, Names(1), names_marks_start(1))
        FileGet(1, Names(2), names_marks_start(2))
        FileGet(1, Names(3), names_marks_start(3))
        FileGet(1, Names(4), names_marks_start(4))

        ' Weights the five bytes as base-100 digits. For bytes 01 00 00 00 00 the result is
        ' 1*100,000,000 = 100,000,000.
        score = FormatNumber(Hex(Names(0)) * (100 ^ 4) + Hex(Names(1)) * (100 ^ 3) + Hex(Names(2)) * (100 ^ 2) + Hex(Names(3)) * (100 ^ 1) + Hex(Names(4)), 0)
        driver_name = Chr(drivers(0)) & Chr(drivers(1)) & Chr(drivers(2))
        ' "100,000,000" is eleven characters and gets two spaces.
        Do While Len(score) <= 12
            score = " " & score
        Loop
        Console.WriteLine(rank & driver_name & "   " & score)
    Next

End Sub
''' <summary>
''' Uses the same positions as t2_l6, with the champion at 7279 and ranks at 7245, 7253, 7261 and
''' 7269, headed HIGH SCORES.
''' </summary>
Public Sub fh_l4()
    Dim loop_index As Integer
    Dim driver_marks_start(2) As Integer
    Dim drivers(2) As Byte
    Dim rank As String = ""
    Dim Names(4) As Byte
    Dim names_marks_start(4) As Integer
    Dim driver_name As String
    Dim score As String

    ' Five passes: the champion, then ranks 1 to 4.
    For loop_index = 0 To 4 Step 1

        If loop_index = 0 Then
            Console.WriteLine("GRAND CHAMPION")
            rank = ""
            'load driver marks into a holder
            driver_marks_start(0) = 7279
            ' 7279 is 10 bytes after the rank 4 start at 7269, so the champion record follows the
            ' ranked ones with a 2-byte gap.
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            names_marks_start(0) = driver_marks_start(0) + 3
            names_marks_start(1) = driver_marks_start(0) + 4
            names_marks_start(2) = driver_marks_start(0) + 5
            names_marks_start(3) = driver_marks_start(0) + 6
            names_marks_start(4) = driver_marks_start(0) + 7
        End If
        If loop_index = 1 Then
            Console.WriteLine()
            ' Printed only on pass 1, after a blank line that separates it from the champion.
            Console.WriteLine("HIGH SCORES")
            rank = "1) "
            'load driver marks into a holder
           driver_marks_start(0) = 7245
           driver_marks_start(1) = driver_marks_start(0) + 1
           driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If
        If loop_index = 2 Then
            rank = "2) "
            'load driver marks into a holder
           driver_marks_start(0) = 7253
           driver_marks_start(1) = driver_marks_start(0) + 1
           driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If

        If loop_index = 3 Then
            rank = "3) "
            'load driver marks into a holder
           driver_marks_start(0) = 7261
           driver_marks_start(1) = driver_marks_start(0) + 1
           driver_marks_start(2) = driver_marks_start(0) + 2
           names_marks_start(0) = driver_marks_start(0) + 3
           names_marks_start(1) = driver_marks_start(0) + 4
           names_marks_start(2) = driver_marks_start(0) + 5
           names_marks_start(3) = driver_marks_start(0) + 6
           names_marks_start(4) = driver_marks_start(0) + 7
        End If

        If loop_index = 4 Then
            rank = "4) "
            'load driver marks into a holder
            driver_marks_start(0) = 7269
            driver_marks_start(1) = driver_marks_start(0) + 1
            driver_marks_start(2) = driver_marks_start(0) + 2
            names_marks_start(0) = driver_marks_start(0) + 3
            names_marks_start(1) = driver_marks_start(0) + 4
            names_marks_start(2) = driver_marks_start(0) + 5
            names_marks_start(3) = driver_marks_start(0) + 6
            names_marks_start(4) = driver_marks_start(0) + 7
        End If
        'retrieve
        FileGet(1, drivers(0), driver_marks_start(0))
        ' All eight bytes of the selected record are read on every pass.
        FileGet(1, drivers(1), driver_marks_start(1))
        FileGet(1, drivers(2), driver_marks_start(2))

        FileGet(1, Names(0), names_marks_start(0))
        FileGet(1, Names(1), names_marks_start(1))
        FileGet(1, Names(2), names_marks_start(2))
        FileGet(1, Names(3), names_marks_start(3))
        FileGet(1, Names(4), names_marks_start(4))

        ' The same decoding applies; a byte of 00 contributes nothing, so leading zero bytes just
        ' shorten the formatted number.
        score = FormatNumber(Hex(Names(0)) * (100 ^ 4) + Hex(Names(1)) * (100 ^ 3) + Hex(Names(2)) * (100 ^ 2) + Hex(Names(3)) * (100 ^ 1) + Hex(Names(4)), 0)
        driver_name = Chr(drivers(0)) & Chr(drivers(1)) & Chr(drivers(2))
        ' Pads to 13 characters so every score column ends at the same place.
        Do While Len(score) <= 12
            score = " " & score
        Loop
        ' Champion and ranked lines share one format and differ only in the rank prefix.
        Console.WriteLine(rank & driver_name & "   " & score)
    Next

End Sub
End Module
