' Prints champion and high-score tables to the console by reading fixed positions of the file
' already open as file number 1. Each of the four Subs follows the same pipeline for every entry:
' it loads the entry's positions, reads ten name bytes and four value bytes with FileGet, cuts the
' name at its first zero byte, rebuilds the value as an unsigned 32-bit number, and prints one
' right-aligned line. The Subs differ only in their position tables and in how many entries they
' print. Three of them print five entries and bbh_170 prints six. File number 1 is the only thing
' they share, so a caller must open it before calling any of them.
Partial Module Module1

    ''' <summary>
    ''' Lists five entries: entry 0 is the grand champion and entries 1 to 4 are ranked. Each
    ''' entry's block starts 32 positions after the one before it (11833, 11865, 11897, 11929,
    ''' 11961). Within a block, offsets 0 to 9 hold the name bytes and offsets 24 to 27 hold the
    ''' value bytes.
    ''' </summary>
    Public Sub twenty4_144()

        '# OF HIGH SCORES, GRAND CHAMP, HIGHEST, FASTEST, etc.
        Dim ListCnt As Integer = 4

        ' Prefix placed before the name: empty on the champion line and "#1 " to "#4 " on ranked
        ' lines.
        Dim D As String = ""

        ' Raw name bytes for the current entry; a zero byte ends the name early.
        Dim Initials(9) As Byte
        ' Positions for the ten name bytes, refilled by whichever Cnt case matches on each pass.
        Dim InitLines(9) As Integer

        Dim Temp As String
        Dim UseVar As String

        ' Positions for the four value bytes, listed from the highest position down so that
        ' Time(0) receives the most significant byte.
        Dim TimeLines(3) As Integer
        Dim Time(3) As Byte

        ' The arrays keep the previous entry's positions between passes, so each Cnt case must set
        ' all fourteen of them.
        For Cnt = 0 To ListCnt

            If Cnt = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                D = ""
                InitLines(0) = 11833
                InitLines(1) = 11834
                InitLines(2) = 11835
                InitLines(3) = 11836
                InitLines(4) = 11837
                InitLines(5) = 11838
                InitLines(6) = 11839
                InitLines(7) = 11840
                InitLines(8) = 11841
                InitLines(9) = 11842
                TimeLines(0) = 11860
                TimeLines(1) = 11859
                TimeLines(2) = 11858
                TimeLines(3) = 11857
            End If

            ' The blank line and heading come before the first ranked entry only, which separates
            ' the ranked lines from the champion line.
            If Cnt = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                D = "#1 "
                InitLines(0) = 11865
                InitLines(1) = 11866
                InitLines(2) = 11867
                InitLines(3) = 11868
                InitLines(4) = 11869
                InitLines(5) = 11870
                InitLines(6) = 11871
                InitLines(7) = 11872
                InitLines(8) = 11873
                InitLines(9) = 11874
                TimeLines(0) = 11892
                TimeLines(1) = 11891
                TimeLines(2) = 11890
                TimeLines(3) = 11889
            End If

            If Cnt = 2 Then
                D = "#2 "
                InitLines(0) = 11897
                InitLines(1) = 11898
                InitLines(2) = 11899
                InitLines(3) = 11900
                InitLines(4) = 11901
                InitLines(5) = 11902
                InitLines(6) = 11903
                InitLines(7) = 11904
                InitLines(8) = 11905
                InitLines(9) = 11906
                TimeLines(0) = 11924
                TimeLines(1) = 11923
                TimeLines(2) = 11922
                TimeLines(3) = 11921
            End If

            If Cnt = 3 Then
                D = "#3 "
                InitLines(0) = 11929
                InitLines(1) = 11930
                InitLines(2) = 11931
                InitLines(3) = 11932
                InitLines(4) = 11933
                InitLines(5) = 11934
                InitLines(6) = 11935
                InitLines(7) = 11936
                InitLines(8) = 11937
                InitLines(9) = 11938
                TimeLines(0) = 11956
                TimeLines(1) = 11955
                TimeLines(2) = 11954
                TimeLines(3) = 11953
            End If

            If Cnt = 4 Then
                D = "#4 "
                InitLines(0) = 11961
                InitLines(1) = 11962
                InitLines(2) = 11963
                InitLines(3) = 11964
                InitLines(4) = 11965
                InitLines(5) = 11966
                InitLines(6) = 11967
                InitLines(7) = 11968
                InitLines(8) = 11969
                InitLines(9) = 11970
                TimeLines(0) = 11988
                TimeLines(1) = 11987
                TimeLines(2) = 11986
                TimeLines(3) = 11985
            End If

            ' Each call reads one byte from file 1 at the given position into the matching array
            ' slot, so the file must already be open under that number.
            FileGet(1, Initials(0), InitLines(0))
            FileGet(1, Initials(1), InitLines(1))
            FileGet(1, Initials(2), InitLines(2))
            FileGet(1, Initials(3), InitLines(3))
            FileGet(1, Initials(4), InitLines(4))
            FileGet(1, Initials(5), InitLines(5))
            FileGet(1, Initials(6), InitLines(6))
            FileGet(1, Initials(7), InitLines(7))
            FileGet(1, Initials(8), InitLines(8))
            FileGet(1, Initials(9), InitLines(9))

            ' Because TimeLines runs downward, Time(0) comes from 11860 and Time(3) from 11857 for
            ' the champion, which means the value sits in the file with its lowest byte first.
            FileGet(1, Time(0), TimeLines(0))
            FileGet(1, Time(1), TimeLines(1))
            FileGet(1, Time(2), TimeLines(2))
            FileGet(1, Time(3), TimeLines(3))

            ' Count is a flag: 0 while still inside the name and 1 once a zero byte has been seen.
            ' It is reset for every entry.
            Dim Count As Integer = 0

            ' Clears every byte from the first zero onward, so leftover bytes after the terminator
            ' never reach the name. For example, 65,66,0,67,68 becomes 65,66,0,0,0.
            For Me2 = 0 To 9
                ' The test comes before the clearing step, so the terminator itself sets the flag
                ' and each later byte is then forced to zero.
                If Initials(Me2) = 0 Then Count = 1
                If Count = 1 Then Initials(Me2) = 0
            Next

            ' Chr turns each byte into one character, and cleared slots become null characters.
            Dim Underwear As String = Chr(Initials(0)) & Chr(Initials(1)) & Chr(Initials(2)) & Chr(Initials(3)) & Chr(Initials(4)) & Chr(Initials(5)) & Chr(Initials(6)) & Chr(Initials(7)) & Chr(Initials(8)) & Chr(Initials(9))
            ' Removing the nulls keeps only the characters before the terminator; a name whose
            ' first byte is zero prints as an empty string.
            Underwear = Replace(Underwear, vbNullChar, "")

            ' Computes Time(0)*16777216 + Time(1)*65536 + Time(2)*256 + Time(3). The first term is
            ' multiplied as a Long by 16777216000 and then divided by 1000, which gives the same
            ' product without Integer overflow. Bytes 0,1,2,3 give 65536 + 512 + 3 = 66051, which
            ' FormatNumber with zero decimals renders with digit grouping, for example "66,051".
            Temp = FormatNumber(CDbl(CDbl(CLng(Time(0)) * 16777216000) / 1000) + CDbl(Time(1) * 65536) + CDbl(Time(2) * 256) + Time(3), 0)

            ' Left-pads to at least 15 characters so the values end in the same column; "66,051"
            ' gains nine spaces.
            Do Until Len(Temp) > 14
                Temp = " " & Temp
            Loop
            ' Three spaces separate the name from the padded value. Names are not padded, so the
            ' value columns line up only when the names are the same length.
            UseVar = D & Underwear & "   " & Temp
            Console.WriteLine(UseVar)

        Next

    End Sub

    ''' <summary>
    ''' Same listing as twenty4_144 with its blocks moved to 10929, 10961, 10993, 11025 and 11057,
    ''' still 32 apart. For the champion, the value bytes sit at 10953 to 10956.
    ''' </summary>
    Public Sub im_140()

        '# OF HIGH SCORES, GRAND CHAMP, HIGHEST, FASTEST, etc.
        Dim ListCnt As Integer = 4

        Dim D As String = ""

        Dim Initials(9) As Byte
        Dim InitLines(9) As Integer

        Dim Temp As String
        Dim UseVar As String

        Dim TimeLines(3) As Integer
        Dim Time(3) As Byte

        ' Runs five passes, Cnt 0 to 4, and each pass prints exactly one line after any heading.
        For Cnt = 0 To ListCnt

            If Cnt = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                D = ""
                InitLines(0) = 10929
                InitLines(1) = 10930
                InitLines(2) = 10931
                InitLines(3) = 10932
                InitLines(4) = 10933
                InitLines(5) = 10934
                InitLines(6) = 10935
                InitLines(7) = 10936
                InitLines(8) = 10937
                InitLines(9) = 10938
                TimeLines(0) = 10956
                TimeLines(1) = 10955
                TimeLines(2) = 10954
                TimeLines(3) = 10953
            End If

            ' Only this case and Cnt = 0 print headings, so the lines for ranks 2 to 4 follow
            ' directly under rank 1.
            If Cnt = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                D = "#1 "
                InitLines(0) = 10961
                InitLines(1) = 10962
                InitLines(2) = 10963
                InitLines(3) = 10964
                InitLines(4) = 10965
                InitLines(5) = 10966
                InitLines(6) = 10967
                InitLines(7) = 10968
                InitLines(8) = 10969
                InitLines(9) = 10970
                TimeLines(0) = 10988
                TimeLines(1) = 10987
                TimeLines(2) = 10986
                TimeLines(3) = 10985
            End If

            If Cnt = 2 Then
                D = "#2 "
                InitLines(0) = 10993
                InitLines(1) = 10994
                InitLines(2) = 10995
                InitLines(3) = 10996
                InitLines(4) = 10997
                InitLines(5) = 10998
                InitLines(6) = 10999
                InitLines(7) = 11000
                InitLines(8) = 11001
                InitLines(9) = 11002
                TimeLines(0) = 11020
                TimeLines(1) = 11019
                TimeLines(2) = 11018
                TimeLines(3) = 11017
            End If

            If Cnt = 3 Then
                D = "#3 "
                InitLines(0) = 11025
                InitLines(1) = 11026
                InitLines(2) = 11027
                InitLines(3) = 11028
                InitLines(4) = 11029
                InitLines(5) = 11030
                InitLines(6) = 11031
                InitLines(7) = 11032
                InitLines(8) = 11033
                InitLines(9) = 11034
                TimeLines(0) = 11052
                TimeLines(1) = 11051
                TimeLines(2) = 11050
                TimeLines(3) = 11049
            End If

            If Cnt = 4 Then
                D = "#4 "
                InitLines(0) = 11057
                InitLines(1) = 11058
                InitLines(2) = 11059
                InitLines(3) = 11060
                InitLines(4) = 11061
                InitLines(5) = 11062
                InitLines(6) = 11063
                InitLines(7) = 11064
                InitLines(8) = 11065
                InitLines(9) = 11066
                TimeLines(0) = 11084
                TimeLines(1) = 11083
                TimeLines(2) = 11082
                TimeLines(3) = 11081
            End If

            ' The ten reads use whatever InitLines holds after the Cnt cases run. A Cnt with no
            ' matching case would repeat the previous entry.
            FileGet(1, Initials(0), InitLines(0))
            FileGet(1, Initials(1), InitLines(1))
            FileGet(1, Initials(2), InitLines(2))
            FileGet(1, Initials(3), InitLines(3))
            FileGet(1, Initials(4), InitLines(4))
            FileGet(1, Initials(5), InitLines(5))
            FileGet(1, Initials(6), InitLines(6))
            FileGet(1, Initials(7), InitLines(7))
            FileGet(1, Initials(8), InitLines(8))
            FileGet(1, Initials(9), InitLines(9))

            FileGet(1, Time(0), TimeLines(0))
            FileGet(1, Time(1), TimeLines(1))
            FileGet(1, Time(2), TimeLines(2))
            FileGet(1, Time(3), TimeLines(3))

            Dim Count As Integer = 0

            ' A name that fills all ten bytes with nonzero values is never cut, so it prints as
            ' ten characters.
            For Me2 = 0 To 9
                If Initials(Me2) = 0 Then Count = 1
                If Count = 1 Then Initials(Me2) = 0
            Next

            Dim Underwear As String = Chr(Initials(0)) & Chr(Initials(1)) & Chr(Initials(2)) & Chr(Initials(3)) & Chr(Initials(4)) & Chr(Initials(5)) & Chr(Initials(6)) & Chr(Initials(7)) & Chr(Initials(8)) & Chr(Initials(9))
            Underwear = Replace(Underwear, vbNullChar, "")

            ' The largest possible value, with all four bytes at 255, is 4294967295. With digit
            ' grouping that becomes the 13 characters "4,294,967,295", so padding still adds two
            ' spaces.
            Temp = FormatNumber(CDbl(CDbl(CLng(Time(0)) * 16777216000) / 1000) + CDbl(Time(1) * 65536) + CDbl(Time(2) * 256) + Time(3), 0)

            ' Padding only grows the string. A formatted value already longer than 14 characters
            ' would leave the loop at once, though a 32-bit value stays below that length.
            Do Until Len(Temp) > 14
                Temp = " " & Temp
            Loop
            ' The champion line gets no prefix because D was set to "" for Cnt = 0.
            UseVar = D & Underwear & "   " & Temp
            Console.WriteLine(UseVar)

        Next

    End Sub

    ''' <summary>
    ''' Same listing with blocks at 10937, 10969, 11001, 11033 and 11065, each eight positions after
    ''' the matching block in im_140. For the champion, the value bytes sit at 10961 to 10964.
    ''' </summary>
    Public Sub im_160()

        '# OF HIGH SCORES, GRAND CHAMP, HIGHEST, FASTEST, etc.
        Dim ListCnt As Integer = 4

        Dim D As String = ""

        Dim Initials(9) As Byte
        Dim InitLines(9) As Integer

        Dim Temp As String
        Dim UseVar As String

        Dim TimeLines(3) As Integer
        Dim Time(3) As Byte

        ' Cnt runs 0 to 4, the same five entries as the other five-entry listings.
        For Cnt = 0 To ListCnt

            If Cnt = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                D = ""
                InitLines(0) = 10937
                InitLines(1) = 10938
                InitLines(2) = 10939
                InitLines(3) = 10940
                InitLines(4) = 10941
                InitLines(5) = 10942
                InitLines(6) = 10943
                InitLines(7) = 10944
                InitLines(8) = 10945
                InitLines(9) = 10946
                TimeLines(0) = 10964
                TimeLines(1) = 10963
                TimeLines(2) = 10962
                TimeLines(3) = 10961
            End If

            If Cnt = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                D = "#1 "
                InitLines(0) = 10969
                InitLines(1) = 10970
                InitLines(2) = 10971
                InitLines(3) = 10972
                InitLines(4) = 10973
                InitLines(5) = 10974
                InitLines(6) = 10975
                InitLines(7) = 10976
                InitLines(8) = 10977
                InitLines(9) = 10978
                TimeLines(0) = 10996
                TimeLines(1) = 10995
                TimeLines(2) = 10994
                TimeLines(3) = 10993
            End If

            If Cnt = 2 Then
                D = "#2 "
                InitLines(0) = 11001
                InitLines(1) = 11002
                InitLines(2) = 11003
                InitLines(3) = 11004
                InitLines(4) = 11005
                InitLines(5) = 11006
                InitLines(6) = 11007
                InitLines(7) = 11008
                InitLines(8) = 11009
                InitLines(9) = 11010
                TimeLines(0) = 11028
                TimeLines(1) = 11027
                TimeLines(2) = 11026
                TimeLines(3) = 11025
            End If

            If Cnt = 3 Then
                D = "#3 "
                InitLines(0) = 11033
                InitLines(1) = 11034
                InitLines(2) = 11035
                InitLines(3) = 11036
                InitLines(4) = 11037
                InitLines(5) = 11038
                InitLines(6) = 11039
                InitLines(7) = 11040
                InitLines(8) = 11041
                InitLines(9) = 11042
                TimeLines(0) = 11060
                TimeLines(1) = 11059
                TimeLines(2) = 11058
                TimeLines(3) = 11057
            End If

            If Cnt = 4 Then
                D = "#4 "
                InitLines(0) = 11065
                InitLines(1) = 11066
                InitLines(2) = 11067
                InitLines(3) = 11068
                InitLines(4) = 11069
                InitLines(5) = 11070
                InitLines(6) = 11071
                InitLines(7) = 11072
                InitLines(8) = 11073
                InitLines(9) = 11074
                TimeLines(0) = 11092
                TimeLines(1) = 11091
                TimeLines(2) = 11090
                TimeLines(3) = 11089
            End If

            ' Name bytes for the champion come from 10937 to 10946, and its value bytes are read
            ' afterwards from 10964 down to 10961.
            FileGet(1, Initials(0), InitLines(0))
            FileGet(1, Initials(1), InitLines(1))
            FileGet(1, Initials(2), InitLines(2))
            FileGet(1, Initials(3), InitLines(3))
            FileGet(1, Initials(4), InitLines(4))
            FileGet(1, Initials(5), InitLines(5))
            FileGet(1, Initials(6), InitLines(6))
            FileGet(1, Initials(7), InitLines(7))
            FileGet(1, Initials(8), InitLines(8))
            FileGet(1, Initials(9), InitLines(9))

            FileGet(1, Time(0), TimeLines(0))
            FileGet(1, Time(1), TimeLines(1))
            FileGet(1, Time(2), TimeLines(2))
            FileGet(1, Time(3), TimeLines(3))

            Dim Count As Integer = 0

            ' Only a zero byte ends the name. Other control or non-letter bytes pass through to
            ' Chr unchanged.
            For Me2 = 0 To 9
                If Initials(Me2) = 0 Then Count = 1
                If Count = 1 Then Initials(Me2) = 0
            Next

            Dim Underwear As String = Chr(Initials(0)) & Chr(Initials(1)) & Chr(Initials(2)) & Chr(Initials(3)) & Chr(Initials(4)) & Chr(Initials(5)) & Chr(Initials(6)) & Chr(Initials(7)) & Chr(Initials(8)) & Chr(Initials(9))
            Underwear = Replace(Underwear, vbNullChar, "")

            ' CLng widens Time(0) before the multiply, so 255*16777216000 = 4278190080000 fits in
            ' a Long. The result after dividing by 1000 is 4278190080.
            Temp = FormatNumber(CDbl(CDbl(CLng(Time(0)) * 16777216000) / 1000) + CDbl(Time(1) * 65536) + CDbl(Time(2) * 256) + Time(3), 0)

            Do Until Len(Temp) > 14
                Temp = " " & Temp
            Loop
            UseVar = D & Underwear & "   " & Temp
            Console.WriteLine(UseVar)

        Next

    End Sub

    ''' <summary>
    ''' Prints the same five entries as im_160, at identical positions, plus a sixth block at 11097,
    ''' again 32 positions after the fourth-ranked block at 11065.
    ''' </summary>
    Public Sub bbh_170()

        '# OF HIGH SCORES, GRAND CHAMP, HIGHEST, FASTEST, etc.
        Dim ListCnt As Integer = 5

        Dim D As String = ""

        Dim Initials(9) As Byte
        Dim InitLines(9) As Integer

        Dim Temp As String
        Dim UseVar As String

        Dim TimeLines(3) As Integer
        Dim Time(3) As Byte

        ' ListCnt is 5 here, so the loop makes six passes and reaches the extra Cnt = 5 case.
        For Cnt = 0 To ListCnt

            If Cnt = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                D = ""
                InitLines(0) = 10937
                InitLines(1) = 10938
                InitLines(2) = 10939
                InitLines(3) = 10940
                InitLines(4) = 10941
                InitLines(5) = 10942
                InitLines(6) = 10943
                InitLines(7) = 10944
                InitLines(8) = 10945
                InitLines(9) = 10946
                TimeLines(0) = 10964
                TimeLines(1) = 10963
                TimeLines(2) = 10962
                TimeLines(3) = 10961
            End If

            If Cnt = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGH SCORES")
                D = "#1 "
                InitLines(0) = 10969
                InitLines(1) = 10970
                InitLines(2) = 10971
                InitLines(3) = 10972
                InitLines(4) = 10973
                InitLines(5) = 10974
                InitLines(6) = 10975
                InitLines(7) = 10976
                InitLines(8) = 10977
                InitLines(9) = 10978
                TimeLines(0) = 10996
                TimeLines(1) = 10995
                TimeLines(2) = 10994
                TimeLines(3) = 10993
            End If

            If Cnt = 2 Then
                D = "#2 "
                InitLines(0) = 11001
                InitLines(1) = 11002
                InitLines(2) = 11003
                InitLines(3) = 11004
                InitLines(4) = 11005
                InitLines(5) = 11006
                InitLines(6) = 11007
                InitLines(7) = 11008
                InitLines(8) = 11009
                InitLines(9) = 11010
                TimeLines(0) = 11028
                TimeLines(1) = 11027
                TimeLines(2) = 11026
                TimeLines(3) = 11025
            End If

            If Cnt = 3 Then
                D = "#3 "
                InitLines(0) = 11033
                InitLines(1) = 11034
                InitLines(2) = 11035
                InitLines(3) = 11036
                InitLines(4) = 11037
                InitLines(5) = 11038
                InitLines(6) = 11039
                InitLines(7) = 11040
                InitLines(8) = 11041
                InitLines(9) = 11042
                TimeLines(0) = 11060
                TimeLines(1) = 11059
                TimeLines(2) = 11058
                TimeLines(3) = 11057
            End If

            If Cnt = 4 Then
                D = "#4 "
                InitLines(0) = 11065
                InitLines(1) = 11066
                InitLines(2) = 11067
                InitLines(3) = 11068
                InitLines(4) = 11069
                InitLines(5) = 11070
                InitLines(6) = 11071
                InitLines(7) = 11072
                InitLines(8) = 11073
                InitLines(9) = 11074
                TimeLines(0) = 11092
                TimeLines(1) = 11091
                TimeLines(2) = 11090
                TimeLines(3) = 11089
            End If

            ' The sixth entry gets a blank line and its own heading. D is reset to "" so the line
            ' carries no rank prefix, unlike the "#4 " left over from the previous pass.
            If Cnt = 5 Then
                Console.WriteLine()
                Console.WriteLine("OPEN SEASON CHAMPION")
                D = ""
                InitLines(0) = 11097
                InitLines(1) = 11098
                InitLines(2) = 11099
                InitLines(3) = 11100
                InitLines(4) = 11101
                InitLines(5) = 11102
                InitLines(6) = 11103
                InitLines(7) = 11104
                InitLines(8) = 11105
                InitLines(9) = 11106
                ' The value bytes again sit at offsets 24 to 27 of the block: 11121 to 11124, read
                ' highest position first.
                TimeLines(0) = 11124
                TimeLines(1) = 11123
                TimeLines(2) = 11122
                TimeLines(3) = 11121
            End If

            FileGet(1, Initials(0), InitLines(0))
            FileGet(1, Initials(1), InitLines(1))
            FileGet(1, Initials(2), InitLines(2))
            FileGet(1, Initials(3), InitLines(3))
            FileGet(1, Initials(4), InitLines(4))
            FileGet(1, Initials(5), InitLines(5))
            FileGet(1, Initials(6), InitLines(6))
            FileGet(1, Initials(7), InitLines(7))
            FileGet(1, Initials(8), InitLines(8))
            FileGet(1, Initials(9), InitLines(9))

            FileGet(1, Time(0), TimeLines(0))
            FileGet(1, Time(1), TimeLines(1))
            FileGet(1, Time(2), TimeLines(2))
            FileGet(1, Time(3), TimeLines(3))

            Dim Count As Integer = 0

            ' The flag and the clearing work per entry. A short name from one entry cannot leave
            ' zeros in the next, because all ten bytes are reread on each pass.
            For Me2 = 0 To 9
                If Initials(Me2) = 0 Then Count = 1
                If Count = 1 Then Initials(Me2) = 0
            Next

            Dim Underwear As String = Chr(Initials(0)) & Chr(Initials(1)) & Chr(Initials(2)) & Chr(Initials(3)) & Chr(Initials(4)) & Chr(Initials(5)) & Chr(Initials(6)) & Chr(Initials(7)) & Chr(Initials(8)) & Chr(Initials(9))
            Underwear = Replace(Underwear, vbNullChar, "")

            ' Time(1)*65536 is computed as an Integer, and its largest value, 255*65536 =
            ' 16711680, stays within range. Only the top byte needs the Long widening.
            Temp = FormatNumber(CDbl(CDbl(CLng(Time(0)) * 16777216000) / 1000) + CDbl(Time(1) * 65536) + CDbl(Time(2) * 256) + Time(3), 0)

            Do Until Len(Temp) > 14
                Temp = " " & Temp
            Loop
            ' Each printed line is prefix, name, three spaces, then the 15-or-more-character
            ' value. An empty name still prints the three spaces.
            UseVar = D & Underwear & "   " & Temp
            Console.WriteLine(UseVar)

        Next

    End Sub


End Module
