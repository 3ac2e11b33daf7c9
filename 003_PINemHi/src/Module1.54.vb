' Prints four machines' high-score tables as console text, reading each entry byte by byte from
' the file already open as file number 1. Each Sub walks its tables in order and writes a heading
' when a new section starts. For each entry it reads a 10-byte name and 4 score bytes at fixed
' positions, then cuts the name at its first zero byte. It then joins the score bytes into one
' number and prints it right-aligned. The four Subs share no state, so they can run in any order,
' but file 1 must be open before any of them is called.
Partial Module Module1

    ''' <summary>
    ''' Prints eight Batman Dark Knight tables: the grand champion, ranks #1 to #4, and three named
    ''' champion tables.
    ''' </summary>
    Public Sub bdk_300()  '--- Batman Dark Knight

        ' Holds the raw name bytes for the current entry; every slot is overwritten on each pass
        ' before it is used.
        Dim e(9) As Byte
        Dim letters As String
        Dim l() As Integer
        ' Holds the four score bytes, with score(0) as the most significant.
        Dim score(3) As Byte
        Dim score_set() As Integer
        Dim w As String

        ' l and score_set are filled with file positions on each pass, so only their sizes matter
        ' here.
        ReDim l(9)
        ReDim score_set(3)

        w = ""

        ' Each value of x chooses one table: its heading, its rank prefix w and its 14 file
        ' positions.
        For x = 0 To 7

            ' Entries are 32 bytes apart, for example 10993 to 11025. The name occupies offsets 0
            ' to 9 and the score occupies offsets 24 to 27 in reverse order, so 10993 + 27 = 11020
            ' goes to score_set(0).
            If x = 0 Then Console.WriteLine("GRAND CHAMPION") : w = "" : l(0) = 10993 : l(1) = 10994 : l(2) = 10995 : l(3) = 10996 : l(4) = 10997 : l(5) = 10998 : l(6) = 10999 : l(7) = 11000 : l(8) = 11001 : l(9) = 11002 : score_set(0) = 11020 : score_set(1) = 11019 : score_set(2) = 11018 : score_set(3) = 11017
            If x = 1 Then Console.WriteLine() : Console.WriteLine("HIGH SCORES") : w = "#1 " : l(0) = 11025 : l(1) = 11026 : l(2) = 11027 : l(3) = 11028 : l(4) = 11029 : l(5) = 11030 : l(6) = 11031 : l(7) = 11032 : l(8) = 11033 : l(9) = 11034 : score_set(0) = 11052 : score_set(1) = 11051 : score_set(2) = 11050 : score_set(3) = 11049
            If x = 2 Then w = "#2 " : l(0) = 11057 : l(1) = 11058 : l(2) = 11059 : l(3) = 11060 : l(4) = 11061 : l(5) = 11062 : l(6) = 11063 : l(7) = 11064 : l(8) = 11065 : l(9) = 11066 : score_set(0) = 11084 : score_set(1) = 11083 : score_set(2) = 11082 : score_set(3) = 11081
            If x = 3 Then w = "#3 " : l(0) = 11089 : l(1) = 11090 : l(2) = 11091 : l(3) = 11092 : l(4) = 11093 : l(5) = 11094 : l(6) = 11095 : l(7) = 11096 : l(8) = 11097 : l(9) = 11098 : score_set(0) = 11116 : score_set(1) = 11115 : score_set(2) = 11114 : score_set(3) = 11113
            If x = 4 Then w = "#4 " : l(0) = 11121 : l(1) = 11122 : l(2) = 11123 : l(3) = 11124 : l(4) = 11125 : l(5) = 11126 : l(6) = 11127 : l(7) = 11128 : l(8) = 11129 : l(9) = 11130 : score_set(0) = 11148 : score_set(1) = 11147 : score_set(2) = 11146 : score_set(3) = 11145
            If x = 5 Then Console.WriteLine() : Console.WriteLine("BATMOBILE HURRY-UP CHAMPION") : w = "" : l(0) = 11153 : l(1) = 11154 : l(2) = 11155 : l(3) = 11156 : l(4) = 11157 : l(5) = 11158 : l(6) = 11159 : l(7) = 11160 : l(8) = 11161 : l(9) = 11162 : score_set(0) = 11180 : score_set(1) = 11179 : score_set(2) = 11178 : score_set(3) = 11177
            If x = 6 Then Console.WriteLine() : Console.WriteLine("BAT SIGNAL CHALLENGE CHAMPION") : w = "" : l(0) = 11185 : l(1) = 11186 : l(2) = 11187 : l(3) = 11188 : l(4) = 11189 : l(5) = 11190 : l(6) = 11191 : l(7) = 11192 : l(8) = 11193 : l(9) = 11194 : score_set(0) = 11212 : score_set(1) = 11211 : score_set(2) = 11210 : score_set(3) = 11209
            If x = 7 Then Console.WriteLine() : Console.WriteLine("GOTHAM CITY CHAMPION") : w = "" : l(0) = 11217 : l(1) = 11218 : l(2) = 11219 : l(3) = 11220 : l(4) = 11221 : l(5) = 11222 : l(6) = 11223 : l(7) = 11224 : l(8) = 11225 : l(9) = 11226 : score_set(0) = 11244 : score_set(1) = 11243 : score_set(2) = 11242 : score_set(3) = 11241

            ' Each call reads a single byte from file 1 at the given position into e; the
            ' positions are hard-coded, so a shorter file or one with a different layout gives
            ' wrong or failed reads.
            FileGet(1, e(0), l(0))
            FileGet(1, e(1), l(1))
            FileGet(1, e(2), l(2))
            FileGet(1, e(3), l(3))
            FileGet(1, e(4), l(4))
            FileGet(1, e(5), l(5))
            FileGet(1, e(6), l(6))
            FileGet(1, e(7), l(7))
            FileGet(1, e(8), l(8))
            FileGet(1, e(9), l(9))

            ' Because score_set runs downward, the byte at the lowest address becomes score(3),
            ' the least significant, so the file stores the score low byte first.
            FileGet(1, score(0), score_set(0))
            FileGet(1, score(1), score_set(1))
            FileGet(1, score(2), score_set(2))
            FileGet(1, score(3), score_set(3))

            Dim y As Integer

            y = 0

            ' Once a zero byte is found, y stays 1 and every byte after it is zeroed as well. For
            ' example, bytes B, O, B, 0, X end up as B, O, B, 0, 0, which hides any leftover
            ' characters after the end of the name.
            For b = 0 To 9
                If e(b) = 0 Then y = 1
                If y = 1 Then e(b) = 0
            Next

            letters = Chr(e(0)) & Chr(e(1)) & Chr(e(2)) & Chr(e(3)) & Chr(e(4)) & Chr(e(5)) & Chr(e(6)) & Chr(e(7)) & Chr(e(8)) & Chr(e(9))
            ' Removing the null characters shortens the name, so "BOB" followed by seven zeros
            ' prints as three characters, and an all-zero name prints as an empty string.
            letters = Replace(letters, vbNullChar, "")

            Dim su As String

            ' The value is score(0)*16777216 + score(1)*65536 + score(2)*256 + score(3). The first
            ' term is written as a Long product divided by 1000, which turns it into a Double; 255
            ' * 16777216 in Integer arithmetic would exceed the Int32 range. Bytes 0, 1, 2, 3 give
            ' 65536 + 512 + 3 = 66,051.
            su = FormatNumber((score(0) * 16777216000 / 1000) + (score(1) * 65536) + (score(2) * 256) + score(3), 0)

            ' Spaces are added until the text is 15 characters long, so "66,051" (6 characters)
            ' gets 9 leading spaces and the scores line up on the right.
            Do While Len(su) <= 14
                su = " " & su
            Loop

            ' Output is the rank prefix, the name, three spaces and the padded score; the name
            ' length varies, so alignment holds only when names are the same length.
            Console.WriteLine(w & letters & "   " & su)

        Next

    End Sub

    ''' <summary>
    ''' Prints five CSI tables, the grand champion and ranks #1 to #4, with the same 32-byte entry
    ''' layout starting at position 11161.
    ''' </summary>
    Public Sub csi_240()  '--- CSI

        Dim e(9) As Byte
        Dim letters As String
        Dim l() As Integer
        Dim score(3) As Byte
        Dim score_set() As Integer
        Dim w As String

        ReDim l(9)
        ReDim score_set(3)

        w = ""

        For x = 0 To 4

            ' As above, the score positions are the name start plus 27 down to plus 24, for
            ' example 11161 + 27 = 11188.
            If x = 0 Then Console.WriteLine("GRAND CHAMPION") : w = "" : l(0) = 11161 : l(1) = 11162 : l(2) = 11163 : l(3) = 11164 : l(4) = 11165 : l(5) = 11166 : l(6) = 11167 : l(7) = 11168 : l(8) = 11169 : l(9) = 11170 : score_set(0) = 11188 : score_set(1) = 11187 : score_set(2) = 11186 : score_set(3) = 11185
            If x = 1 Then Console.WriteLine() : Console.WriteLine("HIGH SCORES") : w = "#1 " : l(0) = 11193 : l(1) = 11194 : l(2) = 11195 : l(3) = 11196 : l(4) = 11197 : l(5) = 11198 : l(6) = 11199 : l(7) = 11200 : l(8) = 11201 : l(9) = 11202 : score_set(0) = 11220 : score_set(1) = 11219 : score_set(2) = 11218 : score_set(3) = 11217
            If x = 2 Then w = "#2 " : l(0) = 11225 : l(1) = 11226 : l(2) = 11227 : l(3) = 11228 : l(4) = 11229 : l(5) = 11230 : l(6) = 11231 : l(7) = 11232 : l(8) = 11233 : l(9) = 11234 : score_set(0) = 11252 : score_set(1) = 11251 : score_set(2) = 11250 : score_set(3) = 11249
            If x = 3 Then w = "#3 " : l(0) = 11257 : l(1) = 11258 : l(2) = 11259 : l(3) = 11260 : l(4) = 11261 : l(5) = 11262 : l(6) = 11263 : l(7) = 11264 : l(8) = 11265 : l(9) = 11266 : score_set(0) = 11284 : score_set(1) = 11283 : score_set(2) = 11282 : score_set(3) = 11281
            If x = 4 Then w = "#4 " : l(0) = 11289 : l(1) = 11290 : l(2) = 11291 : l(3) = 11292 : l(4) = 11293 : l(5) = 11294 : l(6) = 11295 : l(7) = 11296 : l(8) = 11297 : l(9) = 11298 : score_set(0) = 11316 : score_set(1) = 11315 : score_set(2) = 11314 : score_set(3) = 11313

            FileGet(1, e(0), l(0))
            FileGet(1, e(1), l(1))
            FileGet(1, e(2), l(2))
            FileGet(1, e(3), l(3))
            FileGet(1, e(4), l(4))
            FileGet(1, e(5), l(5))
            FileGet(1, e(6), l(6))
            FileGet(1, e(7), l(7))
            FileGet(1, e(8), l(8))
            FileGet(1, e(9), l(9))

            FileGet(1, score(0), score_set(0))
            FileGet(1, score(1), score_set(1))
            FileGet(1, score(2), score_set(2))
            FileGet(1, score(3), score_set(3))

            Dim y As Integer

            y = 0

            For b = 0 To 9
                If e(b) = 0 Then y = 1
                If y = 1 Then e(b) = 0
            Next

            letters = Chr(e(0)) & Chr(e(1)) & Chr(e(2)) & Chr(e(3)) & Chr(e(4)) & Chr(e(5)) & Chr(e(6)) & Chr(e(7)) & Chr(e(8)) & Chr(e(9))
            letters = Replace(letters, vbNullChar, "")

            Dim su As String

            ' Uses the same byte-to-number combination and 15-character padding as the other
            ' tables.
            su = FormatNumber((score(0) * 16777216000 / 1000) + (score(1) * 65536) + (score(2) * 256) + score(3), 0)

            Do While Len(su) <= 14
                su = " " & su
            Loop

            Console.WriteLine(w & letters & "   " & su)

        Next

    End Sub

    ''' <summary>
    ''' Prints nine NBA tables. Five of them (x = 5 to 7 and the finals) are champion sections, and
    ''' three of those (x = 5 to 7) show a one-byte streak count instead of a full score.
    ''' </summary>
    Public Sub nba_802()  '--- NBA

        Dim e(9) As Byte
        Dim letters As String
        Dim l() As Integer
        Dim score(3) As Byte
        Dim score_set() As Integer
        Dim w As String

        ReDim l(9)
        ReDim score_set(3)

        w = ""

        ' x = 0 to 4 are the grand champion and the ranked scores, x = 5 to 7 are the streak
        ' tables, and x = 8 is the finals.
        For x = 0 To 8

            If x = 0 Then Console.WriteLine("GRAND CHAMPION") : w = "" : l(0) = 10745 : l(1) = 10746 : l(2) = 10747 : l(3) = 10748 : l(4) = 10749 : l(5) = 10750 : l(6) = 10751 : l(7) = 10752 : l(8) = 10753 : l(9) = 10754 : score_set(0) = 10772 : score_set(1) = 10771 : score_set(2) = 10770 : score_set(3) = 10769
            If x = 1 Then Console.WriteLine() : Console.WriteLine("HIGH SCORES") : w = "#1 " : l(0) = 10777 : l(1) = 10778 : l(2) = 10779 : l(3) = 10780 : l(4) = 10781 : l(5) = 10782 : l(6) = 10783 : l(7) = 10784 : l(8) = 10785 : l(9) = 10786 : score_set(0) = 10804 : score_set(1) = 10803 : score_set(2) = 10802 : score_set(3) = 10801
            If x = 2 Then w = "#2 " : l(0) = 10809 : l(1) = 10810 : l(2) = 10811 : l(3) = 10812 : l(4) = 10813 : l(5) = 10814 : l(6) = 10815 : l(7) = 10816 : l(8) = 10817 : l(9) = 10818 : score_set(0) = 10836 : score_set(1) = 10835 : score_set(2) = 10834 : score_set(3) = 10833
            If x = 3 Then w = "#3 " : l(0) = 10841 : l(1) = 10842 : l(2) = 10843 : l(3) = 10844 : l(4) = 10845 : l(5) = 10846 : l(6) = 10847 : l(7) = 10848 : l(8) = 10849 : l(9) = 10850 : score_set(0) = 10868 : score_set(1) = 10867 : score_set(2) = 10866 : score_set(3) = 10865
            If x = 4 Then w = "#4 " : l(0) = 10873 : l(1) = 10874 : l(2) = 10875 : l(3) = 10876 : l(4) = 10877 : l(5) = 10878 : l(6) = 10879 : l(7) = 10880 : l(8) = 10881 : l(9) = 10882 : score_set(0) = 10900 : score_set(1) = 10899 : score_set(2) = 10898 : score_set(3) = 10897
            ' Only score_set(0) is set for the streak tables, 16 bytes after the name start (10905
            ' + 16 = 10929). The other three score reads reuse the previous pass's positions, and
            ' their bytes are not printed for these tables.
            If x = 5 Then Console.WriteLine() : Console.WriteLine("FREE THROWS") : w = "" : l(0) = 10905 : l(1) = 10906 : l(2) = 10907 : l(3) = 10908 : l(4) = 10909 : l(5) = 10910 : l(6) = 10911 : l(7) = 10912 : l(8) = 10913 : l(9) = 10914 : score_set(0) = 10929
            If x = 6 Then Console.WriteLine() : Console.WriteLine("2-POINTERS") : w = "" : l(0) = 10937 : l(1) = 10938 : l(2) = 10939 : l(3) = 10940 : l(4) = 10941 : l(5) = 10942 : l(6) = 10943 : l(7) = 10944 : l(8) = 10945 : l(9) = 10946 : score_set(0) = 10961
            If x = 7 Then Console.WriteLine() : Console.WriteLine("3-POINTERS") : w = "" : l(0) = 10969 : l(1) = 10970 : l(2) = 10971 : l(3) = 10972 : l(4) = 10973 : l(5) = 10974 : l(6) = 10975 : l(7) = 10976 : l(8) = 10977 : l(9) = 10978 : score_set(0) = 10993
            If x = 8 Then Console.WriteLine() : Console.WriteLine("NBA FINALS") : w = "" : l(0) = 11001 : l(1) = 11002 : l(2) = 11003 : l(3) = 11004 : l(4) = 11005 : l(5) = 11006 : l(6) = 11007 : l(7) = 11008 : l(8) = 11009 : l(9) = 11010 : score_set(0) = 11028 : score_set(1) = 11027 : score_set(2) = 11026 : score_set(3) = 11025

            FileGet(1, e(0), l(0))
            FileGet(1, e(1), l(1))
            FileGet(1, e(2), l(2))
            FileGet(1, e(3), l(3))
            FileGet(1, e(4), l(4))
            FileGet(1, e(5), l(5))
            FileGet(1, e(6), l(6))
            FileGet(1, e(7), l(7))
            FileGet(1, e(8), l(8))
            FileGet(1, e(9), l(9))

            FileGet(1, score(0), score_set(0))
            FileGet(1, score(1), score_set(1))
            FileGet(1, score(2), score_set(2))
            FileGet(1, score(3), score_set(3))

            Dim y As Integer

            y = 0

            For b = 0 To 9
                If e(b) = 0 Then y = 1
                If y = 1 Then e(b) = 0
            Next

            letters = Chr(e(0)) & Chr(e(1)) & Chr(e(2)) & Chr(e(3)) & Chr(e(4)) & Chr(e(5)) & Chr(e(6)) & Chr(e(7)) & Chr(e(8)) & Chr(e(9))
            letters = Replace(letters, vbNullChar, "")

            Dim su As String

            ' Streak tables print the name and the count on separate lines; score(0) is a Byte, so
            ' the count runs from 0 to 255.
            If x = 5 Or x = 6 Or x = 7 Then
                Console.WriteLine(letters)
                Console.WriteLine(score(0) & " IN A ROW")
            End If

            ' Every other table uses the four-byte score format, with padding and rank prefix, as
            ' in the other Subs.
            If x = 0 Or x = 1 Or x = 2 Or x = 3 Or x = 4 Or x = 8 Then
                su = FormatNumber((score(0) * 16777216000 / 1000) + (score(1) * 65536) + (score(2) * 256) + score(3), 0)
                Do While Len(su) <= 14
                    su = " " & su
                Loop
                Console.WriteLine(w & letters & "   " & su)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Prints five tables for the game 24, the grand champion and ranks #1 to #4, using the same
    ''' 32-byte entry layout starting at position 11825.
    ''' </summary>
    Public Sub twenty4_130()  '--- 24

        Dim e(9) As Byte
        Dim letters As String
        Dim l() As Integer
        Dim score(3) As Byte
        Dim score_set() As Integer
        Dim w As String

        ReDim l(9)
        ReDim score_set(3)

        w = ""

        For x = 0 To 4

            ' The score positions again run from the name start plus 27 down to plus 24, for
            ' example 11825 + 27 = 11852.
            If x = 0 Then Console.WriteLine("GRAND CHAMPION") : w = "" : l(0) = 11825 : l(1) = 11826 : l(2) = 11827 : l(3) = 11828 : l(4) = 11829 : l(5) = 11830 : l(6) = 11831 : l(7) = 11832 : l(8) = 11833 : l(9) = 11834 : score_set(0) = 11852 : score_set(1) = 11851 : score_set(2) = 11850 : score_set(3) = 11849
            If x = 1 Then Console.WriteLine() : Console.WriteLine("HIGH SCORES") : w = "#1 " : l(0) = 11857 : l(1) = 11858 : l(2) = 11859 : l(3) = 11860 : l(4) = 11861 : l(5) = 11862 : l(6) = 11863 : l(7) = 11864 : l(8) = 11865 : l(9) = 11866 : score_set(0) = 11884 : score_set(1) = 11883 : score_set(2) = 11882 : score_set(3) = 11881
            If x = 2 Then w = "#2 " : l(0) = 11889 : l(1) = 11890 : l(2) = 11891 : l(3) = 11892 : l(4) = 11893 : l(5) = 11894 : l(6) = 11895 : l(7) = 11896 : l(8) = 11897 : l(9) = 11898 : score_set(0) = 11916 : score_set(1) = 11915 : score_set(2) = 11914 : score_set(3) = 11913
            If x = 3 Then w = "#3 " : l(0) = 11921 : l(1) = 11922 : l(2) = 11923 : l(3) = 11924 : l(4) = 11925 : l(5) = 11926 : l(6) = 11927 : l(7) = 11928 : l(8) = 11929 : l(9) = 11930 : score_set(0) = 11948 : score_set(1) = 11947 : score_set(2) = 11946 : score_set(3) = 11945
            If x = 4 Then w = "#4 " : l(0) = 11953 : l(1) = 11954 : l(2) = 11955 : l(3) = 11956 : l(4) = 11957 : l(5) = 11958 : l(6) = 11959 : l(7) = 11960 : l(8) = 11961 : l(9) = 11962 : score_set(0) = 11980 : score_set(1) = 11979 : score_set(2) = 11978 : score_set(3) = 11977

            FileGet(1, e(0), l(0))
            FileGet(1, e(1), l(1))
            FileGet(1, e(2), l(2))
            FileGet(1, e(3), l(3))
            FileGet(1, e(4), l(4))
            FileGet(1, e(5), l(5))
            FileGet(1, e(6), l(6))
            FileGet(1, e(7), l(7))
            FileGet(1, e(8), l(8))
            FileGet(1, e(9), l(9))

            FileGet(1, score(0), score_set(0))
            FileGet(1, score(1), score_set(1))
            FileGet(1, score(2), score_set(2))
            FileGet(1, score(3), score_set(3))

            Dim y As Integer

            y = 0

            For b = 0 To 9
                If e(b) = 0 Then y = 1
                If y = 1 Then e(b) = 0
            Next

            letters = Chr(e(0)) & Chr(e(1)) & Chr(e(2)) & Chr(e(3)) & Chr(e(4)) & Chr(e(5)) & Chr(e(6)) & Chr(e(7)) & Chr(e(8)) & Chr(e(9))
            letters = Replace(letters, vbNullChar, "")

            Dim su As String

            ' A maximum byte set of 255, 255, 255, 255 gives 4,294,967,295, which is 13
            ' characters, so the padding adds 2 spaces.
            su = FormatNumber((score(0) * 16777216000 / 1000) + (score(1) * 65536) + (score(2) * 256) + score(3), 0)

            Do While Len(su) <= 14
                su = " " & su
            Loop

            ' Prints one entry per pass, the ranked entries directly below the "HIGH SCORES"
            ' heading written when x = 1.
            Console.WriteLine(w & letters & "   " & su)

        Next

    End Sub

End Module
