' Prints five-row high-score tables to the console from file number 1, which the caller must open
' before calling any of these subs. Each sub reads the same 65 bytes, at positions 184 to 248, as
' five 13-byte entries, one per rank. In each entry, six bytes pair their low nibbles into three
' initials, and seven bytes are weighted as decimal digits of the score. The subs differ only in
' the heading printed before rank 1. Each row is the rank prefix, the initials, three spaces, and
' then the grouped score left-padded to at least ten characters.
Option Strict Off
Option Explicit On
Partial Module Module1
    ''' <summary>
    ''' Prints the HOT SHOOTERS table. For each rank it picks that entry's 13 positions, reads one
    ''' byte per position from file 1, and decodes the initials and score. It then writes one
    ''' aligned row. No state carries over between ranks except the reused arrays, which are fully
    ''' overwritten on each pass.
    ''' </summary>
    Public Sub hotshots()
        ' Positions of the six bytes holding one entry's initials, two bytes per letter.
        Dim position(5) As Integer
        Dim byt(5) As Byte
        Dim strTemp As String
        Dim strPlayer As String
        Dim strSlash As String
        ' Positions of the seven bytes holding one entry's score digits, most significant first.
        Dim positione(6) As Integer
        Dim bytte(6) As Byte
        strSlash = ""
        Dim I As Integer
        ' Exactly one of the five If blocks below matches each value of I, so every pass sets all
        ' 13 positions before any read.
        For I = 0 To 4
            If I = 0 Then
                ' The heading is printed only on the first pass, so it appears once, directly
                ' above rank 1.
                Console.WriteLine("HOT SHOOTERS")
                strSlash = "1) "
                position(0) = 184
                position(1) = 185
                position(2) = 186
                position(3) = 187
                position(4) = 188
                position(5) = 189
                positione(0) = 190
                positione(1) = 191
                positione(2) = 192
                positione(3) = 193
                positione(4) = 194
                positione(5) = 195
                positione(6) = 196
            End If
            If I = 1 Then
                strSlash = "2) "
                ' Rank 2 begins 13 bytes after rank 1 (184 + 13 = 197). It keeps the same 6 + 7
                ' split.
                position(0) = 197
                position(1) = 198
                position(2) = 199
                position(3) = 200
                position(4) = 201
                position(5) = 202
                positione(0) = 203
                positione(1) = 204
                positione(2) = 205
                positione(3) = 206
                positione(4) = 207
                positione(5) = 208
                positione(6) = 209
            End If
            If I = 2 Then
                strSlash = "3) "
                position(0) = 210
                position(1) = 211
                position(2) = 212
                position(3) = 213
                position(4) = 214
                position(5) = 215
                positione(0) = 216
                positione(1) = 217
                positione(2) = 218
                positione(3) = 219
                positione(4) = 220
                positione(5) = 221
                positione(6) = 222
            End If
            If I = 3 Then
                strSlash = "4) "
                position(0) = 223
                position(1) = 224
                position(2) = 225
                position(3) = 226
                position(4) = 227
                position(5) = 228
                positione(0) = 229
                positione(1) = 230
                positione(2) = 231
                positione(3) = 232
                positione(4) = 233
                positione(5) = 234
                positione(6) = 235
            End If
            If I = 4 Then
                strSlash = "5) "
                ' Rank 5 begins at 184 + 4 * 13 = 236 and its last score byte is at 248, the end
                ' of the table.
                position(0) = 236
                position(1) = 237
                position(2) = 238
                position(3) = 239
                position(4) = 240
                position(5) = 241
                positione(0) = 242
                positione(1) = 243
                positione(2) = 244
                positione(3) = 245
                positione(4) = 246
                positione(5) = 247
                positione(6) = 248
            End If
            ' Each call reads a single byte at the given position of file number 1. The file must
            ' already be open under that number, or every read fails.
            FileGet(1, byt(0), position(0))
            FileGet(1, byt(1), position(1))
            FileGet(1, byt(2), position(2))
            FileGet(1, byt(3), position(3))
            FileGet(1, byt(4), position(4))
            FileGet(1, byt(5), position(5))
            FileGet(1, bytte(0), positione(0))
            FileGet(1, bytte(1), positione(1))
            FileGet(1, bytte(2), positione(2))
            FileGet(1, bytte(3), positione(3))
            FileGet(1, bytte(4), positione(4))
            FileGet(1, bytte(5), positione(5))
            FileGet(1, bytte(6), positione(6))
            ' Shifting a Byte left by 4 discards its high nibble and moves the low nibble up.
            ' Shifting left then right on the odd bytes clears the high nibble instead. Each pair
            ' thus keeps only the two low nibbles. For example, &H34 and &H21 become &H40 and
            ' &H01.
            byt(0) = byt(0) << 4
            byt(1) = byt(1) << 4
            byt(1) = byt(1) >> 4
            byt(2) = byt(2) << 4
            byt(3) = byt(3) << 4
            byt(3) = byt(3) >> 4
            byt(4) = byt(4) << 4
            byt(5) = byt(5) << 4
            byt(5) = byt(5) >> 4
            ' Each score byte is weighted as one decimal digit from ten millions down to tens, so
            ' the result always ends in 0. Bytes 0,1,2,3,4,5,6 give 1234560. FormatNumber with
            ' zero decimals then adds digit grouping from the current regional settings, for
            ' example "1,234,560".
            strPlayer = FormatNumber(bytte(0) * 10000000 + bytte(1) * 1000000 + bytte(2) * 100000 + bytte(3) * 10000 + bytte(4) * 1000 + bytte(5) * 100 + bytte(6) * 10, 0)
            ' Adding a high-nibble byte to a low-nibble byte rebuilds one character code in
            ' 0..255. For example, &H40 + &H01 = &H41, which Chr turns into "A". Three pairs give
            ' the three initials.
            strTemp = Chr(byt(0) + byt(1)) + Chr(byt(2) + byt(3)) + Chr(byt(4) + byt(5))
            ' Left-pads until the text is at least ten characters, so the scores line up on the
            ' right. "1,234,560" (nine characters) gets one space, and text already ten or longer
            ' is left as is.
            While Len(strPlayer) <= 9
                strPlayer = " " & strPlayer
            End While
            ' The row has the form prefix, initials, three spaces, padded score. For example, "1)
            ' ABC    1,234,560".
            Console.WriteLine(strSlash & strTemp & "   " & strPlayer)
        Next
    End Sub
    ''' <summary>
    ''' Prints the HIGH GAMES TO DATE table. It uses the same per-rank positions, byte reads, nibble
    ''' decoding and padding as hotshots.
    ''' </summary>
    Public Sub amazon3a()
        Dim position(5) As Integer
        Dim byt(5) As Byte
        Dim strTemp As String
        Dim strPlayer As String
        Dim strSlash As String
        Dim positione(6) As Integer
        Dim bytte(6) As Byte
        strSlash = ""
        Dim I As Integer
        For I = 0 To 4
            If I = 0 Then
                ' The heading is written once, on the I = 0 pass, before any bytes are read.
                Console.WriteLine("HIGH GAMES TO DATE")
                strSlash = "1) "
                position(0) = 184
                position(1) = 185
                position(2) = 186
                position(3) = 187
                position(4) = 188
                position(5) = 189
                positione(0) = 190
                positione(1) = 191
                positione(2) = 192
                positione(3) = 193
                positione(4) = 194
                positione(5) = 195
                positione(6) = 196
            End If
            If I = 1 Then
                strSlash = "2) "
                position(0) = 197
                position(1) = 198
                position(2) = 199
                position(3) = 200
                position(4) = 201
                position(5) = 202
                positione(0) = 203
                positione(1) = 204
                positione(2) = 205
                positione(3) = 206
                positione(4) = 207
                positione(5) = 208
                positione(6) = 209
            End If
            If I = 2 Then
                strSlash = "3) "
                position(0) = 210
                position(1) = 211
                position(2) = 212
                position(3) = 213
                position(4) = 214
                position(5) = 215
                positione(0) = 216
                positione(1) = 217
                positione(2) = 218
                positione(3) = 219
                positione(4) = 220
                positione(5) = 221
                positione(6) = 222
            End If
            If I = 3 Then
                strSlash = "4) "
                position(0) = 223
                position(1) = 224
                position(2) = 225
                position(3) = 226
                position(4) = 227
                position(5) = 228
                positione(0) = 229
                positione(1) = 230
                positione(2) = 231
                positione(3) = 232
                positione(4) = 233
                positione(5) = 234
                positione(6) = 235
            End If
            If I = 4 Then
                strSlash = "5) "
                position(0) = 236
                position(1) = 237
                position(2) = 238
                position(3) = 239
                position(4) = 240
                position(5) = 241
                positione(0) = 242
                positione(1) = 243
                positione(2) = 244
                positione(3) = 245
                positione(4) = 246
                positione(5) = 247
                positione(6) = 248
            End If
            ' All reads go through file number 1, so this sub shows whatever that open file holds
            ' at positions 184 to 248.
            FileGet(1, byt(0), position(0))
            FileGet(1, byt(1), position(1))
            FileGet(1, byt(2), position(2))
            FileGet(1, byt(3), position(3))
            FileGet(1, byt(4), position(4))
            FileGet(1, byt(5), position(5))
            FileGet(1, bytte(0), positione(0))
            FileGet(1, bytte(1), positione(1))
            FileGet(1, bytte(2), positione(2))
            FileGet(1, bytte(3), positione(3))
            FileGet(1, bytte(4), positione(4))
            FileGet(1, bytte(5), positione(5))
            FileGet(1, bytte(6), positione(6))
            ' Only the low nibble of each initials byte survives. Bytes &H05 and &H0A become &H50
            ' and &H0A, whose sum &H5A is "Z".
            byt(0) = byt(0) << 4
            byt(1) = byt(1) << 4
            byt(1) = byt(1) >> 4
            byt(2) = byt(2) << 4
            byt(3) = byt(3) << 4
            byt(3) = byt(3) >> 4
            byt(4) = byt(4) << 4
            byt(5) = byt(5) << 4
            byt(5) = byt(5) >> 4
            ' Digit weighting runs from 10,000,000 down to 10. Bytes 0,0,0,5,0,0,0 give 50000,
            ' which formats as "50,000".
            strPlayer = FormatNumber(bytte(0) * 10000000 + bytte(1) * 1000000 + bytte(2) * 100000 + bytte(3) * 10000 + bytte(4) * 1000 + bytte(5) * 100 + bytte(6) * 10, 0)
            strTemp = Chr(byt(0) + byt(1)) + Chr(byt(2) + byt(3)) + Chr(byt(4) + byt(5))
            ' "50,000" is six characters, so four spaces are prepended to reach ten.
            While Len(strPlayer) <= 9
                strPlayer = " " & strPlayer
            End While
            ' Each of the five passes writes exactly one row, so the table is the heading plus
            ' five lines.
            Console.WriteLine(strSlash & strTemp & "   " & strPlayer)
        Next
    End Sub
    ''' <summary>
    ''' Prints the BONE BUSTERS table. It follows the same read-and-decode sequence as the other
    ''' subs, so a change to the entry layout has to be made in every sub.
    ''' </summary>
    Public Sub bonebstr()
        Dim position(5) As Integer
        Dim byt(5) As Byte
        Dim strTemp As String
        Dim strPlayer As String
        Dim strSlash As String
        Dim positione(6) As Integer
        Dim bytte(6) As Byte
        strSlash = ""
        Dim I As Integer
        For I = 0 To 4
            If I = 0 Then
                ' Only this heading text distinguishes the sub's output from the other tables.
                Console.WriteLine("BONE BUSTERS")
                strSlash = "1) "
                ' Rank 1 initials come from positions 184 to 189 and its score digits from 190 to
                ' 196.
                position(0) = 184
                position(1) = 185
                position(2) = 186
                position(3) = 187
                position(4) = 188
                position(5) = 189
                positione(0) = 190
                positione(1) = 191
                positione(2) = 192
                positione(3) = 193
                positione(4) = 194
                positione(5) = 195
                positione(6) = 196
            End If
            If I = 1 Then
                strSlash = "2) "
                position(0) = 197
                position(1) = 198
                position(2) = 199
                position(3) = 200
                position(4) = 201
                position(5) = 202
                positione(0) = 203
                positione(1) = 204
                positione(2) = 205
                positione(3) = 206
                positione(4) = 207
                positione(5) = 208
                positione(6) = 209
            End If
            If I = 2 Then
                strSlash = "3) "
                position(0) = 210
                position(1) = 211
                position(2) = 212
                position(3) = 213
                position(4) = 214
                position(5) = 215
                positione(0) = 216
                positione(1) = 217
                positione(2) = 218
                positione(3) = 219
                positione(4) = 220
                positione(5) = 221
                positione(6) = 222
            End If
            If I = 3 Then
                strSlash = "4) "
                position(0) = 223
                position(1) = 224
                position(2) = 225
                position(3) = 226
                position(4) = 227
                position(5) = 228
                positione(0) = 229
                positione(1) = 230
                positione(2) = 231
                positione(3) = 232
                positione(4) = 233
                positione(5) = 234
                positione(6) = 235
            End If
            If I = 4 Then
                strSlash = "5) "
                position(0) = 236
                position(1) = 237
                position(2) = 238
                position(3) = 239
                position(4) = 240
                position(5) = 241
                positione(0) = 242
                positione(1) = 243
                positione(2) = 244
                positione(3) = 245
                positione(4) = 246
                positione(5) = 247
                positione(6) = 248
            End If
            ' The 13 reads per rank must follow the position setup above, because the arrays still
            ' hold the previous rank's positions until the matching If block runs.
            FileGet(1, byt(0), position(0))
            FileGet(1, byt(1), position(1))
            FileGet(1, byt(2), position(2))
            FileGet(1, byt(3), position(3))
            FileGet(1, byt(4), position(4))
            FileGet(1, byt(5), position(5))
            FileGet(1, bytte(0), positione(0))
            FileGet(1, bytte(1), positione(1))
            FileGet(1, bytte(2), positione(2))
            FileGet(1, bytte(3), positione(3))
            FileGet(1, bytte(4), positione(4))
            FileGet(1, bytte(5), positione(5))
            FileGet(1, bytte(6), positione(6))
            ' The odd/even pattern matters: even-indexed bytes supply the high nibble of a letter
            ' and odd-indexed bytes supply the low nibble. Swapping them would reverse the nibbles
            ' of each character.
            byt(0) = byt(0) << 4
            byt(1) = byt(1) << 4
            byt(1) = byt(1) >> 4
            byt(2) = byt(2) << 4
            byt(3) = byt(3) << 4
            byt(3) = byt(3) >> 4
            byt(4) = byt(4) << 4
            byt(5) = byt(5) << 4
            byt(5) = byt(5) >> 4
            ' All seven digit bytes read 0 give a score of 0, which formats as "0" and is padded
            ' with nine spaces.
            strPlayer = FormatNumber(bytte(0) * 10000000 + bytte(1) * 1000000 + bytte(2) * 100000 + bytte(3) * 10000 + bytte(4) * 1000 + bytte(5) * 100 + bytte(6) * 10, 0)
            strTemp = Chr(byt(0) + byt(1)) + Chr(byt(2) + byt(3)) + Chr(byt(4) + byt(5))
            ' The loop test is <= 9, so padding stops as soon as the length reaches ten.
            While Len(strPlayer) <= 9
                strPlayer = " " & strPlayer
            End While
            Console.WriteLine(strSlash & strTemp & "   " & strPlayer)
        Next
    End Sub
    ''' <summary>
    ''' Prints the ESCAPE ARTISTS table with the same fixed five-rank loop and decoding as the other
    ''' subs.
    ''' </summary>
    Public Sub bighouse()
        Dim position(5) As Integer
        Dim byt(5) As Byte
        Dim strTemp As String
        Dim strPlayer As String
        Dim strSlash As String
        Dim positione(6) As Integer
        Dim bytte(6) As Byte
        strSlash = ""
        Dim I As Integer
        For I = 0 To 4
            If I = 0 Then
                ' The heading printed above rank 1 for this table.
                Console.WriteLine("ESCAPE ARTISTS")
                strSlash = "1) "
                ' Same entry layout: six initials positions then seven score positions, stepping
                ' by 13 per rank.
                position(0) = 184
                position(1) = 185
                position(2) = 186
                position(3) = 187
                position(4) = 188
                position(5) = 189
                positione(0) = 190
                positione(1) = 191
                positione(2) = 192
                positione(3) = 193
                positione(4) = 194
                positione(5) = 195
                positione(6) = 196
            End If
            If I = 1 Then
                strSlash = "2) "
                position(0) = 197
                position(1) = 198
                position(2) = 199
                position(3) = 200
                position(4) = 201
                position(5) = 202
                positione(0) = 203
                positione(1) = 204
                positione(2) = 205
                positione(3) = 206
                positione(4) = 207
                positione(5) = 208
                positione(6) = 209
            End If
            If I = 2 Then
                strSlash = "3) "
                position(0) = 210
                position(1) = 211
                position(2) = 212
                position(3) = 213
                position(4) = 214
                position(5) = 215
                positione(0) = 216
                positione(1) = 217
                positione(2) = 218
                positione(3) = 219
                positione(4) = 220
                positione(5) = 221
                positione(6) = 222
            End If
            If I = 3 Then
                strSlash = "4) "
                position(0) = 223
                position(1) = 224
                position(2) = 225
                position(3) = 226
                position(4) = 227
                position(5) = 228
                positione(0) = 229
                positione(1) = 230
                positione(2) = 231
                positione(3) = 232
                positione(4) = 233
                positione(5) = 234
                positione(6) = 235
            End If
            If I = 4 Then
                strSlash = "5) "
                position(0) = 236
                position(1) = 237
                position(2) = 238
                position(3) = 239
                position(4) = 240
                position(5) = 241
                positione(0) = 242
                positione(1) = 243
                positione(2) = 244
                positione(3) = 245
                positione(4) = 246
                positione(5) = 247
                positione(6) = 248
            End If
            ' One byte per call from file number 1. Reads at these fixed positions do not depend
            ' on the file's current position.
            FileGet(1, byt(0), position(0))
            FileGet(1, byt(1), position(1))
            FileGet(1, byt(2), position(2))
            FileGet(1, byt(3), position(3))
            FileGet(1, byt(4), position(4))
            FileGet(1, byt(5), position(5))
            FileGet(1, bytte(0), positione(0))
            FileGet(1, bytte(1), positione(1))
            FileGet(1, bytte(2), positione(2))
            FileGet(1, bytte(3), positione(3))
            FileGet(1, bytte(4), positione(4))
            FileGet(1, bytte(5), positione(5))
            FileGet(1, bytte(6), positione(6))
            ' Merges two low nibbles into one character code per pair. For example, &H04 and &H02
            ' give &H42, "B".
            byt(0) = byt(0) << 4
            byt(1) = byt(1) << 4
            byt(1) = byt(1) >> 4
            byt(2) = byt(2) << 4
            byt(3) = byt(3) << 4
            byt(3) = byt(3) >> 4
            byt(4) = byt(4) << 4
            byt(5) = byt(5) << 4
            byt(5) = byt(5) >> 4
            ' Bytes 0,0,1,2,3,4,5 weighted from ten millions down to tens give 123450, shown as
            ' "123,450".
            strPlayer = FormatNumber(bytte(0) * 10000000 + bytte(1) * 1000000 + bytte(2) * 100000 + bytte(3) * 10000 + bytte(4) * 1000 + bytte(5) * 100 + bytte(6) * 10, 0)
            strTemp = Chr(byt(0) + byt(1)) + Chr(byt(2) + byt(3)) + Chr(byt(4) + byt(5))
            ' "123,450" is seven characters, so three spaces are prepended.
            While Len(strPlayer) <= 9
                strPlayer = " " & strPlayer
            End While
            Console.WriteLine(strSlash & strTemp & "   " & strPlayer)
        Next
    End Sub
    ''' <summary>
    ''' Prints the TELEPORT CREW table. It uses the same per-rank byte positions and decoding as the
    ''' other four subs.
    ''' </summary>
    Public Sub txsector()
        Dim position(5) As Integer
        Dim byt(5) As Byte
        Dim strTemp As String
        Dim strPlayer As String
        Dim strSlash As String
        Dim positione(6) As Integer
        Dim bytte(6) As Byte
        strSlash = ""
        Dim I As Integer
        For I = 0 To 4
            If I = 0 Then
                ' Printed once, above the first row.
                Console.WriteLine("TELEPORT CREW")
                strSlash = "1) "
                ' Rank 1 uses positions 184 to 196, and later ranks add 13 for each step.
                position(0) = 184
                position(1) = 185
                position(2) = 186
                position(3) = 187
                position(4) = 188
                position(5) = 189
                positione(0) = 190
                positione(1) = 191
                positione(2) = 192
                positione(3) = 193
                positione(4) = 194
                positione(5) = 195
                positione(6) = 196
            End If
            If I = 1 Then
                strSlash = "2) "
                position(0) = 197
                position(1) = 198
                position(2) = 199
                position(3) = 200
                position(4) = 201
                position(5) = 202
                positione(0) = 203
                positione(1) = 204
                positione(2) = 205
                positione(3) = 206
                positione(4) = 207
                positione(5) = 208
                positione(6) = 209
            End If
            If I = 2 Then
                strSlash = "3) "
                position(0) = 210
                position(1) = 211
                position(2) = 212
                position(3) = 213
                position(4) = 214
                position(5) = 215
                positione(0) = 216
                positione(1) = 217
                positione(2) = 218
                positione(3) = 219
                positione(4) = 220
                positione(5) = 221
                positione(6) = 222
            End If
            If I = 3 Then
                strSlash = "4) "
                position(0) = 223
                position(1) = 224
                position(2) = 225
                position(3) = 226
                position(4) = 227
                position(5) = 228
                positione(0) = 229
                positione(1) = 230
                positione(2) = 231
                positione(3) = 232
                positione(4) = 233
                positione(5) = 234
                positione(6) = 235
            End If
            If I = 4 Then
                strSlash = "5) "
                position(0) = 236
                position(1) = 237
                position(2) = 238
                position(3) = 239
                position(4) = 240
                position(5) = 241
                positione(0) = 242
                positione(1) = 243
                positione(2) = 244
                positione(3) = 245
                positione(4) = 246
                positione(5) = 247
                positione(6) = 248
            End If
            ' Reads the six initials bytes and then the seven score bytes of the current rank from
            ' file 1.
            FileGet(1, byt(0), position(0))
            FileGet(1, byt(1), position(1))
            FileGet(1, byt(2), position(2))
            FileGet(1, byt(3), position(3))
            FileGet(1, byt(4), position(4))
            FileGet(1, byt(5), position(5))
            FileGet(1, bytte(0), positione(0))
            FileGet(1, bytte(1), positione(1))
            FileGet(1, bytte(2), positione(2))
            FileGet(1, bytte(3), positione(3))
            FileGet(1, bytte(4), positione(4))
            FileGet(1, bytte(5), positione(5))
            FileGet(1, bytte(6), positione(6))
            ' Each resulting pair sum stays within 0..255 because one side holds only a high
            ' nibble and the other only a low nibble.
            byt(0) = byt(0) << 4
            byt(1) = byt(1) << 4
            byt(1) = byt(1) >> 4
            byt(2) = byt(2) << 4
            byt(3) = byt(3) << 4
            byt(3) = byt(3) >> 4
            byt(4) = byt(4) << 4
            byt(5) = byt(5) << 4
            byt(5) = byt(5) >> 4
            ' The largest result with every byte read as 9 is 99999990, formatted as "99,999,990".
            strPlayer = FormatNumber(bytte(0) * 10000000 + bytte(1) * 1000000 + bytte(2) * 100000 + bytte(3) * 10000 + bytte(4) * 1000 + bytte(5) * 100 + bytte(6) * 10, 0)
            strTemp = Chr(byt(0) + byt(1)) + Chr(byt(2) + byt(3)) + Chr(byt(4) + byt(5))
            ' "99,999,990" is exactly ten characters, so the loop adds no padding.
            While Len(strPlayer) <= 9
                strPlayer = " " & strPlayer
            End While
            ' Writes the rank row. The prefix runs "1) " to "5) " in pass order.
            Console.WriteLine(strSlash & strTemp & "   " & strPlayer)
        Next
    End Sub
End Module
