' Prints high-score tables for several pinball machines by reading single bytes from file number 1
' at fixed positions, so that file must already be open when any of these methods is called. Each
' method walks a fixed list of table slots and, for each slot, sets the byte positions of a
' three-letter name and its score. It then reads those bytes with FileGet and decodes the score.
' Score bytes hold two decimal digits each, which Hex turns back into digit text before they are
' combined by powers of 100. The methods share no state beyond the open file and write only to the
' console.
Partial Module Module1

    ''' <summary>
    ''' Prints a grand champion, four ranked entries and two single-value awards. Each iteration of
    ''' the loop picks one slot's positions and then runs the same read-and-print steps.
    ''' </summary>
    Public Sub ft_l5()

        ' Receives the three name bytes of the current slot, which are later turned into one
        ' character each.
        Dim player_hex(0 To 2) As Byte
        Dim name_hex As String
        Dim location() As Integer

        ' Receives up to five score bytes, most significant first; slots with shorter values use
        ' only the first one or two bytes.
        Dim score_hex(0 To 4) As Byte
        Dim score As String
        Dim location_score() As Integer

        ' The position arrays are reused by every iteration, so a slot that sets fewer positions
        ' keeps the values left by the previous slot in the rest.
        ReDim location(0 To 2)
        ReDim location_score(0 To 4)

        ' Prefix for ranked lines such as "1) ", and empty for single-entry headings so that only
        ' the initials and score are shown.
        Dim place As String = ""

        ' k 0 is the champion, k 1 to 4 are the ranked list, and k 5 and 6 are the awards;
        ' headings are printed only when a new group starts.
        For k = 0 To 6
            If k = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                place = ""
                ' The champion entry is eight consecutive bytes: three name bytes at 7300 to 7302,
                ' then five score bytes at 7303 to 7307.
                location(0) = 7300
                location(1) = 7301
                location(2) = 7302

                location_score(0) = 7303
                location_score(1) = 7304
                location_score(2) = 7305
                location_score(3) = 7306
                location_score(4) = 7307
            End If
            If k = 1 Then
                Console.WriteLine()
                Console.WriteLine("TOP ANGLERS")
                place = "1) "
                ' Ranked entries use the same eight-byte layout and sit back to back, starting at
                ' 7266, 7274, 7282 and 7290.
                location(0) = 7266
                location(1) = 7267
                location(2) = 7268

                location_score(0) = 7269
                location_score(1) = 7270
                location_score(2) = 7271
                location_score(3) = 7272
                location_score(4) = 7273

            End If
            If k = 2 Then
                place = "2) "
                location(0) = 7274
                location(1) = 7275
                location(2) = 7276

                location_score(0) = 7277
                location_score(1) = 7278
                location_score(2) = 7279
                location_score(3) = 7280
                location_score(4) = 7281

            End If
            If k = 3 Then
                place = "3) "
                location(0) = 7282
                location(1) = 7283
                location(2) = 7284

                location_score(0) = 7285
                location_score(1) = 7286
                location_score(2) = 7287
                location_score(3) = 7288
                location_score(4) = 7289


            End If
            If k = 4 Then
                place = "4) "
                location(0) = 7290
                location(1) = 7291
                location(2) = 7292

                location_score(0) = 7293
                location_score(1) = 7294
                location_score(2) = 7295
                location_score(3) = 7296
                location_score(4) = 7297

            End If
            If k = 5 Then
                Console.WriteLine()
                Console.WriteLine("BIGGEST LIAR")
                place = ""
                ' For this award the two count bytes at 6059 and 6060 come before the name bytes
                ' at 6062 to 6064.
                location(0) = 6062
                location(1) = 6063
                location(2) = 6064

                location_score(0) = 6059
                ' Only two score positions are set here; positions 2 to 4 still hold the k 4
                ' values, and the bytes read from them are not printed.
                location_score(1) = 6060
            End If
            If k = 6 Then
                Console.WriteLine()
                Console.WriteLine("TOP BOAT ROCKER")
                place = ""
                location(0) = 6067
                location(1) = 6068
                location(2) = 6069

                ' Only the first score position matters for this award; the other four reads reuse
                ' older positions and their bytes are ignored.
                location_score(0) = 6065
            End If

            ' Every slot reads all three name bytes and all five score bytes, whether or not the
            ' output uses them, so each position must lie inside the file.
            FileGet(1, player_hex(0), location(0))
            FileGet(1, player_hex(1), location(1))
            FileGet(1, player_hex(2), location(2))

            FileGet(1, score_hex(0), location_score(0))
            FileGet(1, score_hex(1), location_score(1))
            FileGet(1, score_hex(2), location_score(2))
            FileGet(1, score_hex(3), location_score(3))
            FileGet(1, score_hex(4), location_score(4))

            ' Each byte becomes one character, giving the three-letter initials shown on every
            ' line.
            name_hex = Chr(player_hex(0)) & Chr(player_hex(1)) & Chr(player_hex(2))

            If k = 6 Then
                Console.WriteLine(name_hex)
                ' The byte is concatenated as a plain decimal number with no Hex step, so a byte
                ' of &H12 prints as 18, not 12.
                Console.WriteLine(score_hex(0) & " ROCK BOATS")
            End If
            If k = 5 Then

                Console.WriteLine(name_hex)
                ' Both counts are printed as plain decimal byte values, the same way as the
                ' boat-rocker count.
                Console.WriteLine(score_hex(0) & " FISH   " & score_hex(1) & " TALES")
            End If

            If k = 0 Or k = 1 Or k = 2 Or k = 3 Or k = 4 Then
                ' Hex gives each byte's two digits, for example &H34 gives "34", and each pair is
                ' weighted by a power of 100. The bytes 00 12 34 56 78 give 12,345,678 once
                ' FormatNumber adds grouping and no decimals. A byte with a nibble above 9
                ' produces text such as "1A", which CDbl cannot convert, so an exception is
                ' raised.
                score = FormatNumber(CDbl(Hex(score_hex(0))) * 100000000 + CDbl(Hex(score_hex(1))) * 1000000 + CDbl(Hex(score_hex(2))) * 10000 + CDbl(Hex(score_hex(3))) * 100 + CDbl(Hex(score_hex(4))), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

                ' Left-pads to 13 characters so the scores line up on the right; "12,345,678" gets
                ' three spaces, and the largest five-byte value, "9,999,999,999", already has 13
                ' characters.
                Do Until Len(score) > 12
                    score = " " & score
                Loop
                ' Three spaces separate the initials from the padded score.
                Console.WriteLine(place & name_hex & "   " & score)

            End If
        Next

    End Sub

    ''' <summary>
    ''' Same slot order and output as ft_l5, but the name and score table starts 20 bytes lower, at
    ''' 7280 and 7246, and the two award entries start one byte lower.
    ''' </summary>
    Public Sub ft_p4()

        Dim player_hex(0 To 2) As Byte
        Dim name_hex As String
        Dim location() As Integer

        Dim score_hex(0 To 4) As Byte
        Dim score As String
        Dim location_score() As Integer


        ReDim location(0 To 2)
        ReDim location_score(0 To 4)

        Dim place As String = ""

        For k = 0 To 6
            If k = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                place = ""
                ' Champion block: name at 7280 to 7282, five score bytes at 7283 to 7287.
                location(0) = 7280
                location(1) = 7281
                location(2) = 7282

                location_score(0) = 7283
                location_score(1) = 7284
                location_score(2) = 7285
                location_score(3) = 7286
                location_score(4) = 7287
            End If
            If k = 1 Then
                Console.WriteLine()
                Console.WriteLine("TOP ANGLERS")
                place = "1) "
                ' Ranked entries again take eight bytes each, starting at 7246, 7254, 7262 and
                ' 7270.
                location(0) = 7246
                location(1) = 7247
                location(2) = 7248

                location_score(0) = 7249
                location_score(1) = 7250
                location_score(2) = 7251
                location_score(3) = 7252
                location_score(4) = 7253

            End If
            If k = 2 Then
                place = "2) "
                location(0) = 7254
                location(1) = 7255
                location(2) = 7256

                location_score(0) = 7257
                location_score(1) = 7258
                location_score(2) = 7259
                location_score(3) = 7260
                location_score(4) = 7261

            End If
            If k = 3 Then
                place = "3) "
                location(0) = 7262
                location(1) = 7263
                location(2) = 7264

                location_score(0) = 7265
                location_score(1) = 7266
                location_score(2) = 7267
                location_score(3) = 7268
                location_score(4) = 7269


            End If
            If k = 4 Then
                place = "4) "
                location(0) = 7270
                location(1) = 7271
                location(2) = 7272

                location_score(0) = 7273
                location_score(1) = 7274
                location_score(2) = 7275
                location_score(3) = 7276
                location_score(4) = 7277

            End If
            If k = 5 Then
                Console.WriteLine()
                Console.WriteLine("BIGGEST LIAR")
                place = ""
                location(0) = 6061
                location(1) = 6062
                location(2) = 6063

                ' The two award counts sit at 6058 and 6059; score positions 2 to 4 keep the k 4
                ' values and are read but not shown.
                location_score(0) = 6058
                location_score(1) = 6059
            End If
            If k = 6 Then
                Console.WriteLine()
                Console.WriteLine("TOP BOAT ROCKER")
                place = ""
                location(0) = 6066
                location(1) = 6067
                location(2) = 6068

                ' The single count byte for this award is at 6064, two bytes before the name at
                ' 6066.
                location_score(0) = 6064
            End If

            ' All eight reads run for every slot, including the award slots whose extra score
            ' bytes are discarded.
            FileGet(1, player_hex(0), location(0))
            FileGet(1, player_hex(1), location(1))
            FileGet(1, player_hex(2), location(2))

            FileGet(1, score_hex(0), location_score(0))
            FileGet(1, score_hex(1), location_score(1))
            FileGet(1, score_hex(2), location_score(2))
            FileGet(1, score_hex(3), location_score(3))
            FileGet(1, score_hex(4), location_score(4))

            name_hex = Chr(player_hex(0)) & Chr(player_hex(1)) & Chr(player_hex(2))

            If k = 6 Then
                Console.WriteLine(name_hex)
                Console.WriteLine(score_hex(0) & " ROCK BOATS")
            End If
            If k = 5 Then

                Console.WriteLine(name_hex)
                Console.WriteLine(score_hex(0) & " FISH   " & score_hex(1) & " TALES")
            End If

            If k = 0 Or k = 1 Or k = 2 Or k = 3 Or k = 4 Then
                ' Decodes the same way as ft_l5: two decimal digits per byte, weighted by powers
                ' of 100, and 13-character padding below.
                score = FormatNumber(CDbl(Hex(score_hex(0))) * 100000000 + CDbl(Hex(score_hex(1))) * 1000000 + CDbl(Hex(score_hex(2))) * 10000 + CDbl(Hex(score_hex(3))) * 100 + CDbl(Hex(score_hex(4))), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

                Do Until Len(score) > 12
                    score = " " & score
                Loop
                Console.WriteLine(place & name_hex & "   " & score)

            End If
        Next

    End Sub


    ''' <summary>
    ''' Prints four ranked entries with four-byte scores. Unlike the other methods, names and scores
    ''' come from two separate tables rather than interleaved records.
    ''' </summary>
    Public Sub rollr_l3()

        Dim player_hex(0 To 2) As Byte
        Dim name_hex As String
        Dim location() As Integer

        Dim score_hex(0 To 3) As Byte
        Dim score As String
        Dim location_score() As Integer

        ReDim location(0 To 2)
        ReDim location_score(0 To 3)

        Dim place As String = ""

        For k = 0 To 3
            If k = 0 Then

                Console.WriteLine("TOP JETTERS")
                place = "1) "
                ' The name table is contiguous: three bytes per entry, from 1790 for first place
                ' up to 1801 for fourth.
                location(0) = 1790
                location(1) = 1791
                location(2) = 1792

                ' The score table is contiguous too: four bytes per entry, from 1774 up to 1789,
                ' ending just before the name table.
                location_score(0) = 1774
                location_score(1) = 1775
                location_score(2) = 1776
                location_score(3) = 1777

            End If
            If k = 1 Then
                place = "2) "
                location(0) = 1793
                location(1) = 1794
                location(2) = 1795

                location_score(0) = 1778
                location_score(1) = 1779
                location_score(2) = 1780
                location_score(3) = 1781
            End If
            If k = 2 Then
                place = "3) "
                location(0) = 1796
                location(1) = 1797
                location(2) = 1798

                location_score(0) = 1782
                location_score(1) = 1783
                location_score(2) = 1784
                location_score(3) = 1785
            End If
            If k = 3 Then
                place = "4) "
                location(0) = 1799
                location(1) = 1800
                location(2) = 1801

                location_score(0) = 1786
                location_score(1) = 1787
                location_score(2) = 1788
                location_score(3) = 1789

            End If

            ' Each iteration reads seven bytes: three for the initials and four for the score.
            FileGet(1, player_hex(0), location(0))
            FileGet(1, player_hex(1), location(1))
            FileGet(1, player_hex(2), location(2))

            FileGet(1, score_hex(0), location_score(0))
            FileGet(1, score_hex(1), location_score(1))
            FileGet(1, score_hex(2), location_score(2))
            FileGet(1, score_hex(3), location_score(3))

            ' Four digit-pairs weighted by 1000000, 10000, 100 and 1; the bytes 01 23 45 67 give
            ' 1,234,567.
            score = FormatNumber(CDbl(Hex(score_hex(0))) * 1000000 + CDbl(Hex(score_hex(1))) * 10000 + CDbl(Hex(score_hex(2))) * 100 + CDbl(Hex(score_hex(3))), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            name_hex = Chr(player_hex(0)) & Chr(player_hex(1)) & Chr(player_hex(2))

            ' Pads to 10 characters, which is the length of the largest four-byte value,
            ' "99,999,999".
            Do Until Len(score) > 9
                score = " " & score
            Loop

            Console.WriteLine(place & name_hex & "   " & score)

        Next

    End Sub


    ''' <summary>
    ''' Reads the same positions as rollr_l3 and formats them the same way; only the heading text
    ''' differs.
    ''' </summary>
    Public Sub rollr_g3()

        Dim player_hex(0 To 2) As Byte
        Dim name_hex As String
        Dim location() As Integer

        Dim score_hex(0 To 3) As Byte
        Dim score As String
        Dim location_score() As Integer

        ReDim location(0 To 2)
        ReDim location_score(0 To 3)

        Dim place As String = ""

        For k = 0 To 3
            If k = 0 Then

                Console.WriteLine("SUPER RASER")
                place = "1) "
                ' Names at 1790 to 1801 and scores at 1774 to 1789, laid out as in rollr_l3.
                location(0) = 1790
                location(1) = 1791
                location(2) = 1792

                location_score(0) = 1774
                location_score(1) = 1775
                location_score(2) = 1776
                location_score(3) = 1777

            End If
            If k = 1 Then
                place = "2) "
                location(0) = 1793
                location(1) = 1794
                location(2) = 1795

                location_score(0) = 1778
                location_score(1) = 1779
                location_score(2) = 1780
                location_score(3) = 1781
            End If
            If k = 2 Then
                place = "3) "
                location(0) = 1796
                location(1) = 1797
                location(2) = 1798

                location_score(0) = 1782
                location_score(1) = 1783
                location_score(2) = 1784
                location_score(3) = 1785
            End If
            If k = 3 Then
                place = "4) "
                location(0) = 1799
                location(1) = 1800
                location(2) = 1801

                location_score(0) = 1786
                location_score(1) = 1787
                location_score(2) = 1788
                location_score(3) = 1789
            End If

            FileGet(1, player_hex(0), location(0))
            FileGet(1, player_hex(1), location(1))
            FileGet(1, player_hex(2), location(2))

            FileGet(1, score_hex(0), location_score(0))
            FileGet(1, score_hex(1), location_score(1))
            FileGet(1, score_hex(2), location_score(2))
            FileGet(1, score_hex(3), location_score(3))


            ' Same four-byte decode as rollr_l3; any byte with a nibble above 9 makes CDbl raise
            ' an exception.
            score = FormatNumber(CDbl(Hex(score_hex(0))) * 1000000 + CDbl(Hex(score_hex(1))) * 10000 + CDbl(Hex(score_hex(2))) * 100 + CDbl(Hex(score_hex(3))), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            name_hex = Chr(player_hex(0)) & Chr(player_hex(1)) & Chr(player_hex(2))

            Do Until Len(score) > 9
                score = " " & score
            Loop

            Console.WriteLine(place & name_hex & "   " & score)

        Next

    End Sub

    ''' <summary>
    ''' Prints a champion, four ranked scores and a name-only record. The champion and ranked
    ''' positions are the same as in ft_p4.
    ''' </summary>
    Public Sub hurr_l2()

        Dim player_hex(0 To 2) As Byte
        Dim name_hex As String
        Dim location() As Integer

        Dim score_hex(0 To 4) As Byte
        Dim score As String
        Dim location_score() As Integer

        ReDim location(0 To 2)
        ReDim location_score(0 To 4)

        Dim place As String = ""

        For k = 0 To 5
            If k = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                place = ""
                ' Champion name at 7280 to 7282 and five score bytes at 7283 to 7287, the same
                ' offsets ft_p4 uses.
                location(0) = 7280
                location(1) = 7281
                location(2) = 7282

                location_score(0) = 7283
                location_score(1) = 7284
                location_score(2) = 7285
                location_score(3) = 7286
                location_score(4) = 7287
            End If
            If k = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                place = "1) "
                ' Ranked entries are eight-byte records starting at 7246, 7254, 7262 and 7270.
                location(0) = 7246
                location(1) = 7247
                location(2) = 7248

                location_score(0) = 7249
                location_score(1) = 7250
                location_score(2) = 7251
                location_score(3) = 7252
                location_score(4) = 7253

            End If
            If k = 2 Then
                place = "2) "
                location(0) = 7254
                location(1) = 7255
                location(2) = 7256

                location_score(0) = 7257
                location_score(1) = 7258
                location_score(2) = 7259
                location_score(3) = 7260
                location_score(4) = 7261

            End If
            If k = 3 Then
                place = "3) "
                location(0) = 7262
                location(1) = 7263
                location(2) = 7264

                location_score(0) = 7265
                location_score(1) = 7266
                location_score(2) = 7267
                location_score(3) = 7268
                location_score(4) = 7269


            End If
            If k = 4 Then
                place = "4) "
                location(0) = 7270
                location(1) = 7271
                location(2) = 7272

                location_score(0) = 7273
                location_score(1) = 7274
                location_score(2) = 7275
                location_score(3) = 7276
                location_score(4) = 7277

            End If
            If k = 5 Then
                Console.WriteLine()
                Console.WriteLine("CLOWN TIME RECORD")
                place = ""
                ' This slot sets only name positions 6059 to 6061; location_score keeps the k 4
                ' positions.
                location(0) = 6059
                location(1) = 6060
                location(2) = 6061

            End If


            FileGet(1, player_hex(0), location(0))
            FileGet(1, player_hex(1), location(1))
            FileGet(1, player_hex(2), location(2))

            ' The score bytes are still read for k 5, from the k 4 positions, but that branch
            ' never uses them.
            FileGet(1, score_hex(0), location_score(0))
            FileGet(1, score_hex(1), location_score(1))
            FileGet(1, score_hex(2), location_score(2))
            FileGet(1, score_hex(3), location_score(3))
            FileGet(1, score_hex(4), location_score(4))

            name_hex = Chr(player_hex(0)) & Chr(player_hex(1)) & Chr(player_hex(2))


            ' The record slot prints only the initials, with no place prefix or score.
            If k = 5 Then
                Console.WriteLine(name_hex)


            Else

                ' Five digit-pairs weighted by powers of 100, as in ft_l5, then left-padded to 13
                ' characters.
                score = FormatNumber(CDbl(Hex(score_hex(0))) * 100000000 + CDbl(Hex(score_hex(1))) * 1000000 + CDbl(Hex(score_hex(2))) * 10000 + CDbl(Hex(score_hex(3))) * 100 + CDbl(Hex(score_hex(4))), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

                Do Until Len(score) > 12
                    score = " " & score
                Loop
                Console.WriteLine(place & name_hex & "   " & score)

            End If


        Next

    End Sub


    ''' <summary>
    ''' Prints a champion, four all-time entries and four entries for the day, all with six-byte
    ''' scores. Nine slots share the same read, decode and pad steps.
    ''' </summary>
    Public Sub rs_l6()

        Dim player_hex(0 To 2) As Byte
        Dim name_hex As String
        Dim location() As Integer

        ' Six score bytes hold up to twelve decimal digits.
        Dim score_hex(0 To 5) As Byte
        Dim score As String
        Dim location_score() As Integer

        ReDim location(0 To 2)
        ReDim location_score(0 To 5)

        Dim place As String = ""

        For k = 0 To 8
            If k = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                place = ""
                ' The champion record is nine bytes: name at 7304 to 7306 and score at 7307 to
                ' 7312.
                location(0) = 7304
                location(1) = 7305
                location(2) = 7306

                location_score(0) = 7307
                location_score(1) = 7308
                location_score(2) = 7309
                location_score(3) = 7310
                location_score(4) = 7311
                location_score(5) = 7312
            End If
            If k = 1 Then
                Console.WriteLine()
                Console.WriteLine("ALL TIME HIGHEST SCORES")
                place = "1) "
                ' All-time entries are nine-byte records at 7266, 7275, 7284 and 7293; the last
                ' one ends at 7301, just before the champion record.
                location(0) = 7266
                location(1) = 7267
                location(2) = 7268

                location_score(0) = 7269
                location_score(1) = 7270
                location_score(2) = 7271
                location_score(3) = 7272
                location_score(4) = 7273
                location_score(5) = 7274

            End If
            If k = 2 Then
                place = "2) "
                location(0) = 7275
                location(1) = 7276
                location(2) = 7277

                location_score(0) = 7278
                location_score(1) = 7279
                location_score(2) = 7280
                location_score(3) = 7281
                location_score(4) = 7282
                location_score(5) = 7283

            End If
            If k = 3 Then
                place = "3) "
                location(0) = 7284
                location(1) = 7285
                location(2) = 7286

                location_score(0) = 7287
                location_score(1) = 7288
                location_score(2) = 7289
                location_score(3) = 7290
                location_score(4) = 7291
                location_score(5) = 7292


            End If
            If k = 4 Then
                place = "4) "
                location(0) = 7293
                location(1) = 7294
                location(2) = 7295

                location_score(0) = 7296
                location_score(1) = 7297
                location_score(2) = 7298
                location_score(3) = 7299
                location_score(4) = 7300
                location_score(5) = 7301

            End If
            If k = 5 Then
                Console.WriteLine()
                Console.WriteLine("TODAY'S HIGHEST SCORES")
                ' Numbering restarts at "1) " for the second table.
                place = "1) "
                ' The day's table uses the same nine-byte records, starting at 7879, 7888, 7897
                ' and 7906 and ending at 7914.
                location(0) = 7879
                location(1) = 7880
                location(2) = 7881

                location_score(0) = 7882
                location_score(1) = 7883
                location_score(2) = 7884
                location_score(3) = 7885
                location_score(4) = 7886
                location_score(5) = 7887

            End If
            If k = 6 Then
                place = "2) "
                location(0) = 7888
                location(1) = 7889
                location(2) = 7890

                location_score(0) = 7891
                location_score(1) = 7892
                location_score(2) = 7893
                location_score(3) = 7894
                location_score(4) = 7895
                location_score(5) = 7896

            End If
            If k = 7 Then
                place = "3) "
                location(0) = 7897
                location(1) = 7898
                location(2) = 7899

                location_score(0) = 7900
                location_score(1) = 7901
                location_score(2) = 7902
                location_score(3) = 7903
                location_score(4) = 7904
                location_score(5) = 7905

            End If
            If k = 8 Then
                place = "4) "
                location(0) = 7906
                location(1) = 7907
                location(2) = 7908

                location_score(0) = 7909
                location_score(1) = 7910
                location_score(2) = 7911
                location_score(3) = 7912
                location_score(4) = 7913
                location_score(5) = 7914

            End If


            ' Nine bytes are read for every slot: three for the name and six for the score.
            FileGet(1, player_hex(0), location(0))
            FileGet(1, player_hex(1), location(1))
            FileGet(1, player_hex(2), location(2))

            FileGet(1, score_hex(0), location_score(0))
            FileGet(1, score_hex(1), location_score(1))
            FileGet(1, score_hex(2), location_score(2))
            FileGet(1, score_hex(3), location_score(3))
            FileGet(1, score_hex(4), location_score(4))
            FileGet(1, score_hex(5), location_score(5))

            name_hex = Chr(player_hex(0)) & Chr(player_hex(1)) & Chr(player_hex(2))

            ' Six digit-pairs weighted from 10000000000 down to 1; the bytes 00 01 23 45 67 89
            ' give 123,456,789. The largest value, 999,999,999,999, is still exact as a Double.
            score = FormatNumber(CDbl(Hex(score_hex(0))) * 10000000000 + CDbl(Hex(score_hex(1))) * 100000000 + CDbl(Hex(score_hex(2))) * 1000000 + CDbl(Hex(score_hex(3))) * 10000 + CDbl(Hex(score_hex(4))) * 100 + CDbl(Hex(score_hex(5))), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

            ' Pads to 15 characters, which is the length of "999,999,999,999", so every score is
            ' right-aligned.
            Do Until Len(score) > 14
                score = " " & score
            Loop

            Console.WriteLine(place & name_hex & "   " & score)

        Next

    End Sub

End Module
