' Prints high-score tables to the console from raw bytes read out of file number 1, which the
' caller must open before calling any of these routines. Each routine walks a fixed list of rows.
' For each row, a Select Case sets the positions of three initials bytes and five or six score
' bytes. The bytes are fetched with FileGet, the score bytes are decoded as packed two-digit
' decimal pairs, and one line with rank prefix, initials and a right-aligned score is written. The
' routines share no state, and only sttng_l7 also checks an ini setting that decides whether four
' of its rows appear.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.Conversion
Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.VBMath
Imports System
Imports System.IO
Partial Module Module1


    ''' <summary>
    ''' Prints thirteen rows: one top row, four optional rows under their own heading, then two
    ''' groups of four ranked rows. Each row is nine contiguous bytes, three initials followed by
    ''' six score bytes, so rows in a group start nine positions apart (7266, 7275, 7284, 7293). The
    ''' optional rows are still read from the file when hidden; only their printing and their
    ''' heading depend on the buyins setting.
    ''' </summary>
    Public Sub sttng_l7()
        Dim x As Integer
        Dim initials As String
        ' Positions of the three initials bytes, paired index for index with s.
        Dim pos(2) As Integer
        Dim s(2) As Byte
        ' Six score bytes, most significant first, each holding two decimal digits, one per
        ' nibble.
        Dim scr_dgts(5) As Byte
        ' Positions of the six score bytes, paired index for index with scr_dgts.
        Dim init_pos(5) As Integer
        Dim names As String
        Dim scr_dgts_txt As String
        ' Raw buyins value; only the exact value 1 turns on rows 1 to 4.
        Dim isSecondaryScores As Integer

        ' initials, names and scr_dgts_txt are borrowed to hold the ini path, section and key
        ' before they take on their display roles below.
        initials = ".\pinemhi.ini"
        names = "options"
        scr_dgts_txt = "buyins"
        ' The result is only ever compared with 1, so any other value leaves rows 1 to 4 hidden.
        isSecondaryScores = ReadIniValue(initials, names, scr_dgts_txt)
        ' Cleared so no ini text leaks into the first row's prefix; names needs no reset because
        ' every row overwrites it.
        initials = ""

        ' The Select Case runs before the row's reads and output, so a heading printed in a case
        ' always appears above that row.
        For x = 0 To 12
            Select Case x
                Case 0
                    Console.WriteLine("GRAND CHAMPION")
                    initials = ""
                    pos(0) = 7304
                    pos(1) = 7305
                    pos(2) = 7306
                    init_pos(0) = 7307
                    init_pos(1) = 7308
                    init_pos(2) = 7309
                    init_pos(3) = 7310
                    init_pos(4) = 7311
                    init_pos(5) = 7312
                Case 1
                    ' The heading is gated together with its rows, so with the setting off, the
                    ' output goes from the top row straight to the next blank line and heading.
                    If isSecondaryScores = 1 Then
                        Console.WriteLine()
                        Console.WriteLine("Q CONTINUUM")
                    End If
                    initials = "1) "
                    pos(0) = 7923
                    pos(1) = 7924
                    pos(2) = 7925
                    init_pos(0) = 7926
                    init_pos(1) = 7927
                    init_pos(2) = 7928
                    init_pos(3) = 7929
                    init_pos(4) = 7930
                    init_pos(5) = 7931
                Case 2
                    initials = "2) "
                    pos(0) = 7932
                    pos(1) = 7933
                    pos(2) = 7934
                    init_pos(0) = 7935
                    init_pos(1) = 7936
                    init_pos(2) = 7937
                    init_pos(3) = 7938
                    init_pos(4) = 7939
                    init_pos(5) = 7940
                Case 3
                    initials = "3) "
                    pos(0) = 7941
                    pos(1) = 7942
                    pos(2) = 7943
                    init_pos(0) = 7944
                    init_pos(1) = 7945
                    init_pos(2) = 7946
                    init_pos(3) = 7947
                    init_pos(4) = 7948
                    init_pos(5) = 7949
                Case 4
                    initials = "4) "
                    pos(0) = 7950
                    pos(1) = 7951
                    pos(2) = 7952
                    init_pos(0) = 7953
                    init_pos(1) = 7954
                    init_pos(2) = 7955
                    init_pos(3) = 7956
                    init_pos(4) = 7957
                    init_pos(5) = 7958
                Case 5
                    Console.WriteLine()
                    Console.WriteLine("HONOR ROLL")
                    initials = "1) "
                    pos(0) = 7266
                    pos(1) = 7267
                    pos(2) = 7268
                    init_pos(0) = 7269
                    init_pos(1) = 7270
                    init_pos(2) = 7271
                    init_pos(3) = 7272
                    init_pos(4) = 7273
                    init_pos(5) = 7274
                Case 6
                    initials = "2) "
                    pos(0) = 7275
                    pos(1) = 7276
                    pos(2) = 7277
                    init_pos(0) = 7278
                    init_pos(1) = 7279
                    init_pos(2) = 7280
                    init_pos(3) = 7281
                    init_pos(4) = 7282
                    init_pos(5) = 7283
                Case 7
                    initials = "3) "
                    pos(0) = 7284
                    pos(1) = 7285
                    pos(2) = 7286
                    init_pos(0) = 7287
                    init_pos(1) = 7288
                    init_pos(2) = 7289
                    init_pos(3) = 7290
                    init_pos(4) = 7291
                    init_pos(5) = 7292
                Case 8
                    initials = "4) "
                    pos(0) = 7293
                    pos(1) = 7294
                    pos(2) = 7295
                    init_pos(0) = 7296
                    init_pos(1) = 7297
                    init_pos(2) = 7298
                    init_pos(3) = 7299
                    init_pos(4) = 7300
                    init_pos(5) = 7301
                Case 9
                    Console.WriteLine()
                    Console.WriteLine("OFFICER'S CLUB")
                    initials = "1) "
                    pos(0) = 7885
                    pos(1) = 7886
                    pos(2) = 7887
                    init_pos(0) = 7888
                    init_pos(1) = 7889
                    init_pos(2) = 7890
                    init_pos(3) = 7891
                    init_pos(4) = 7892
                    init_pos(5) = 7893
                Case 10
                    initials = "2) "
                    pos(0) = 7894
                    pos(1) = 7895
                    pos(2) = 7896
                    init_pos(0) = 7897
                    init_pos(1) = 7898
                    init_pos(2) = 7899
                    init_pos(3) = 7900
                    init_pos(4) = 7901
                    init_pos(5) = 7902
                Case 11
                    initials = "3) "
                    pos(0) = 7903
                    pos(1) = 7904
                    pos(2) = 7905
                    init_pos(0) = 7906
                    init_pos(1) = 7907
                    init_pos(2) = 7908
                    init_pos(3) = 7909
                    init_pos(4) = 7910
                    init_pos(5) = 7911
                Case 12
                    initials = "4) "
                    pos(0) = 7912
                    pos(1) = 7913
                    pos(2) = 7914
                    init_pos(0) = 7915
                    init_pos(1) = 7916
                    init_pos(2) = 7917
                    init_pos(3) = 7918
                    init_pos(4) = 7919
                    init_pos(5) = 7920
            End Select
            ' Each FileGet reads a single byte at the given position because the target variable
            ' is a Byte. Every case above must set all nine positions, or a row silently reuses
            ' the previous row's positions.
            FileGet(1, s(0), pos(0))
            FileGet(1, s(1), pos(1))
            FileGet(1, s(2), pos(2))
            FileGet(1, scr_dgts(0), init_pos(0))
            FileGet(1, scr_dgts(1), init_pos(1))
            FileGet(1, scr_dgts(2), init_pos(2))
            FileGet(1, scr_dgts(3), init_pos(3))
            FileGet(1, scr_dgts(4), init_pos(4))
            FileGet(1, scr_dgts(5), init_pos(5))

            'isSecondaryScores = 1 when buy-in scores are enabled in the ini file
            If ((isSecondaryScores <> 1) And ((x = 1) Or (x = 2) Or (x = 3) Or (x = 4))) Then
                ' Skipping after the reads keeps the read sequence the same for every row, and a
                ' skipped row prints no line at all.
                Continue For
            End If

            ' Each byte is turned into its hexadecimal text and implicitly converted back to a
            ' number, so a packed byte &H47 becomes decimal 47. The six two-digit values are
            ' weighted by powers of 100: bytes 00 12 34 56 78 90 give 0*10^10 + 12*10^8 + 34*10^6
            ' + 56*10^4 + 78*100 + 90 = 1,234,567,890. FormatNumber with 0 drops decimals and adds
            ' digit grouping. Every nibble must be 0 to 9 for the hex text to be numeric.
            Dim scr As String = FormatNumber(Hex(scr_dgts(0)) * 10000000000.0 + Hex(scr_dgts(1)) * 100000000.0 + Hex(scr_dgts(2)) * 1000000.0 + Hex(scr_dgts(3)) * 10000.0 + Hex(scr_dgts(4)) * 100.0 + Hex(scr_dgts(5)), 0)
            ' Each initials byte is converted with Chr, so a zero byte yields a non-printing
            ' character rather than a space.
            names = Chr(s(0)) + Chr(s(1)) + Chr(s(2))
            ' Left-pads to at least 15 characters so scores right-align. With three-digit
            ' grouping, the widest six-byte value, 999,999,999,999, is exactly 15 characters and
            ' gets no padding.
            Do Until Len(scr) > 14
                scr = " " & scr
            Loop

            ' Prefix, three initials, three spaces, then the padded score; the top row's prefix is
            ' empty.
            Console.WriteLine(initials + names + "   " + scr)
        Next
    End Sub

    ''' <summary>
    ''' Prints five rows: one top row, then a ranked group of four under one heading. Each row is
    ''' eight contiguous bytes, three initials then five score bytes, so ranked rows start eight
    ''' positions apart. The top row starts at 7579, two positions past the end of the fourth ranked
    ''' row at 7576.
    ''' </summary>
    Public Sub ij_l7()
        Dim initials As String
        Dim pos(2) As Integer
        Dim s(2) As Byte
        Dim names As String
        Dim scr_dgts(4) As Byte
        Dim init_pos(4) As Integer

        ' Starts empty so the top row has no rank prefix; every later case sets its own prefix.
        initials = ""
        For x = 0 To 4
            Select Case x
                Case 0
                    Console.WriteLine("GRAND CHAMPION")
                    initials = ""
                    pos(0) = 7579
                    pos(1) = 7580
                    pos(2) = 7581
                    init_pos(0) = 7582
                    init_pos(1) = 7583
                    init_pos(2) = 7584
                    init_pos(3) = 7585
                    init_pos(4) = 7586
                Case 1
                    Console.WriteLine()
                    Console.WriteLine("HIGHEST SCORES")
                    initials = "1) "
                    pos(0) = 7545
                    pos(1) = 7546
                    pos(2) = 7547
                    init_pos(0) = 7548
                    init_pos(1) = 7549
                    init_pos(2) = 7550
                    init_pos(3) = 7551
                    init_pos(4) = 7552
                Case 2
                    initials = "2) "
                    pos(0) = 7553
                    pos(1) = 7554
                    pos(2) = 7555
                    init_pos(0) = 7556
                    init_pos(1) = 7557
                    init_pos(2) = 7558
                    init_pos(3) = 7559
                    init_pos(4) = 7560
                Case 3
                    initials = "3) "
                    pos(0) = 7561
                    pos(1) = 7562
                    pos(2) = 7563
                    init_pos(0) = 7564
                    init_pos(1) = 7565
                    init_pos(2) = 7566
                    init_pos(3) = 7567
                    init_pos(4) = 7568
                Case 4
                    initials = "4) "
                    pos(0) = 7569
                    pos(1) = 7570
                    pos(2) = 7571
                    init_pos(0) = 7572
                    init_pos(1) = 7573
                    init_pos(2) = 7574
                    init_pos(3) = 7575
                    init_pos(4) = 7576
            End Select
            ' All eight reads come from file number 1. Every case sets all eight positions, so a
            ' newly added case must too, or it reads the previous row's bytes.
            FileGet(1, s(0), pos(0))
            FileGet(1, s(1), pos(1))
            FileGet(1, s(2), pos(2))
            FileGet(1, scr_dgts(0), init_pos(0))
            FileGet(1, scr_dgts(1), init_pos(1))
            FileGet(1, scr_dgts(2), init_pos(2))
            FileGet(1, scr_dgts(3), init_pos(3))
            FileGet(1, scr_dgts(4), init_pos(4))
            ' Same packed-digit decoding as sttng_l7 but with five bytes, so the top weight is
            ' 10^8: bytes 01 23 45 67 89 give 1*10^8 + 23*10^6 + 45*10^4 + 67*100 + 89 =
            ' 123,456,789.
            Dim scr As String = FormatNumber(Hex(scr_dgts(0)) * 100000000.0 + Hex(scr_dgts(1)) * 1000000.0 + Hex(scr_dgts(2)) * 10000.0 + Hex(scr_dgts(3)) * 100.0 + Hex(scr_dgts(4)), 0)
            names = Chr(s(0)) + Chr(s(1)) + Chr(s(2))
            ' Pads to at least 13 characters. The largest five-byte value, 9,999,999,999, fills
            ' that width exactly, and 123,456,789 (11 characters) gets two leading spaces.
            Do Until Len(scr) > 12
                scr = " " & scr
            Loop
            ' Prefix, initials, three spaces and the padded score, as in the other routines.
            Console.WriteLine(initials + names + "   " + scr)
        Next
    End Sub

    ''' <summary>
    ''' Same five-row layout and decoding as ij_l7, differing only in heading text and positions.
    ''' Ranked rows start at 7266, eight bytes apart, and end at 7297. The top row starts at 7300,
    ''' two positions past that.
    ''' </summary>
    Public Sub taf_l7()
        Dim initials As String
        Dim pos(2) As Integer
        Dim s(2) As Byte
        Dim names As String
        Dim scr_dgts(4) As Byte
        Dim init_pos(4) As Integer

        ' Empty for the top row; each ranked case replaces it with its rank.
        initials = ""
        For x = 0 To 4
            Select Case x
                Case 0
                    Console.WriteLine("GRAND CHAMPION")
                    initials = ""
                    pos(0) = 7300
                    pos(1) = 7301
                    pos(2) = 7302
                    init_pos(0) = 7303
                    init_pos(1) = 7304
                    init_pos(2) = 7305
                    init_pos(3) = 7306
                    init_pos(4) = 7307
                Case 1
                    Console.WriteLine()
                    Console.WriteLine("FAMILY MEMBERS")
                    initials = "1) "
                    pos(0) = 7266
                    pos(1) = 7267
                    pos(2) = 7268
                    init_pos(0) = 7269
                    init_pos(1) = 7270
                    init_pos(2) = 7271
                    init_pos(3) = 7272
                    init_pos(4) = 7273
                Case 2
                    initials = "2) "
                    pos(0) = 7274
                    pos(1) = 7275
                    pos(2) = 7276
                    init_pos(0) = 7277
                    init_pos(1) = 7278
                    init_pos(2) = 7279
                    init_pos(3) = 7280
                    init_pos(4) = 7281
                Case 3
                    initials = "3) "
                    pos(0) = 7282
                    pos(1) = 7283
                    pos(2) = 7284
                    init_pos(0) = 7285
                    init_pos(1) = 7286
                    init_pos(2) = 7287
                    init_pos(3) = 7288
                    init_pos(4) = 7289
                Case 4
                    initials = "4) "
                    pos(0) = 7290
                    pos(1) = 7291
                    pos(2) = 7292
                    init_pos(0) = 7293
                    init_pos(1) = 7294
                    init_pos(2) = 7295
                    init_pos(3) = 7296
                    init_pos(4) = 7297
            End Select
            ' Reads the three initials bytes and then the five score bytes for the row chosen
            ' above.
            FileGet(1, s(0), pos(0))
            FileGet(1, s(1), pos(1))
            FileGet(1, s(2), pos(2))
            FileGet(1, scr_dgts(0), init_pos(0))
            FileGet(1, scr_dgts(1), init_pos(1))
            FileGet(1, scr_dgts(2), init_pos(2))
            FileGet(1, scr_dgts(3), init_pos(3))
            FileGet(1, scr_dgts(4), init_pos(4))
            ' The formula matches ij_l7 exactly, so any change to the score decoding has to be
            ' repeated in every routine here.
            Dim scr As String = FormatNumber(Hex(scr_dgts(0)) * 100000000.0 + Hex(scr_dgts(1)) * 1000000.0 + Hex(scr_dgts(2)) * 10000.0 + Hex(scr_dgts(3)) * 100.0 + Hex(scr_dgts(4)), 0)
            names = Chr(s(0)) + Chr(s(1)) + Chr(s(2))
            ' Pads to at least 13 characters, enough for the widest five-byte score, so columns
            ' line up across rows.
            Do Until Len(scr) > 12
                scr = " " & scr
            Loop
            ' The top row prints with no prefix because initials is empty for case 0.
            Console.WriteLine(initials + names + "   " + scr)
        Next
    End Sub

    ''' <summary>
    ''' Same layout as taf_l7, with every position 12 lower: ranked rows occupy 7254 to 7285 and the
    ''' top row 7288 to 7295.
    ''' </summary>
    Public Sub taf_l1()
        Dim initials As String
        Dim pos(2) As Integer
        Dim s(2) As Byte
        Dim names As String
        Dim scr_dgts(4) As Byte
        Dim init_pos(4) As Integer

        initials = ""
        For x = 0 To 4
            Select Case x
                Case 0
                    Console.WriteLine("GRAND CHAMPION")
                    initials = ""
                    pos(0) = 7288
                    pos(1) = 7289
                    pos(2) = 7290
                    init_pos(0) = 7291
                    init_pos(1) = 7292
                    init_pos(2) = 7293
                    init_pos(3) = 7294
                    init_pos(4) = 7295
                Case 1
                    Console.WriteLine()
                    Console.WriteLine("FAMILY MEMBERS")
                    initials = "1) "
                    pos(0) = 7254
                    pos(1) = 7255
                    pos(2) = 7256
                    init_pos(0) = 7257
                    init_pos(1) = 7258
                    init_pos(2) = 7259
                    init_pos(3) = 7260
                    init_pos(4) = 7261
                Case 2
                    initials = "2) "
                    pos(0) = 7262
                    pos(1) = 7263
                    pos(2) = 7264
                    init_pos(0) = 7265
                    init_pos(1) = 7266
                    init_pos(2) = 7267
                    init_pos(3) = 7268
                    init_pos(4) = 7269
                Case 3
                    initials = "3) "
                    pos(0) = 7270
                    pos(1) = 7271
                    pos(2) = 7272
                    init_pos(0) = 7273
                    init_pos(1) = 7274
                    init_pos(2) = 7275
                    init_pos(3) = 7276
                    init_pos(4) = 7277
                Case 4
                    initials = "4) "
                    pos(0) = 7278
                    pos(1) = 7279
                    pos(2) = 7280
                    init_pos(0) = 7281
                    init_pos(1) = 7282
                    init_pos(2) = 7283
                    init_pos(3) = 7284
                    init_pos(4) = 7285
            End Select
            ' Initials first, then score bytes, using the positions set by the current case.
            FileGet(1, s(0), pos(0))
            FileGet(1, s(1), pos(1))
            FileGet(1, s(2), pos(2))
            FileGet(1, scr_dgts(0), init_pos(0))
            FileGet(1, scr_dgts(1), init_pos(1))
            FileGet(1, scr_dgts(2), init_pos(2))
            FileGet(1, scr_dgts(3), init_pos(3))
            FileGet(1, scr_dgts(4), init_pos(4))
            ' Decodes five packed two-digit bytes into one number, weighting them 10^8, 10^6,
            ' 10^4, 100 and 1.
            Dim scr As String = FormatNumber(Hex(scr_dgts(0)) * 100000000.0 + Hex(scr_dgts(1)) * 1000000.0 + Hex(scr_dgts(2)) * 10000.0 + Hex(scr_dgts(3)) * 100.0 + Hex(scr_dgts(4)), 0)
            names = Chr(s(0)) + Chr(s(1)) + Chr(s(2))
            ' At least 13 characters, so every five-byte score right-aligns in the same column.
            Do Until Len(scr) > 12
                scr = " " & scr
            Loop
            ' Rank prefix, initials, three spaces and score.
            Console.WriteLine(initials + names + "   " + scr)
        Next
    End Sub

    ''' <summary>
    ''' Same layout as taf_l7, with every position 20 higher: ranked rows occupy 7286 to 7317 and
    ''' the top row 7320 to 7327.
    ''' </summary>
    Public Sub taf_l5()
        Dim initials As String
        Dim pos(2) As Integer
        Dim s(2) As Byte
        Dim names As String
        Dim scr_dgts(4) As Byte
        Dim init_pos(4) As Integer

        initials = ""
        For x = 0 To 4
            Select Case x
                Case 0
                    Console.WriteLine("GRAND CHAMPION")
                    initials = ""
                    pos(0) = 7320
                    pos(1) = 7321
                    pos(2) = 7322
                    init_pos(0) = 7323
                    init_pos(1) = 7324
                    init_pos(2) = 7325
                    init_pos(3) = 7326
                    init_pos(4) = 7327
                Case 1
                    Console.WriteLine()
                    Console.WriteLine("FAMILY MEMBERS")
                    initials = "1) "
                    pos(0) = 7286
                    pos(1) = 7287
                    pos(2) = 7288
                    init_pos(0) = 7289
                    init_pos(1) = 7290
                    init_pos(2) = 7291
                    init_pos(3) = 7292
                    init_pos(4) = 7293
                Case 2
                    initials = "2) "
                    pos(0) = 7294
                    pos(1) = 7295
                    pos(2) = 7296
                    init_pos(0) = 7297
                    init_pos(1) = 7298
                    init_pos(2) = 7299
                    init_pos(3) = 7300
                    init_pos(4) = 7301
                Case 3
                    initials = "3) "
                    pos(0) = 7302
                    pos(1) = 7303
                    pos(2) = 7304
                    init_pos(0) = 7305
                    init_pos(1) = 7306
                    init_pos(2) = 7307
                    init_pos(3) = 7308
                    init_pos(4) = 7309
                Case 4
                    initials = "4) "
                    pos(0) = 7310
                    pos(1) = 7311
                    pos(2) = 7312
                    init_pos(0) = 7313
                    init_pos(1) = 7314
                    init_pos(2) = 7315
                    init_pos(3) = 7316
                    init_pos(4) = 7317
            End Select
            ' Reads the row's eight bytes; file number 1 must still be open from the caller.
            FileGet(1, s(0), pos(0))
            FileGet(1, s(1), pos(1))
            FileGet(1, s(2), pos(2))
            FileGet(1, scr_dgts(0), init_pos(0))
            FileGet(1, scr_dgts(1), init_pos(1))
            FileGet(1, scr_dgts(2), init_pos(2))
            FileGet(1, scr_dgts(3), init_pos(3))
            FileGet(1, scr_dgts(4), init_pos(4))
            ' Same packed-digit decoding: bytes 00 00 12 34 00 give 12*10^4 + 34*100 = 123,400,
            ' formatted as 123,400.
            Dim scr As String = FormatNumber(Hex(scr_dgts(0)) * 100000000.0 + Hex(scr_dgts(1)) * 1000000.0 + Hex(scr_dgts(2)) * 10000.0 + Hex(scr_dgts(3)) * 100.0 + Hex(scr_dgts(4)), 0)
            names = Chr(s(0)) + Chr(s(1)) + Chr(s(2))
            ' Left-pads to at least 13 characters; a score like 123,400 gets six leading spaces.
            Do Until Len(scr) > 12
                scr = " " & scr
            Loop
            ' One console line per row, five in total.
            Console.WriteLine(initials + names + "   " + scr)
        Next
    End Sub

    ''' <summary>
    ''' Same five-row layout and decoding, with ranked rows at 7338 to 7369 and the top row at 7372
    ''' to 7379.
    ''' </summary>
    Public Sub cftbl_l3()
        Dim initials As String
        Dim pos(2) As Integer
        Dim s(2) As Byte
        Dim names As String
        Dim scr_dgts(4) As Byte
        Dim init_pos(4) As Integer

        initials = ""
        For x = 0 To 4
            Select Case x
                Case 0
                    Console.WriteLine("GRAND CHAMPION")
                    initials = ""
                    pos(0) = 7372
                    pos(1) = 7373
                    pos(2) = 7374
                    init_pos(0) = 7375
                    init_pos(1) = 7376
                    init_pos(2) = 7377
                    init_pos(3) = 7378
                    init_pos(4) = 7379
                Case 1
                    Console.WriteLine()
                    ' Two heading lines come before the first ranked row here, where the other
                    ' five-row routines print one.
                    Console.WriteLine("CREATURE FEATURE")
                    Console.WriteLine("HALL OF FAME")
                    initials = "1) "
                    pos(0) = 7338
                    pos(1) = 7339
                    pos(2) = 7340
                    init_pos(0) = 7341
                    init_pos(1) = 7342
                    init_pos(2) = 7343
                    init_pos(3) = 7344
                    init_pos(4) = 7345
                Case 2
                    initials = "2) "
                    pos(0) = 7346
                    pos(1) = 7347
                    pos(2) = 7348
                    init_pos(0) = 7349
                    init_pos(1) = 7350
                    init_pos(2) = 7351
                    init_pos(3) = 7352
                    init_pos(4) = 7353
                Case 3
                    initials = "3) "
                    pos(0) = 7354
                    pos(1) = 7355
                    pos(2) = 7356
                    init_pos(0) = 7357
                    init_pos(1) = 7358
                    init_pos(2) = 7359
                    init_pos(3) = 7360
                    init_pos(4) = 7361
                Case 4
                    initials = "4) "
                    pos(0) = 7362
                    pos(1) = 7363
                    pos(2) = 7364
                    init_pos(0) = 7365
                    init_pos(1) = 7366
                    init_pos(2) = 7367
                    init_pos(3) = 7368
                    init_pos(4) = 7369
            End Select
            ' Eight single-byte reads at the positions set by the current case.
            FileGet(1, s(0), pos(0))
            FileGet(1, s(1), pos(1))
            FileGet(1, s(2), pos(2))
            FileGet(1, scr_dgts(0), init_pos(0))
            FileGet(1, scr_dgts(1), init_pos(1))
            FileGet(1, scr_dgts(2), init_pos(2))
            FileGet(1, scr_dgts(3), init_pos(3))
            FileGet(1, scr_dgts(4), init_pos(4))
            ' Five packed bytes weighted by descending powers of 100, then formatted with grouping
            ' and no decimals.
            Dim scr As String = FormatNumber(Hex(scr_dgts(0)) * 100000000.0 + Hex(scr_dgts(1)) * 1000000.0 + Hex(scr_dgts(2)) * 10000.0 + Hex(scr_dgts(3)) * 100.0 + Hex(scr_dgts(4)), 0)
            names = Chr(s(0)) + Chr(s(1)) + Chr(s(2))
            ' Pads to at least 13 characters, matching the width used by the other five-byte
            ' routines.
            Do Until Len(scr) > 12
                scr = " " & scr
            Loop
            ' Prefix, initials, three spaces and the right-aligned score.
            Console.WriteLine(initials + names + "   " + scr)
        Next
    End Sub

End Module
