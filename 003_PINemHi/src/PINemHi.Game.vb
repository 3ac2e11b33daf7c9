' Reads saved high-score tables from data file number 1 and prints them to the console, with one
' routine per table layout. Each routine runs a fixed six-pass loop. On each pass an If block
' picks a title and a prefix and fills two arrays of file positions. A shared tail then reads
' three initial bytes and five score bytes with FileGet, decodes the score bytes as packed
' two-digit decimal values, left-pads the formatted score and prints one row. File number 1 must
' already be open before any routine runs; none of them opens, closes or writes it, and they share
' no state beyond that file.
Partial Module Module1
#Region "Scores"
    ''' <summary>
    ''' Prints six ranked rows, each under its own title line, with prefixes "#1 " to "#6 ". The
    ''' three initials of a row sit at consecutive positions (5979-5981 for the first row). Its
    ''' first score byte sits apart from the other four: 5941 for the first row, then 5917-5920.
    ''' </summary>
    Sub tftc_303()
        ' LDREC1 and SCORE pair up index by index, so SCORE(i) is filled from position LDREC1(i),
        ' and index 0 holds the most significant digit pair. LDREC and WHO pair the same way for
        ' the three initials.
        Dim LDREC1(4) As Integer
        Dim SCORE(4) As Byte
        Dim LD, EDIT_12R As String
        Dim LDREC(2) As Integer
        Dim WHO(2) As Byte
        Dim LOOPER As Integer
        Dim NAME As String
        ' Every pass assigns NAME before it is printed, so this empty start value never reaches
        ' the output.
        NAME = ""
        ' Exactly one If block matches each value of LOOPER, so both position arrays are fully
        ' overwritten with the current row's positions before the reads below use them.
        For LOOPER = 0 To 5
            If (LOOPER = 0) Then
                Console.WriteLine("KEEPER")
                NAME = "#1 "
                LDREC(0) = 5979
                LDREC(1) = 5980
                LDREC(2) = 5981
                LDREC1(0) = 5941
                LDREC1(1) = 5917
                LDREC1(2) = 5918
                LDREC1(3) = 5919
                LDREC1(4) = 5920
            End If
            If (LOOPER = 1) Then
                Console.WriteLine("VAMPIRE")
                NAME = "#2 "
                LDREC(0) = 5982
                LDREC(1) = 5983
                LDREC(2) = 5984
                LDREC1(0) = 5942
                LDREC1(1) = 5921
                LDREC1(2) = 5922
                LDREC1(3) = 5923
                LDREC1(4) = 5924
            End If
            If (LOOPER = 2) Then
                Console.WriteLine("ZOMBIE")
                NAME = "#3 "
                LDREC(0) = 5985
                LDREC(1) = 5986
                LDREC(2) = 5987
                LDREC1(0) = 5943
                LDREC1(1) = 5925
                LDREC1(2) = 5926
                LDREC1(3) = 5927
                LDREC1(4) = 5928
            End If
            If (LOOPER = 3) Then
                Console.WriteLine("GHOUL")
                NAME = "#4 "
                LDREC(0) = 5988
                LDREC(1) = 5989
                LDREC(2) = 5990
                LDREC1(0) = 5944
                LDREC1(1) = 5929
                LDREC1(2) = 5930
                LDREC1(3) = 5931
                LDREC1(4) = 5932
            End If
            If (LOOPER = 4) Then
                Console.WriteLine("DEMON")
                NAME = "#5 "
                LDREC(0) = 5991
                LDREC(1) = 5992
                LDREC(2) = 5993
                LDREC1(0) = 5945
                LDREC1(1) = 5933
                LDREC1(2) = 5934
                LDREC1(3) = 5935
                LDREC1(4) = 5936
            End If
            If (LOOPER = 5) Then
                Console.WriteLine("GOBLIN")
                NAME = "#6 "
                LDREC(0) = 5994
                LDREC(1) = 5995
                LDREC(2) = 5996
                LDREC1(0) = 5946
                LDREC1(1) = 5937
                LDREC1(2) = 5938
                LDREC1(3) = 5939
                LDREC1(4) = 5940
            End If
            ' Each FileGet reads one Byte from file number 1 at the given position into its array
            ' element. The positions are fixed constants and are not derived from the file, so the
            ' open file must be laid out to match them. The order of the eight reads does not
            ' matter, because each read names its own position.
            FileGet(1, WHO(0), LDREC(0))
            FileGet(1, WHO(1), LDREC(1))
            FileGet(1, WHO(2), LDREC(2))
            FileGet(1, SCORE(0), LDREC1(0))
            FileGet(1, SCORE(1), LDREC1(1))
            FileGet(1, SCORE(2), LDREC1(2))
            FileGet(1, SCORE(3), LDREC1(3))
            FileGet(1, SCORE(4), LDREC1(4))
            ' Each score byte holds two decimal digits, one per nibble. Hex gives the byte's hex
            ' text, which for such a byte reads as those same digits, and the implicit conversion
            ' to Double turns it back into 0-99. The weights 10^8, 10^6, 10^4, 100 and 1 then
            ' place the five pairs. For example, &H01 &H23 &H45 &H67 &H89 gives 100000000 +
            ' 23000000 + 450000 + 6700 + 89 = 123456789, shown with digit grouping as
            ' "123,456,789". When Hex drops a leading zero (&H05 gives "5"), the weight still
            ' supplies the place. The scheme relies on every nibble being 0-9.
            EDIT_12R = FormatNumber(Hex(SCORE(0)) * 100000000.0# + Hex(SCORE(1)) * 1000000.0# + Hex(SCORE(2)) * 10000.0# + Hex(SCORE(3)) * 100.0# + Hex(SCORE(4)), 0)
            ' Chr maps each initial byte to one character, which gives a three-character tag.
            LD = Chr(WHO(0)) & Chr(WHO(1)) & Chr(WHO(2))
            ' The loop runs while the length is 12 or less, so it stops at 13 characters and
            ' right-aligns the scores in a column. "123,456,789" (11 characters) gets two leading
            ' spaces, and text already 13 characters or longer is left as is.
            While (Len(EDIT_12R) <= 12)
                EDIT_12R = " " & EDIT_12R
            End While
            ' A row is the rank prefix, the initials, three spaces and the padded score.
            Console.WriteLine(NAME & LD & "   " & EDIT_12R)
        Next
    End Sub

    ''' <summary>
    ''' Same shape as tftc_303, with six different titles and another block of positions. The
    ''' initials run three per row from 5819 to 5836, the separate first score byte runs 5781-5786,
    ''' and the other four score bytes run four per row from 5757 to 5780.
    ''' </summary>
    Sub lw3_208()
        Dim LDREC1(4) As Integer
        Dim SCORE(4) As Byte
        Dim LD, EDIT_12R As String
        Dim LDREC(2) As Integer
        Dim WHO(2) As Byte
        Dim LOOPER As Integer
        Dim NAME As String
        NAME = ""
        For LOOPER = 0 To 5
            If (LOOPER = 0) Then
                Console.WriteLine("CHIEF OF POLICE")
                NAME = "#1 "
                LDREC(0) = 5819
                LDREC(1) = 5820
                LDREC(2) = 5821
                LDREC1(0) = 5781
                LDREC1(1) = 5757
                LDREC1(2) = 5758
                LDREC1(3) = 5759
                LDREC1(4) = 5760
            End If
            If (LOOPER = 1) Then
                Console.WriteLine("DEPUTY CHIEF")
                NAME = "#2 "
                LDREC(0) = 5822
                LDREC(1) = 5823
                LDREC(2) = 5824
                LDREC1(0) = 5782
                LDREC1(1) = 5761
                LDREC1(2) = 5762
                LDREC1(3) = 5763
                LDREC1(4) = 5764
            End If
            If (LOOPER = 2) Then
                Console.WriteLine("COMMANDER")
                NAME = "#3 "
                LDREC(0) = 5825
                LDREC(1) = 5826
                LDREC(2) = 5827
                LDREC1(0) = 5783
                LDREC1(1) = 5765
                LDREC1(2) = 5766
                LDREC1(3) = 5767
                LDREC1(4) = 5768
            End If
            If (LOOPER = 3) Then
                Console.WriteLine("LIEUTENANT")
                NAME = "#4 "
                LDREC(0) = 5828
                LDREC(1) = 5829
                LDREC(2) = 5830
                LDREC1(0) = 5784
                LDREC1(1) = 5769
                LDREC1(2) = 5770
                LDREC1(3) = 5771
                LDREC1(4) = 5772
            End If
            If (LOOPER = 4) Then
                Console.WriteLine("SERGEANT")
                NAME = "#5 "
                LDREC(0) = 5831
                LDREC(1) = 5832
                LDREC(2) = 5833
                LDREC1(0) = 5785
                LDREC1(1) = 5773
                LDREC1(2) = 5774
                LDREC1(3) = 5775
                LDREC1(4) = 5776
            End If
            If (LOOPER = 5) Then
                Console.WriteLine("PATROLMAN")
                NAME = "#6 "
                LDREC(0) = 5834
                LDREC(1) = 5835
                LDREC(2) = 5836
                LDREC1(0) = 5786
                LDREC1(1) = 5777
                LDREC1(2) = 5778
                LDREC1(3) = 5779
                LDREC1(4) = 5780
            End If
            ' These reads use the positions chosen above and follow the same one-byte-per-position
            ' rule as tftc_303.
            FileGet(1, WHO(0), LDREC(0))
            FileGet(1, WHO(1), LDREC(1))
            FileGet(1, WHO(2), LDREC(2))
            FileGet(1, SCORE(0), LDREC1(0))
            FileGet(1, SCORE(1), LDREC1(1))
            FileGet(1, SCORE(2), LDREC1(2))
            FileGet(1, SCORE(3), LDREC1(3))
            FileGet(1, SCORE(4), LDREC1(4))
            ' The decoding matches tftc_303 and allows at most ten digits. The largest value,
            ' 9999999999, formats as "9,999,999,999" with a one-character group separator, which
            ' is exactly 13 characters, so the padding below never needs to add width to the
            ' widest score.
            EDIT_12R = FormatNumber(Hex(SCORE(0)) * 100000000.0# + Hex(SCORE(1)) * 1000000.0# + Hex(SCORE(2)) * 10000.0# + Hex(SCORE(3)) * 100.0# + Hex(SCORE(4)), 0)
            LD = Chr(WHO(0)) & Chr(WHO(1)) & Chr(WHO(2))
            While (Len(EDIT_12R) <= 12)
                EDIT_12R = " " & EDIT_12R
            End While
            ' Each pass prints its title line first, so the output alternates between a title line
            ' and a data row.
            Console.WriteLine(NAME & LD & "   " & EDIT_12R)
        Next
    End Sub

    ''' <summary>
    ''' Reads exactly the same file positions as lw3_208 and only prints them under different
    ''' titles. Against the same open file, both routines show the same initials and scores.
    ''' </summary>
    Sub aar_101()
        Dim LDREC1(4) As Integer
        Dim SCORE(4) As Byte
        Dim LD, EDIT_12R As String
        Dim LDREC(2) As Integer
        Dim WHO(2) As Byte
        Dim LOOPER As Integer
        Dim NAME As String
        NAME = ""
        For LOOPER = 0 To 5
            If (LOOPER = 0) Then
                Console.WriteLine("EXEC. PRODUCER")
                NAME = "#1 "
                LDREC(0) = 5819
                LDREC(1) = 5820
                LDREC(2) = 5821
                LDREC1(0) = 5781
                LDREC1(1) = 5757
                LDREC1(2) = 5758
                LDREC1(3) = 5759
                LDREC1(4) = 5760
            End If
            If (LOOPER = 1) Then
                Console.WriteLine("DIRECTOR")
                NAME = "#2 "
                LDREC(0) = 5822
                LDREC(1) = 5823
                LDREC(2) = 5824
                LDREC1(0) = 5782
                LDREC1(1) = 5761
                LDREC1(2) = 5762
                LDREC1(3) = 5763
                LDREC1(4) = 5764
            End If
            If (LOOPER = 2) Then
                Console.WriteLine("PRODUCER")
                NAME = "#3 "
                LDREC(0) = 5825
                LDREC(1) = 5826
                LDREC(2) = 5827
                LDREC1(0) = 5783
                LDREC1(1) = 5765
                LDREC1(2) = 5766
                LDREC1(3) = 5767
                LDREC1(4) = 5768
            End If
            If (LOOPER = 3) Then
                Console.WriteLine("WRITER")
                NAME = "#4 "
                LDREC(0) = 5828
                LDREC(1) = 5829
                LDREC(2) = 5830
                LDREC1(0) = 5784
                LDREC1(1) = 5769
                LDREC1(2) = 5770
                LDREC1(3) = 5771
                LDREC1(4) = 5772
            End If
            If (LOOPER = 4) Then
                Console.WriteLine("ACTOR")
                NAME = "#5 "
                LDREC(0) = 5831
                LDREC(1) = 5832
                LDREC(2) = 5833
                LDREC1(0) = 5785
                LDREC1(1) = 5773
                LDREC1(2) = 5774
                LDREC1(3) = 5775
                LDREC1(4) = 5776
            End If
            If (LOOPER = 5) Then
                Console.WriteLine("BEST BOY")
                NAME = "#6 "
                LDREC(0) = 5834
                LDREC(1) = 5835
                LDREC(2) = 5836
                LDREC1(0) = 5786
                LDREC1(1) = 5777
                LDREC1(2) = 5778
                LDREC1(3) = 5779
                LDREC1(4) = 5780
            End If
            FileGet(1, WHO(0), LDREC(0))
            FileGet(1, WHO(1), LDREC(1))
            FileGet(1, WHO(2), LDREC(2))
            FileGet(1, SCORE(0), LDREC1(0))
            FileGet(1, SCORE(1), LDREC1(1))
            FileGet(1, SCORE(2), LDREC1(2))
            FileGet(1, SCORE(3), LDREC1(3))
            FileGet(1, SCORE(4), LDREC1(4))
            ' The decoded score is formatted with zero decimal places, so only digit grouping is
            ' added to the whole number.
            EDIT_12R = FormatNumber(Hex(SCORE(0)) * 100000000.0# + Hex(SCORE(1)) * 1000000.0# + Hex(SCORE(2)) * 10000.0# + Hex(SCORE(3)) * 100.0# + Hex(SCORE(4)), 0)
            LD = Chr(WHO(0)) & Chr(WHO(1)) & Chr(WHO(2))
            ' The pad width of 13 matches the widest possible formatted ten-digit score, so every
            ' row's score ends in the same column.
            While (Len(EDIT_12R) <= 12)
                EDIT_12R = " " & EDIT_12R
            End While
            Console.WriteLine(NAME & LD & "   " & EDIT_12R)
        Next
    End Sub

    ''' <summary>
    ''' Uses the same positions as lw3_208 and aar_101 with a third set of titles, so all three
    ''' routines decode identical bytes from the open file.
    ''' </summary>
    Sub mj_130()
        Dim LDREC1(4) As Integer
        Dim SCORE(4) As Byte
        Dim LD, EDIT_12R As String
        Dim LDREC(2) As Integer
        Dim WHO(2) As Byte
        Dim LOOPER As Integer
        Dim NAME As String
        NAME = ""
        For LOOPER = 0 To 5
            If (LOOPER = 0) Then
                Console.WriteLine("MVP")
                NAME = "#1 "
                LDREC(0) = 5819
                LDREC(1) = 5820
                LDREC(2) = 5821
                LDREC1(0) = 5781
                LDREC1(1) = 5757
                LDREC1(2) = 5758
                LDREC1(3) = 5759
                LDREC1(4) = 5760
            End If
            If (LOOPER = 1) Then
                Console.WriteLine("DUNK CHAMP")
                NAME = "#2 "
                LDREC(0) = 5822
                LDREC(1) = 5823
                LDREC(2) = 5824
                LDREC1(0) = 5782
                LDREC1(1) = 5761
                LDREC1(2) = 5762
                LDREC1(3) = 5763
                LDREC1(4) = 5764
            End If
            If (LOOPER = 2) Then
                Console.WriteLine("3 PT. CHAMP")
                NAME = "#3 "
                LDREC(0) = 5825
                LDREC(1) = 5826
                LDREC(2) = 5827
                LDREC1(0) = 5783
                LDREC1(1) = 5765
                LDREC1(2) = 5766
                LDREC1(3) = 5767
                LDREC1(4) = 5768
            End If
            If (LOOPER = 3) Then
                Console.WriteLine("SCORE CHAMP")
                NAME = "#4 "
                LDREC(0) = 5828
                LDREC(1) = 5829
                LDREC(2) = 5830
                LDREC1(0) = 5784
                LDREC1(1) = 5769
                LDREC1(2) = 5770
                LDREC1(3) = 5771
                LDREC1(4) = 5772
            End If
            If (LOOPER = 4) Then
                Console.WriteLine("STEAL CHAMP")
                NAME = "#5 "
                LDREC(0) = 5831
                LDREC(1) = 5832
                LDREC(2) = 5833
                LDREC1(0) = 5785
                LDREC1(1) = 5773
                LDREC1(2) = 5774
                LDREC1(3) = 5775
                LDREC1(4) = 5776
            End If
            If (LOOPER = 5) Then
                Console.WriteLine("SIXTH MAN")
                NAME = "#6 "
                LDREC(0) = 5834
                LDREC(1) = 5835
                LDREC(2) = 5836
                LDREC1(0) = 5786
                LDREC1(1) = 5777
                LDREC1(2) = 5778
                LDREC1(3) = 5779
                LDREC1(4) = 5780
            End If
            FileGet(1, WHO(0), LDREC(0))
            FileGet(1, WHO(1), LDREC(1))
            FileGet(1, WHO(2), LDREC(2))
            FileGet(1, SCORE(0), LDREC1(0))
            FileGet(1, SCORE(1), LDREC1(1))
            FileGet(1, SCORE(2), LDREC1(2))
            FileGet(1, SCORE(3), LDREC1(3))
            FileGet(1, SCORE(4), LDREC1(4))
            ' Five packed bytes give ten decimal digits. For example, &H00 &H00 &H12 &H34 &H56
            ' gives 12*10000 + 34*100 + 56 = 123456, formatted as "123,456".
            EDIT_12R = FormatNumber(Hex(SCORE(0)) * 100000000.0# + Hex(SCORE(1)) * 1000000.0# + Hex(SCORE(2)) * 10000.0# + Hex(SCORE(3)) * 100.0# + Hex(SCORE(4)), 0)
            LD = Chr(WHO(0)) & Chr(WHO(1)) & Chr(WHO(2))
            While (Len(EDIT_12R) <= 12)
                EDIT_12R = " " & EDIT_12R
            End While
            Console.WriteLine(NAME & LD & "   " & EDIT_12R)
        Next
    End Sub

    ''' <summary>
    ''' Same layout, but with positions shifted against lw3_208. The initials start at 5817, the
    ''' separate first score byte runs 5783-5788, and the other four score bytes run four per row
    ''' from 5759. Both routines use the same numbers, but those numbers belong to different rows
    ''' here.
    ''' </summary>
    Sub jupk_513()
        Dim LDREC1(4) As Integer
        Dim SCORE(4) As Byte
        Dim LD, EDIT_12R As String
        Dim LDREC(2) As Integer
        Dim WHO(2) As Byte
        Dim LOOPER As Integer
        Dim NAME As String
        NAME = ""
        For LOOPER = 0 To 5
            If (LOOPER = 0) Then
                Console.WriteLine("T-REX")
                NAME = "#1 "
                LDREC(0) = 5817
                LDREC(1) = 5818
                LDREC(2) = 5819
                LDREC1(0) = 5783
                LDREC1(1) = 5759
                LDREC1(2) = 5760
                LDREC1(3) = 5761
                LDREC1(4) = 5762
            End If
            If (LOOPER = 1) Then
                Console.WriteLine("RAPTOR")
                NAME = "#2 "
                LDREC(0) = 5820
                LDREC(1) = 5821
                LDREC(2) = 5822
                LDREC1(0) = 5784
                LDREC1(1) = 5763
                LDREC1(2) = 5764
                LDREC1(3) = 5765
                LDREC1(4) = 5766
            End If
            If (LOOPER = 2) Then
                Console.WriteLine("SPITTER")
                NAME = "#3 "
                LDREC(0) = 5823
                LDREC(1) = 5824
                LDREC(2) = 5825
                LDREC1(0) = 5785
                LDREC1(1) = 5767
                LDREC1(2) = 5768
                LDREC1(3) = 5769
                LDREC1(4) = 5770
            End If
            If (LOOPER = 3) Then
                Console.WriteLine("BARYONYX")
                NAME = "#4 "
                LDREC(0) = 5826
                LDREC(1) = 5827
                LDREC(2) = 5828
                LDREC1(0) = 5786
                LDREC1(1) = 5771
                LDREC1(2) = 5772
                LDREC1(3) = 5773
                LDREC1(4) = 5774
            End If
            If (LOOPER = 4) Then
                Console.WriteLine("STEGASAUR")
                NAME = "#5 "
                LDREC(0) = 5829
                LDREC(1) = 5830
                LDREC(2) = 5831
                LDREC1(0) = 5787
                LDREC1(1) = 5775
                LDREC1(2) = 5776
                LDREC1(3) = 5777
                LDREC1(4) = 5778
            End If
            If (LOOPER = 5) Then
                Console.WriteLine("GALLIMIMUS")
                NAME = "#6 "
                LDREC(0) = 5832
                LDREC(1) = 5833
                LDREC(2) = 5834
                LDREC1(0) = 5788
                LDREC1(1) = 5779
                LDREC1(2) = 5780
                LDREC1(3) = 5781
                LDREC1(4) = 5782
            End If
            ' The reads and decoding match the other routines; only the positions set above
            ' differ.
            FileGet(1, WHO(0), LDREC(0))
            FileGet(1, WHO(1), LDREC(1))
            FileGet(1, WHO(2), LDREC(2))
            FileGet(1, SCORE(0), LDREC1(0))
            FileGet(1, SCORE(1), LDREC1(1))
            FileGet(1, SCORE(2), LDREC1(2))
            FileGet(1, SCORE(3), LDREC1(3))
            FileGet(1, SCORE(4), LDREC1(4))
            EDIT_12R = FormatNumber(Hex(SCORE(0)) * 100000000.0# + Hex(SCORE(1)) * 1000000.0# + Hex(SCORE(2)) * 10000.0# + Hex(SCORE(3)) * 100.0# + Hex(SCORE(4)), 0)
            LD = Chr(WHO(0)) & Chr(WHO(1)) & Chr(WHO(2))
            While (Len(EDIT_12R) <= 12)
                EDIT_12R = " " & EDIT_12R
            End While
            ' The output line has the same shape as in the other routines, so the columns line up
            ' across tables.
            Console.WriteLine(NAME & LD & "   " & EDIT_12R)
        Next
    End Sub

    ''' <summary>
    ''' Prints a differently shaped table: one top entry without a rank, four numbered entries under
    ''' one shared heading, and a final entry whose value has only four digits. For most rows, the
    ''' eight bytes of a row are contiguous here, three initials followed by five score bytes
    ''' (7448-7455 for the first numbered row), unlike the split layout of the other routines.
    ''' </summary>
    Sub drac_l1()
        Dim LDREC1(4) As Integer
        Dim SCORE(4) As Byte
        Dim LD, EDIT_12R As String
        Dim LDREC(2) As Integer
        Dim WHO(2) As Byte
        Dim LOOPER As Integer
        Dim NAME As String
        NAME = ""
        For LOOPER = 0 To 5
            If (LOOPER = 0) Then
                Console.WriteLine("GREATEST VAMPIRE HUNTER")
                ' The single top entry gets no rank prefix.
                NAME = ""
                LDREC(0) = 7482
                LDREC(1) = 7483
                LDREC(2) = 7484
                LDREC1(0) = 7485
                LDREC1(1) = 7486
                LDREC1(2) = 7487
                LDREC1(3) = 7488
                LDREC1(4) = 7489
            End If
            If (LOOPER = 1) Then
                ' The blank line separates the top entry from the ranked group. The heading prints
                ' only on this pass, so passes 2 to 4 add their rows under it with no title of
                ' their own.
                Console.WriteLine()
                Console.WriteLine("BEST HUNTERS")
                NAME = "1) "
                LDREC(0) = 7448
                LDREC(1) = 7449
                LDREC(2) = 7450
                LDREC1(0) = 7451
                LDREC1(1) = 7452
                LDREC1(2) = 7453
                LDREC1(3) = 7454
                LDREC1(4) = 7455
            End If
            If (LOOPER = 2) Then
                ' No title line on this pass; the row continues the group started on pass 1.
                NAME = "2) "
                LDREC(0) = 7456
                LDREC(1) = 7457
                LDREC(2) = 7458
                LDREC1(0) = 7459
                LDREC1(1) = 7460
                LDREC1(2) = 7461
                LDREC1(3) = 7462
                LDREC1(4) = 7463
            End If
            If (LOOPER = 3) Then
                NAME = "3) "
                LDREC(0) = 7464
                LDREC(1) = 7465
                LDREC(2) = 7466
                LDREC1(0) = 7467
                LDREC1(1) = 7468
                LDREC1(2) = 7469
                LDREC1(3) = 7470
                LDREC1(4) = 7471
            End If
            If (LOOPER = 4) Then
                NAME = "4) "
                LDREC(0) = 7472
                LDREC(1) = 7473
                LDREC(2) = 7474
                LDREC1(0) = 7475
                LDREC1(1) = 7476
                LDREC1(2) = 7477
                LDREC1(3) = 7478
                LDREC1(4) = 7479
            End If
            If (LOOPER = 5) Then
                Console.WriteLine()
                Console.WriteLine("LOOP CHAMPION")
                ' Another blank line and heading mark this final entry, which again has no rank
                ' prefix.
                NAME = ""
                LDREC(0) = 8062
                LDREC(1) = 8063
                LDREC(2) = 8064
                ' Only two score positions are set for this row. LDREC1(2) to LDREC1(4) keep the
                ' positions from pass 4.
                LDREC1(0) = 8068
                LDREC1(1) = 8069
            End If
            FileGet(1, WHO(0), LDREC(0))
            FileGet(1, WHO(1), LDREC(1))
            FileGet(1, WHO(2), LDREC(2))
            FileGet(1, SCORE(0), LDREC1(0))
            FileGet(1, SCORE(1), LDREC1(1))
            FileGet(1, SCORE(2), LDREC1(2))
            FileGet(1, SCORE(3), LDREC1(3))
            FileGet(1, SCORE(4), LDREC1(4))
            LD = Chr(WHO(0)) & Chr(WHO(1)) & Chr(WHO(2))
            ' The last row decodes only two packed bytes into a number of up to four digits with
            ' weight 100. For example, &H12 &H34 gives 12*100 + 34 = 1234. CStr prints it with no
            ' grouping and no padding, after two spaces rather than three.
            If (LOOPER = 5) Then
                Console.WriteLine(NAME & LD & "  " & CStr(Hex(SCORE(0)) * 100.0# + Hex(SCORE(1))))
            Else
                ' The other five rows use the same ten-digit decoding and 13-character left
                ' padding as the other routines, so their scores line up in one column.
                EDIT_12R = FormatNumber(Hex(SCORE(0)) * 100000000.0# + Hex(SCORE(1)) * 1000000.0# + Hex(SCORE(2)) * 10000.0# + Hex(SCORE(3)) * 100.0# + Hex(SCORE(4)), 0)
                While (Len(EDIT_12R) <= 12)
                    EDIT_12R = " " & EDIT_12R
                End While
                Console.WriteLine(NAME & LD & "   " & EDIT_12R)
            End If
        Next
    End Sub
#End Region
End Module
