' Prints score tables stored at fixed byte positions in the binary file already open as file
' number 1, writing each table to the console. Each of the three routines walks a fixed number of
' slots with a loop counter. For each slot, a chain of If blocks prints any section header and
' sets a prefix and the byte positions for that slot. Shared code after the chain then reads those
' bytes, builds a three-character code from the first three and decodes the rest as packed decimal
' digits, two per byte. The routines share no state; they need the caller to have opened file
' number 1 first, and nbaf_23 uses the same layout as nbaf_31 with every position four bytes
' higher.
Partial Module Module1
    ''' <summary>
    ''' Prints ten slots: one grand champion, four honor roll entries, four highest scores and one
    ''' goal count. Each of the first nine slots is three character bytes followed by six score
    ''' bytes, so its positions run in one block of nine. The four highest-score lines are printed
    ''' only when the ini option read below equals 1.
    ''' </summary>
    Sub wcs_l2()
        Dim hcode As String
        Dim cp As String
        Dim dloop As Integer

        Dim opt1 As Integer

        ' Holds the three character codes of one slot; they are joined into hcode after the reads.
        Dim inputbyte(2) As Byte
        ' Holds the six score bytes, most significant first; each byte carries two decimal digits.
        Dim fbyte(5) As Byte
        ' Byte positions of the three characters for the current slot, set by the If chain and
        ' consumed by the FileGet calls after it.
        Dim offset(2) As Integer
        ' Byte positions of the six score bytes; on the last slot only the first is reassigned, so
        ' the other five keep the values set for slot 8.
        Dim foffset(5) As Integer

        ' Read from pinemhi.ini in the current working directory, not the executable's folder. The
        ' result is converted to Integer on assignment, and only the exact value 1 turns on the
        ' highest-score section.
        opt1 = ReadIniValue(".\pinemhi.ini", "options", "buyins")


        ' Prefix printed before the three characters: empty for single-entry sections, a rank such
        ' as "1) " for ranked lists.
        cp = ""
        ' Exactly one If block below matches each counter value, so every pass fully sets the
        ' positions it reads; adding a slot means adding a block and raising the upper bound.
        For dloop = 0 To 9
            If dloop = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                cp = ""
                ' Grand champion slot: characters at 1D14 to 1D16 and score bytes at 1D17 to 1D1C,
                ' the nine-byte layout the other ranked slots also follow.
                offset(0) = &H1D14
                offset(1) = &H1D15
                offset(2) = &H1D16
                foffset(0) = &H1D17
                foffset(1) = &H1D18
                foffset(2) = &H1D19
                foffset(3) = &H1D1A
                foffset(4) = &H1D1B
                foffset(5) = &H1D1C
            End If

            If dloop = 1 Then
                Console.WriteLine()
                Console.WriteLine("HONOR ROLL")
                cp = "1) "
                ' Honor roll entries sit nine bytes apart, 1CEE, 1CF7, 1D00 and 1D09, each with
                ' its score bytes right after its characters.
                offset(0) = &H1CEE
                offset(1) = &H1CEF
                offset(2) = &H1CF0
                foffset(0) = &H1CF1
                foffset(1) = &H1CF2
                foffset(2) = &H1CF3
                foffset(3) = &H1CF4
                foffset(4) = &H1CF5
                foffset(5) = &H1CF6
            End If

            If dloop = 2 Then
                cp = "2) "
                offset(0) = &H1CF7
                offset(1) = &H1CF8
                offset(2) = &H1CF9
                foffset(0) = &H1CFA
                foffset(1) = &H1CFB
                foffset(2) = &H1CFC
                foffset(3) = &H1CFD
                foffset(4) = &H1CFE
                foffset(5) = &H1CFF
            End If

            If dloop = 3 Then
                cp = "3) "
                offset(0) = &H1D00
                offset(1) = &H1D01
                offset(2) = &H1D02
                foffset(0) = &H1D03
                foffset(1) = &H1D04
                foffset(2) = &H1D05
                foffset(3) = &H1D06
                foffset(4) = &H1D07
                foffset(5) = &H1D08
            End If

            If dloop = 4 Then
                cp = "4) "
                offset(0) = &H1D09
                offset(1) = &H1D0A
                offset(2) = &H1D0B
                foffset(0) = &H1D0C
                foffset(1) = &H1D0D
                foffset(2) = &H1D0E
                foffset(3) = &H1D0F
                foffset(4) = &H1D10
                foffset(5) = &H1D11
            End If

            If dloop = 5 Then
                ' The header is printed only when the option is on; the skip for the entries
                ' themselves happens later, at output time, so their bytes are still read from the
                ' file.
                If opt1 = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("HIGHEST SCORES")
                End If
                cp = "1) "
                ' Highest scores again use nine-byte slots, starting at 1F64 and stepping by nine
                ' to 1F7F.
                offset(0) = &H1F64
                offset(1) = &H1F65
                offset(2) = &H1F66
                foffset(0) = &H1F67
                foffset(1) = &H1F68
                foffset(2) = &H1F69
                foffset(3) = &H1F6A
                foffset(4) = &H1F6B
                foffset(5) = &H1F6C
            End If

            If dloop = 6 Then
                cp = "2) "
                offset(0) = &H1F6D
                offset(1) = &H1F6E
                offset(2) = &H1F6F
                foffset(0) = &H1F70
                foffset(1) = &H1F71
                foffset(2) = &H1F72
                foffset(3) = &H1F73
                foffset(4) = &H1F74
                foffset(5) = &H1F75
            End If

            If dloop = 7 Then
                cp = "3) "
                offset(0) = &H1F76
                offset(1) = &H1F77
                offset(2) = &H1F78
                foffset(0) = &H1F79
                foffset(1) = &H1F7A
                foffset(2) = &H1F7B
                foffset(3) = &H1F7C
                foffset(4) = &H1F7D
                foffset(5) = &H1F7E
            End If

            If dloop = 8 Then
                cp = "4) "
                offset(0) = &H1F7F
                offset(1) = &H1F80
                offset(2) = &H1F81
                foffset(0) = &H1F82
                foffset(1) = &H1F83
                foffset(2) = &H1F84
                foffset(3) = &H1F85
                foffset(4) = &H1F86
                foffset(5) = &H1F87
            End If

            If dloop = 9 Then
                Console.WriteLine()
                Console.WriteLine("FINAL MATCH GOAL CHAMP")
                cp = ""
                ' Goal slot: characters at 1F59 to 1F5B, and the single count byte at 1F5E, two
                ' bytes past the last character.
                offset(0) = &H1F59
                offset(1) = &H1F5A
                offset(2) = &H1F5B
                ' Only the first score position is set here; fbyte(1) to fbyte(5) are still read
                ' from slot 8's positions but are not used for this slot.
                foffset(0) = &H1F5E
            End If

            ' FileGet reads one byte into each element from file number 1 at the given position,
            ' so that file must be open before this routine runs.
            FileGet(1, inputbyte(0), offset(0))
            FileGet(1, inputbyte(1), offset(1))
            FileGet(1, inputbyte(2), offset(2))
            FileGet(1, fbyte(0), foffset(0))
            FileGet(1, fbyte(1), foffset(1))
            FileGet(1, fbyte(2), foffset(2))
            FileGet(1, fbyte(3), foffset(3))
            FileGet(1, fbyte(4), foffset(4))
            FileGet(1, fbyte(5), foffset(5))

            ' Chr turns each stored byte into a character, so the three bytes print as a
            ' three-letter code.
            hcode = Chr(inputbyte(0)) & Chr(inputbyte(1)) & Chr(inputbyte(2))

            ' The goal slot prints its count byte through Hex, not through the score formula.
            ' Packed decimal shows as its digits, so &H12 prints "12 GOALS", but &H05 prints "5"
            ' with no leading zero.
            If dloop = 9 Then
                Console.WriteLine(hcode & "   " & Hex(fbyte(0)) & " GOALS")
            Else
                ' The empty Then branch is how the four highest-score lines are suppressed when
                ' the option is not 1; all other slots fall into Else and are printed.
                If opt1 <> 1 And (dloop = 5 Or dloop = 6 Or dloop = 7 Or dloop = 8) Then
                Else
                    Dim fscore As String

                    ' Each byte is read as two decimal digits by formatting it in hex and parsing
                    ' that text as a number, then weighted by powers of 100. For bytes 00 12 34 56
                    ' 78 90 this gives 12*10^8 + 34*10^6 + 56*10^4 + 78*100 + 90 = 1,234,567,890.
                    ' A byte with a nibble above 9 produces letters that CDbl cannot parse, which
                    ' raises an exception. FormatNumber with 0 decimals adds the current culture's
                    ' digit grouping.
                    fscore = FormatNumber(CDbl(Hex(fbyte(0))) * 10000000000.0# + CDbl(Hex(fbyte(1))) * 100000000 + CDbl(Hex(fbyte(2))) * 1000000 + CDbl(Hex(fbyte(3))) * 10000 + CDbl(Hex(fbyte(4))) * 100 + CDbl(Hex(fbyte(5))), 0)
                    ' Left-pads with spaces until the text is 15 characters wide, enough for the
                    ' largest twelve-digit value with grouping. For example, "1,234,567,890" (13
                    ' characters) gets two spaces.
                    Do While Len(fscore) <= 14
                        fscore = " " & fscore
                    Loop

                    ' Output line: prefix, three characters, three spaces, then the right-aligned
                    ' score.
                    Console.WriteLine(cp & hcode & "   " & fscore)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Prints 35 slots: grand champion, current MVP, four highest scores and 29 team entries. Every
    ''' slot is three character bytes, two bytes that are not read, then three bytes decoded as one
    ''' score and one ring count. Slots in each section sit eight bytes apart.
    ''' </summary>
    Sub nbaf_31()
        Dim cp As String
        Dim bloop As Integer
        Dim hcode As String
        ' The three character bytes of the current slot.
        Dim inputbyte(2) As Byte
        ' Positions of the three number bytes, always five to seven bytes after the slot's first
        ' character.
        Dim foffset(2) As Integer
        ' fbyte(0) is the ring count; fbyte(1) and fbyte(2) together form a four-digit packed
        ' decimal score.
        Dim fbyte(2) As Byte
        Dim offset(2) As Integer

        Dim fscore As String


        cp = ""

        ' The counter value alone selects the slot; the order of the If blocks below fixes the
        ' printed order, headers included.
        For bloop = 0 To 34

            If bloop = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                cp = ""
                ' Grand champion slot: characters at 1C88 to 1C8A and numbers at 1C8D to 1C8F.
                offset(0) = &H1C88
                offset(1) = &H1C89
                offset(2) = &H1C8A
                foffset(0) = &H1C8D
                foffset(1) = &H1C8E
                foffset(2) = &H1C8F
            End If

            If bloop = 1 Then
                Console.WriteLine()
                Console.WriteLine("CURRENT M.V.P")
                cp = ""
                ' The MVP slot sits apart from the grand champion slot, at 1EC6, just before the
                ' team table that starts at 1ED0.
                offset(0) = &H1EC6
                offset(1) = &H1EC7
                offset(2) = &H1EC8
                foffset(0) = &H1ECB
                foffset(1) = &H1ECC
                foffset(2) = &H1ECD
            End If

            If bloop = 2 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                cp = "1) "
                ' Highest scores run 1C66, 1C6E, 1C76, 1C7E; the fourth ends at 1C85, below the
                ' grand champion slot at 1C88.
                offset(0) = &H1C66
                offset(1) = &H1C67
                offset(2) = &H1C68
                foffset(0) = &H1C6B
                foffset(1) = &H1C6C
                foffset(2) = &H1C6D
            End If

            If bloop = 3 Then
                cp = "2) "
                offset(0) = &H1C6E
                offset(1) = &H1C6F
                offset(2) = &H1C70
                foffset(0) = &H1C73
                foffset(1) = &H1C74
                foffset(2) = &H1C75
            End If

            If bloop = 4 Then
                cp = "3) "
                offset(0) = &H1C76
                offset(1) = &H1C77
                offset(2) = &H1C78
                foffset(0) = &H1C7B
                foffset(1) = &H1C7C
                foffset(2) = &H1C7D
            End If

            If bloop = 5 Then
                cp = "4) "
                offset(0) = &H1C7E
                offset(1) = &H1C7F
                offset(2) = &H1C80
                foffset(0) = &H1C83
                foffset(1) = &H1C84
                foffset(2) = &H1C85
            End If

            If bloop = 6 Then
                Console.WriteLine()
                Console.WriteLine("NBA TEAM CHAMPIONS")
                ' Team names are padded to twelve characters so the codes that follow line up in
                ' one column.
                cp = "BLAZERS     "
                ' Team slots start here and continue every eight bytes through 1FB0 for the last
                ' team, in the order of the blocks below.
                offset(0) = &H1ED0
                offset(1) = &H1ED1
                offset(2) = &H1ED2
                foffset(0) = &H1ED5
                foffset(1) = &H1ED6
                foffset(2) = &H1ED7
            End If

            If bloop = 7 Then
                cp = "BUCKS       "
                offset(0) = &H1ED8
                offset(1) = &H1ED9
                offset(2) = &H1EDA
                foffset(0) = &H1EDD
                foffset(1) = &H1EDE
                foffset(2) = &H1EDF
            End If

            If bloop = 8 Then
                cp = "BULLETS     "
                offset(0) = &H1EE0
                offset(1) = &H1EE1
                offset(2) = &H1EE2
                foffset(0) = &H1EE5
                foffset(1) = &H1EE6
                foffset(2) = &H1EE7
            End If

            If bloop = 9 Then
                cp = "BULLS       "
                offset(0) = &H1EE8
                offset(1) = &H1EE9
                offset(2) = &H1EEA
                foffset(0) = &H1EED
                foffset(1) = &H1EEE
                foffset(2) = &H1EEF
            End If

            If bloop = 10 Then
                cp = "CAVS        "
                offset(0) = &H1EF0
                offset(1) = &H1EF1
                offset(2) = &H1EF2
                foffset(0) = &H1EF5
                foffset(1) = &H1EF6
                foffset(2) = &H1EF7
            End If

            If bloop = 11 Then
                cp = "CELTICS     "
                offset(0) = &H1EF8
                offset(1) = &H1EF9
                offset(2) = &H1EFA
                foffset(0) = &H1EFD
                foffset(1) = &H1EFE
                foffset(2) = &H1EFF
            End If

            If bloop = 12 Then
                cp = "CLIPPERS    "
                offset(0) = &H1F00
                offset(1) = &H1F01
                offset(2) = &H1F02
                foffset(0) = &H1F05
                foffset(1) = &H1F06
                foffset(2) = &H1F07
            End If

            If bloop = 13 Then
                cp = "GRIZZLIES   "
                offset(0) = &H1F08
                offset(1) = &H1F09
                offset(2) = &H1F0A
                foffset(0) = &H1F0D
                foffset(1) = &H1F0E
                foffset(2) = &H1F0F
            End If

            If bloop = 14 Then
                cp = "HAWKS       "
                offset(0) = &H1F10
                offset(1) = &H1F11
                offset(2) = &H1F12
                foffset(0) = &H1F15
                foffset(1) = &H1F16
                foffset(2) = &H1F17
            End If

            If bloop = 15 Then
                cp = "HEAT        "
                offset(0) = &H1F18
                offset(1) = &H1F19
                offset(2) = &H1F1A
                foffset(0) = &H1F1D
                foffset(1) = &H1F1E
                foffset(2) = &H1F1F
            End If

            If bloop = 16 Then
                cp = "HORNETS     "
                offset(0) = &H1F20
                offset(1) = &H1F21
                offset(2) = &H1F22
                foffset(0) = &H1F25
                foffset(1) = &H1F26
                foffset(2) = &H1F27
            End If

            If bloop = 17 Then
                cp = "JAZZ        "
                offset(0) = &H1F28
                offset(1) = &H1F29
                offset(2) = &H1F2A
                foffset(0) = &H1F2D
                foffset(1) = &H1F2E
                foffset(2) = &H1F2F
            End If

            If bloop = 18 Then
                cp = "KINGS       "
                offset(0) = &H1F30
                offset(1) = &H1F31
                offset(2) = &H1F32
                foffset(0) = &H1F35
                foffset(1) = &H1F36
                foffset(2) = &H1F37
            End If

            If bloop = 19 Then
                cp = "KNICKS      "
                offset(0) = &H1F38
                offset(1) = &H1F39
                offset(2) = &H1F3A
                foffset(0) = &H1F3D
                foffset(1) = &H1F3E
                foffset(2) = &H1F3F
            End If

            If bloop = 20 Then
                cp = "LAKERS      "
                offset(0) = &H1F40
                offset(1) = &H1F41
                offset(2) = &H1F42
                foffset(0) = &H1F45
                foffset(1) = &H1F46
                foffset(2) = &H1F47
            End If

            If bloop = 21 Then
                cp = "MAGIC       "
                offset(0) = &H1F48
                offset(1) = &H1F49
                offset(2) = &H1F4A
                foffset(0) = &H1F4D
                foffset(1) = &H1F4E
                foffset(2) = &H1F4F
            End If

            If bloop = 22 Then
                cp = "MAVERICKS   "
                offset(0) = &H1F50
                offset(1) = &H1F51
                offset(2) = &H1F52
                foffset(0) = &H1F55
                foffset(1) = &H1F56
                foffset(2) = &H1F57
            End If

            If bloop = 23 Then
                cp = "NETS        "
                offset(0) = &H1F58
                offset(1) = &H1F59
                offset(2) = &H1F5A
                foffset(0) = &H1F5D
                foffset(1) = &H1F5E
                foffset(2) = &H1F5F
            End If

            If bloop = 24 Then
                cp = "NUGGETS     "
                offset(0) = &H1F60
                offset(1) = &H1F61
                offset(2) = &H1F62
                foffset(0) = &H1F65
                foffset(1) = &H1F66
                foffset(2) = &H1F67
            End If

            If bloop = 25 Then
                cp = "PACERS      "
                offset(0) = &H1F68
                offset(1) = &H1F69
                offset(2) = &H1F6A
                foffset(0) = &H1F6D
                foffset(1) = &H1F6E
                foffset(2) = &H1F6F
            End If

            If bloop = 26 Then
                cp = "PISTONS     "
                offset(0) = &H1F70
                offset(1) = &H1F71
                offset(2) = &H1F72
                foffset(0) = &H1F75
                foffset(1) = &H1F76
                foffset(2) = &H1F77
            End If

            If bloop = 27 Then
                cp = "RAPTORS     "
                offset(0) = &H1F78
                offset(1) = &H1F79
                offset(2) = &H1F7A
                foffset(0) = &H1F7D
                foffset(1) = &H1F7E
                foffset(2) = &H1F7F
            End If

            If bloop = 28 Then
                cp = "ROCKETS     "
                offset(0) = &H1F80
                offset(1) = &H1F81
                offset(2) = &H1F82
                foffset(0) = &H1F85
                foffset(1) = &H1F86
                foffset(2) = &H1F87
            End If

            If bloop = 29 Then
                cp = "SIXERS      "
                offset(0) = &H1F88
                offset(1) = &H1F89
                offset(2) = &H1F8A
                foffset(0) = &H1F8D
                foffset(1) = &H1F8E
                foffset(2) = &H1F8F
            End If

            If bloop = 30 Then
                cp = "SONIC       "
                offset(0) = &H1F90
                offset(1) = &H1F91
                offset(2) = &H1F92
                foffset(0) = &H1F95
                foffset(1) = &H1F96
                foffset(2) = &H1F97
            End If

            If bloop = 31 Then
                cp = "SPURS       "
                offset(0) = &H1F98
                offset(1) = &H1F99
                offset(2) = &H1F9A
                foffset(0) = &H1F9D
                foffset(1) = &H1F9E
                foffset(2) = &H1F9F
            End If

            If bloop = 32 Then
                cp = "SUNS        "
                offset(0) = &H1FA0
                offset(1) = &H1FA1
                offset(2) = &H1FA2
                foffset(0) = &H1FA5
                foffset(1) = &H1FA6
                foffset(2) = &H1FA7
            End If

            If bloop = 33 Then
                cp = "T-WOLVES    "
                offset(0) = &H1FA8
                offset(1) = &H1FA9
                offset(2) = &H1FAA
                foffset(0) = &H1FAD
                foffset(1) = &H1FAE
                foffset(2) = &H1FAF
            End If

            If bloop = 34 Then
                cp = "WARRIORS    "
                offset(0) = &H1FB0
                offset(1) = &H1FB1
                offset(2) = &H1FB2
                foffset(0) = &H1FB5
                foffset(1) = &H1FB6
                foffset(2) = &H1FB7
            End If

            ' Reads from file number 1, which the caller must already have opened; the two bytes
            ' between the characters and the numbers are never read.
            FileGet(1, inputbyte(0), offset(0))
            FileGet(1, inputbyte(1), offset(1))
            FileGet(1, inputbyte(2), offset(2))
            FileGet(1, fbyte(0), foffset(0))
            FileGet(1, fbyte(1), foffset(1))
            FileGet(1, fbyte(2), foffset(2))

            ' Builds the three-letter code by converting each byte with Chr.
            hcode = Chr(inputbyte(0)) & Chr(inputbyte(1)) & Chr(inputbyte(2))
            ' Only the last two bytes form the score, read as packed decimal: &H01 &H23 gives
            ' 1*100 + 23 = 123. The numeric result is stored as text, so the padding loop below
            ' can measure its length.
            fscore = CDbl(Hex(fbyte(1))) * 100 + CDbl(Hex(fbyte(2)))

            ' Pads to at least three characters, so 7 becomes "  7"; a four-digit score such as
            ' 1234 stays four wide and is not padded.
            Do While Len(fscore) <= 2
                fscore = " " & fscore
            Loop

            ' A zero ring count prints eight spaces where the ring text would go, the same width
            ' as " 1-RING ".
            If CDbl(Hex(fbyte(0))) = 0 Then
                Console.WriteLine(cp & hcode & "   " & fscore & "        ")
            End If

            ' A count of exactly 1 uses the singular form, followed by a space so the line is as
            ' wide as the plural form.
            If CDbl(Hex(fbyte(0))) = 1 Then
                Console.WriteLine(cp & hcode & "   " & fscore & " " & Hex(fbyte(0)) & "-RING ")
            End If

            ' Counts above 1 print the byte's hex digits directly, so a packed byte &H10 shows as
            ' "10-RINGS"; the test uses the decimal reading of the same digits.
            If CDbl(Hex(fbyte(0))) > 1 Then
                Console.WriteLine(cp & hcode & "   " & fscore & " " & Hex(fbyte(0)) & "-RINGS")
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same slots, headers, decoding and output as nbaf_31; the only difference is that every
    ''' position here is four bytes higher. Any change to decoding or formatting has to be made in
    ''' both routines to keep them matching.
    ''' </summary>
    Sub nbaf_23()
        Dim cp As String
        Dim bloop As Integer
        Dim hcode As String
        Dim inputbyte(2) As Byte
        Dim foffset(2) As Integer
        Dim fbyte(2) As Byte
        Dim offset(2) As Integer

        Dim fscore As String


        cp = ""
        For bloop = 0 To 34

            If bloop = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                cp = ""
                ' Grand champion at 1C8C to 1C8E with numbers at 1C91 to 1C93, four above the
                ' matching positions in nbaf_31.
                offset(0) = &H1C8C
                offset(1) = &H1C8D
                offset(2) = &H1C8E
                foffset(0) = &H1C91
                foffset(1) = &H1C92
                foffset(2) = &H1C93
            End If

            If bloop = 1 Then
                Console.WriteLine()
                Console.WriteLine("CURRENT M.V.P")
                cp = ""
                ' MVP slot at 1ECA, again four above its counterpart and just before the team
                ' table.
                offset(0) = &H1ECA
                offset(1) = &H1ECB
                offset(2) = &H1ECC
                foffset(0) = &H1ECF
                foffset(1) = &H1ED0
                foffset(2) = &H1ED1
            End If

            If bloop = 2 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                cp = "1) "
                ' Highest scores run 1C6A, 1C72, 1C7A, 1C82, still eight bytes apart.
                offset(0) = &H1C6A
                offset(1) = &H1C6B
                offset(2) = &H1C6C
                foffset(0) = &H1C6F
                foffset(1) = &H1C70
                foffset(2) = &H1C71
            End If

            If bloop = 3 Then
                cp = "2) "
                offset(0) = &H1C72
                offset(1) = &H1C73
                offset(2) = &H1C74
                foffset(0) = &H1C77
                foffset(1) = &H1C78
                foffset(2) = &H1C79
            End If

            If bloop = 4 Then
                cp = "3) "
                offset(0) = &H1C7A
                offset(1) = &H1C7B
                offset(2) = &H1C7C
                foffset(0) = &H1C7F
                foffset(1) = &H1C80
                foffset(2) = &H1C81
            End If

            If bloop = 5 Then
                cp = "4) "
                offset(0) = &H1C82
                offset(1) = &H1C83
                offset(2) = &H1C84
                foffset(0) = &H1C87
                foffset(1) = &H1C88
                foffset(2) = &H1C89
            End If

            If bloop = 6 Then
                Console.WriteLine()
                Console.WriteLine("NBA TEAM CHAMPIONS")
                cp = "BLAZERS     "
                ' Team slots start at 1ED4 and step by eight through 1FB4 for the last team.
                offset(0) = &H1ED4
                offset(1) = &H1ED5
                offset(2) = &H1ED6
                foffset(0) = &H1ED9
                foffset(1) = &H1EDA
                foffset(2) = &H1EDB
            End If

            If bloop = 7 Then
                cp = "BUCKS       "
                offset(0) = &H1EDC
                offset(1) = &H1EDD
                offset(2) = &H1EDE
                foffset(0) = &H1EE1
                foffset(1) = &H1EE2
                foffset(2) = &H1EE3
            End If

            If bloop = 8 Then
                cp = "BULLETS     "
                offset(0) = &H1EE4
                offset(1) = &H1EE5
                offset(2) = &H1EE6
                foffset(0) = &H1EE9
                foffset(1) = &H1EEA
                foffset(2) = &H1EEB
            End If

            If bloop = 9 Then
                cp = "BULLS       "
                offset(0) = &H1EEC
                offset(1) = &H1EED
                offset(2) = &H1EEE
                foffset(0) = &H1EF1
                foffset(1) = &H1EF2
                foffset(2) = &H1EF3
            End If

            If bloop = 10 Then
                cp = "CAVS        "
                offset(0) = &H1EF4
                offset(1) = &H1EF5
                offset(2) = &H1EF6
                foffset(0) = &H1EF9
                foffset(1) = &H1EFA
                foffset(2) = &H1EFB
            End If

            If bloop = 11 Then
                cp = "CELTICS     "
                offset(0) = &H1EFC
                offset(1) = &H1EFD
                offset(2) = &H1EFE
                foffset(0) = &H1F01
                foffset(1) = &H1F02
                foffset(2) = &H1F03
            End If

            If bloop = 12 Then
                cp = "CLIPPERS    "
                offset(0) = &H1F04
                offset(1) = &H1F05
                offset(2) = &H1F06
                foffset(0) = &H1F09
                foffset(1) = &H1F0A
                foffset(2) = &H1F0B
            End If

            If bloop = 13 Then
                cp = "GRIZZLIES   "
                offset(0) = &H1F0C
                offset(1) = &H1F0D
                offset(2) = &H1F0E
                foffset(0) = &H1F11
                foffset(1) = &H1F12
                foffset(2) = &H1F13
            End If

            If bloop = 14 Then
                cp = "HAWKS       "
                offset(0) = &H1F14
                offset(1) = &H1F15
                offset(2) = &H1F16
                foffset(0) = &H1F19
                foffset(1) = &H1F1A
                foffset(2) = &H1F1B
            End If

            If bloop = 15 Then
                cp = "HEAT        "
                offset(0) = &H1F1C
                offset(1) = &H1F1D
                offset(2) = &H1F1E
                foffset(0) = &H1F21
                foffset(1) = &H1F22
                foffset(2) = &H1F23
            End If

            If bloop = 16 Then
                cp = "HORNETS     "
                offset(0) = &H1F24
                offset(1) = &H1F25
                offset(2) = &H1F26
                foffset(0) = &H1F29
                foffset(1) = &H1F2A
                foffset(2) = &H1F2B
            End If

            If bloop = 17 Then
                cp = "JAZZ        "
                offset(0) = &H1F2C
                offset(1) = &H1F2D
                offset(2) = &H1F2E
                foffset(0) = &H1F31
                foffset(1) = &H1F32
                foffset(2) = &H1F33
            End If

            If bloop = 18 Then
                cp = "KINGS       "
                offset(0) = &H1F34
                offset(1) = &H1F35
                offset(2) = &H1F36
                foffset(0) = &H1F39
                foffset(1) = &H1F3A
                foffset(2) = &H1F3B
            End If

            If bloop = 19 Then
                cp = "KNICKS      "
                offset(0) = &H1F3C
                offset(1) = &H1F3D
                offset(2) = &H1F3E
                foffset(0) = &H1F41
                foffset(1) = &H1F42
                foffset(2) = &H1F43
            End If

            If bloop = 20 Then
                cp = "LAKERS      "
                offset(0) = &H1F44
                offset(1) = &H1F45
                offset(2) = &H1F46
                foffset(0) = &H1F49
                foffset(1) = &H1F4A
                foffset(2) = &H1F4B
            End If

            If bloop = 21 Then
                cp = "MAGIC       "
                offset(0) = &H1F4C
                offset(1) = &H1F4D
                offset(2) = &H1F4E
                foffset(0) = &H1F51
                foffset(1) = &H1F52
                foffset(2) = &H1F53
            End If

            If bloop = 22 Then
                cp = "MAVERICKS   "
                offset(0) = &H1F54
                offset(1) = &H1F55
                offset(2) = &H1F56
                foffset(0) = &H1F59
                foffset(1) = &H1F5A
                foffset(2) = &H1F5B
            End If

            If bloop = 23 Then
                cp = "NETS        "
                offset(0) = &H1F5C
                offset(1) = &H1F5D
                offset(2) = &H1F5E
                foffset(0) = &H1F61
                foffset(1) = &H1F62
                foffset(2) = &H1F63
            End If

            If bloop = 24 Then
                cp = "NUGGETS     "
                offset(0) = &H1F64
                offset(1) = &H1F65
                offset(2) = &H1F66
                foffset(0) = &H1F69
                foffset(1) = &H1F6A
                foffset(2) = &H1F6B
            End If

            If bloop = 25 Then
                cp = "PACERS      "
                offset(0) = &H1F6C
                offset(1) = &H1F6D
                offset(2) = &H1F6E
                foffset(0) = &H1F71
                foffset(1) = &H1F72
                foffset(2) = &H1F73
            End If

            If bloop = 26 Then
                cp = "PISTONS     "
                offset(0) = &H1F74
                offset(1) = &H1F75
                offset(2) = &H1F76
                foffset(0) = &H1F79
                foffset(1) = &H1F7A
                foffset(2) = &H1F7B
            End If

            If bloop = 27 Then
                cp = "RAPTORS     "
                offset(0) = &H1F7C
                offset(1) = &H1F7D
                offset(2) = &H1F7E
                foffset(0) = &H1F81
                foffset(1) = &H1F82
                foffset(2) = &H1F83
            End If

            If bloop = 28 Then
                cp = "ROCKETS     "
                offset(0) = &H1F84
                offset(1) = &H1F85
                offset(2) = &H1F86
                foffset(0) = &H1F89
                foffset(1) = &H1F8A
                foffset(2) = &H1F8B
            End If

            If bloop = 29 Then
                cp = "SIXERS      "
                offset(0) = &H1F8C
                offset(1) = &H1F8D
                offset(2) = &H1F8E
                foffset(0) = &H1F91
                foffset(1) = &H1F92
                foffset(2) = &H1F93
            End If

            If bloop = 30 Then
                cp = "SONIC       "
                offset(0) = &H1F94
                offset(1) = &H1F95
                offset(2) = &H1F96
                foffset(0) = &H1F99
                foffset(1) = &H1F9A
                foffset(2) = &H1F9B
            End If

            If bloop = 31 Then
                cp = "SPURS       "
                offset(0) = &H1F9C
                offset(1) = &H1F9D
                offset(2) = &H1F9E
                foffset(0) = &H1FA1
                foffset(1) = &H1FA2
                foffset(2) = &H1FA3
            End If

            If bloop = 32 Then
                cp = "SUNS        "
                offset(0) = &H1FA4
                offset(1) = &H1FA5
                offset(2) = &H1FA6
                foffset(0) = &H1FA9
                foffset(1) = &H1FAA
                foffset(2) = &H1FAB
            End If

            If bloop = 33 Then
                cp = "T-WOLVES    "
                offset(0) = &H1FAC
                offset(1) = &H1FAD
                offset(2) = &H1FAE
                foffset(0) = &H1FB1
                foffset(1) = &H1FB2
                foffset(2) = &H1FB3
            End If

            If bloop = 34 Then
                cp = "WARRIORS    "
                offset(0) = &H1FB4
                offset(1) = &H1FB5
                offset(2) = &H1FB6
                foffset(0) = &H1FB9
                foffset(1) = &H1FBA
                foffset(2) = &H1FBB
            End If

            ' File number 1 must already be open; bytes three and four of each slot are skipped,
            ' as in nbaf_31.
            FileGet(1, inputbyte(0), offset(0))
            FileGet(1, inputbyte(1), offset(1))
            FileGet(1, inputbyte(2), offset(2))
            FileGet(1, fbyte(0), foffset(0))
            FileGet(1, fbyte(1), foffset(1))
            FileGet(1, fbyte(2), foffset(2))

            ' Three character codes joined into the printed code.
            hcode = Chr(inputbyte(0)) & Chr(inputbyte(1)) & Chr(inputbyte(2))
            ' Packed decimal score from the last two bytes: &H00 &H45 gives 0*100 + 45 = 45, which
            ' prints as " 45" after padding.
            fscore = CDbl(Hex(fbyte(1))) * 100 + CDbl(Hex(fbyte(2)))

            Do While Len(fscore) <= 2
                fscore = " " & fscore
            Loop

            ' These three tests cover the count as zero, one or more, so each slot prints exactly
            ' one line, provided its ring byte holds valid decimal digits.
            If CDbl(Hex(fbyte(0))) = 0 Then
                Console.WriteLine(cp & hcode & "   " & fscore & "        ")
            End If

            If CDbl(Hex(fbyte(0))) = 1 Then
                Console.WriteLine(cp & hcode & "   " & fscore & " " & Hex(fbyte(0)) & "-RING ")
            End If

            ' As in nbaf_31, the plural label prints the byte's own hex digits, so the count is
            ' shown exactly as stored.
            If CDbl(Hex(fbyte(0))) > 1 Then
                Console.WriteLine(cp & hcode & "   " & fscore & " " & Hex(fbyte(0)) & "-RINGS")
            End If
        Next
    End Sub
End Module
