' Prints five-entry ranking tables read directly from the data file already open as file number 1,
' with one subroutine per table layout. Each subroutine walks the entries in order and loads that
' entry's fixed byte positions. It reads one byte per position with FileGet, rebuilds three
' initials from pairs of low nibbles, and builds a score by treating each score byte as one
' decimal digit. The open file handle is the only state the subroutines share, so the caller must
' open file 1 before calling any of them. The layouts differ only in the heading, the starting
' position and whether a score has six or seven digit bytes.
Partial Module Module1
    ''' <summary>
    ''' Each of the five entries takes 13 consecutive bytes, six name bytes then seven score bytes.
    ''' The table starts at position 184, so entry n begins at 184 + 13*n and the last entry ends at
    ''' 248.
    ''' </summary>
    Public Sub sprbreak()
        Dim prefix, score, initials As String
        ' Array bounds are upper indices, so namePos holds six positions and scorePos seven. Both
        ' arrays are rewritten for every entry before any read.
        Dim namePos(5), scorePos(6) As Integer
        ' FileGet fills these by reference, and the variable's type decides how much is read, so
        ' declaring them Byte makes each call read exactly one byte.
        Dim nameBytes(5), scoreBytes(6) As Byte
        Dim x As Integer

        ' Every pass overwrites this, because each value of x from 0 to 4 has its own branch that
        ' sets it.
        prefix = ""
        ' Five entries, ranks 1 to 5; x selects which block of positions the If chain loads.
        For x = 0 To 4
            If x = 0 Then
                ' The heading is printed once, on the first pass, ahead of the first entry.
                Console.WriteLine("PARTY ANIMALS")
                ' Chr(49) through Chr(53) are the characters 1 to 5, giving rank labels such as
                ' "1) ".
                prefix = Chr(49) & ") "

                ' Positions for the first entry; each later branch repeats the same pattern
                ' shifted by 13.
                namePos(0) = 184
                namePos(1) = 185
                namePos(2) = 186
                namePos(3) = 187
                namePos(4) = 188
                namePos(5) = 189

                ' Score digit bytes follow the name bytes directly, most significant digit first.
                scorePos(0) = 190
                scorePos(1) = 191
                scorePos(2) = 192
                scorePos(3) = 193
                scorePos(4) = 194
                scorePos(5) = 195
                scorePos(6) = 196
            End If
            If x = 1 Then
                prefix = Chr(50) & ") "
                namePos(0) = 197
                namePos(1) = 198
                namePos(2) = 199
                namePos(3) = 200
                namePos(4) = 201
                namePos(5) = 202

                scorePos(0) = 203
                scorePos(1) = 204
                scorePos(2) = 205
                scorePos(3) = 206
                scorePos(4) = 207
                scorePos(5) = 208
                scorePos(6) = 209
            End If
            If x = 2 Then
                prefix = Chr(51) & ") "
                namePos(0) = 210
                namePos(1) = 211
                namePos(2) = 212
                namePos(3) = 213
                namePos(4) = 214
                namePos(5) = 215

                scorePos(0) = 216
                scorePos(1) = 217
                scorePos(2) = 218
                scorePos(3) = 219
                scorePos(4) = 220
                scorePos(5) = 221
                scorePos(6) = 222
            End If
            If x = 3 Then
                prefix = Chr(52) & ") "
                namePos(0) = 223
                namePos(1) = 224
                namePos(2) = 225
                namePos(3) = 226
                namePos(4) = 227
                namePos(5) = 228

                scorePos(0) = 229
                scorePos(1) = 230
                scorePos(2) = 231
                scorePos(3) = 232
                scorePos(4) = 233
                scorePos(5) = 234
                scorePos(6) = 235
            End If
            If x = 4 Then
                prefix = Chr(53) & ") "
                namePos(0) = 236
                namePos(1) = 237
                namePos(2) = 238
                namePos(3) = 239
                namePos(4) = 240
                namePos(5) = 241

                scorePos(0) = 242
                scorePos(1) = 243
                scorePos(2) = 244
                scorePos(3) = 245
                scorePos(4) = 246
                scorePos(5) = 247
                scorePos(6) = 248
            End If

            ' Positions are 1-based and each call reads one byte from file number 1, which must
            ' already be open before this runs.
            FileGet(1, nameBytes(0), namePos(0))
            FileGet(1, nameBytes(1), namePos(1))
            FileGet(1, nameBytes(2), namePos(2))
            FileGet(1, nameBytes(3), namePos(3))
            FileGet(1, nameBytes(4), namePos(4))
            FileGet(1, nameBytes(5), namePos(5))

            ' Score bytes are read in the order they are weighted below, so scoreBytes(0) is the
            ' highest digit.
            FileGet(1, scoreBytes(0), scorePos(0))
            FileGet(1, scoreBytes(1), scorePos(1))
            FileGet(1, scoreBytes(2), scorePos(2))
            FileGet(1, scoreBytes(3), scorePos(3))
            FileGet(1, scoreBytes(4), scorePos(4))
            FileGet(1, scoreBytes(5), scorePos(5))
            FileGet(1, scoreBytes(6), scorePos(6))

            ' Shifts on a Byte drop the bits pushed out of the top instead of overflowing, so << 4
            ' keeps only the low nibble and moves it into the high half. The partner byte is
            ' shifted up and back down, which leaves only its low nibble. Adding the pair forms
            ' one character code from two low nibbles: low nibbles 4 and 1 give 64 + 1 = 65, the
            ' letter A.
            nameBytes(0) = nameBytes(0) << 4
            nameBytes(1) = nameBytes(1) << 4
            nameBytes(1) = nameBytes(1) >> 4
            ' The same pairing builds the second and third characters: even indices supply the
            ' high half and odd indices the low half.
            nameBytes(2) = nameBytes(2) << 4
            nameBytes(3) = nameBytes(3) << 4
            nameBytes(3) = nameBytes(3) >> 4
            nameBytes(4) = nameBytes(4) << 4
            nameBytes(5) = nameBytes(5) << 4
            nameBytes(5) = nameBytes(5) >> 4

            ' Each score byte is weighted as a decimal digit, and the last digit is multiplied by
            ' 10, so every displayed score ends in 0. For bytes 0,1,2,3,4,5,6 the sum is 1,000,000
            ' + 200,000 + 30,000 + 4,000 + 500 + 60 = 1,234,560. FormatNumber with zero decimals
            ' adds the culture's digit grouping. A byte above 9 is not rejected and carries into
            ' the next higher digit.
            score = FormatNumber(scoreBytes(0) * 10000000 + scoreBytes(1) * 1000000 + _
            scoreBytes(2) * 100000 + scoreBytes(3) * 10000 + scoreBytes(4) * 1000 + scoreBytes(5) * 100 + scoreBytes(6) * 10, 0)

            ' Each sum stays within 0 to 255, because the high half contributes at most 240 and
            ' the low half at most 15, so Chr always receives a single-byte code.
            initials = Chr(nameBytes(0) + nameBytes(1)) & _
                      Chr(nameBytes(2) + nameBytes(3)) & _
                      Chr(nameBytes(4) + nameBytes(5))

            ' Left-pads with spaces until the text is at least 10 characters, which right-aligns
            ' the score. A 9-character score such as 1,234,560 gets one space, and a zero score,
            ' formatted as 0, gets nine. Longer text is left unchanged.
            Do While Len(score) <= 9 : score = " " & score : Loop

            ' Three spaces separate the initials from the padded score, so each line reads rank
            ' label, three initials, right-aligned score.
            Console.WriteLine(prefix & initials & "   " & score)
        Next
    End Sub

    ''' <summary>
    ''' Uses the same decoding as sprbreak, but the table starts six bytes earlier: entry n starts
    ''' at 178 + 13*n, and the last score byte is 242.
    ''' </summary>
    Public Sub mntecrlo()
        Dim prefix, score, initials As String
        Dim namePos(5), scorePos(6) As Integer
        Dim nameBytes(5), scoreBytes(6) As Byte
        Dim x As Integer

        prefix = ""
        For x = 0 To 4
            If x = 0 Then
                Console.WriteLine("HIGH ROLLERS")
                prefix = Chr(49) & ") "

                ' First entry: name bytes at 178..183, score bytes at 184..190.
                namePos(0) = 178
                namePos(1) = 179
                namePos(2) = 180
                namePos(3) = 181
                namePos(4) = 182
                namePos(5) = 183

                scorePos(0) = 184
                scorePos(1) = 185
                scorePos(2) = 186
                scorePos(3) = 187
                scorePos(4) = 188
                scorePos(5) = 189
                scorePos(6) = 190
            End If
            If x = 1 Then
                prefix = Chr(50) & ") "
                namePos(0) = 191
                namePos(1) = 192
                namePos(2) = 193
                namePos(3) = 194
                namePos(4) = 195
                namePos(5) = 196

                scorePos(0) = 197
                scorePos(1) = 198
                scorePos(2) = 199
                scorePos(3) = 200
                scorePos(4) = 201
                scorePos(5) = 202
                scorePos(6) = 203
            End If
            If x = 2 Then
                prefix = Chr(51) & ") "
                namePos(0) = 204
                namePos(1) = 205
                namePos(2) = 206
                namePos(3) = 207
                namePos(4) = 208
                namePos(5) = 209

                scorePos(0) = 210
                scorePos(1) = 211
                scorePos(2) = 212
                scorePos(3) = 213
                scorePos(4) = 214
                scorePos(5) = 215
                scorePos(6) = 216
            End If
            If x = 3 Then
                prefix = Chr(52) & ") "
                namePos(0) = 217
                namePos(1) = 218
                namePos(2) = 219
                namePos(3) = 220
                namePos(4) = 221
                namePos(5) = 222

                scorePos(0) = 223
                scorePos(1) = 224
                scorePos(2) = 225
                scorePos(3) = 226
                scorePos(4) = 227
                scorePos(5) = 228
                scorePos(6) = 229
            End If
            If x = 4 Then
                prefix = Chr(53) & ") "
                namePos(0) = 230
                namePos(1) = 231
                namePos(2) = 232
                namePos(3) = 233
                namePos(4) = 234
                namePos(5) = 235

                scorePos(0) = 236
                scorePos(1) = 237
                scorePos(2) = 238
                scorePos(3) = 239
                scorePos(4) = 240
                scorePos(5) = 241
                scorePos(6) = 242
            End If

            ' The reads run only after the whole If chain, so they use the positions from
            ' whichever branch matched this x.
            FileGet(1, nameBytes(0), namePos(0))
            FileGet(1, nameBytes(1), namePos(1))
            FileGet(1, nameBytes(2), namePos(2))
            FileGet(1, nameBytes(3), namePos(3))
            FileGet(1, nameBytes(4), namePos(4))
            FileGet(1, nameBytes(5), namePos(5))

            FileGet(1, scoreBytes(0), scorePos(0))
            FileGet(1, scoreBytes(1), scorePos(1))
            FileGet(1, scoreBytes(2), scorePos(2))
            FileGet(1, scoreBytes(3), scorePos(3))
            FileGet(1, scoreBytes(4), scorePos(4))
            FileGet(1, scoreBytes(5), scorePos(5))
            FileGet(1, scoreBytes(6), scorePos(6))

            ' Even indices give the high half and odd indices the low half of each character code,
            ' as in sprbreak.
            nameBytes(0) = nameBytes(0) << 4
            nameBytes(1) = nameBytes(1) << 4
            nameBytes(1) = nameBytes(1) >> 4
            nameBytes(2) = nameBytes(2) << 4
            nameBytes(3) = nameBytes(3) << 4
            nameBytes(3) = nameBytes(3) >> 4
            nameBytes(4) = nameBytes(4) << 4
            nameBytes(5) = nameBytes(5) << 4
            nameBytes(5) = nameBytes(5) >> 4

            ' Seven digit bytes are weighted from ten million down to ten, and each Byte operand
            ' widens to Integer against the literal. With every byte 9 the result is 99,999,990.
            score = FormatNumber(scoreBytes(0) * 10000000 + scoreBytes(1) * 1000000 + scoreBytes(2) * 100000 + scoreBytes(3) * 10000 + scoreBytes(4) * 1000 + scoreBytes(5) * 100 + scoreBytes(6) * 10, 0)

            initials = Chr(nameBytes(0) + nameBytes(1)) & _
              Chr(nameBytes(2) + nameBytes(3)) & _
              Chr(nameBytes(4) + nameBytes(5))

            ' Pads to the same 10-character width used by every other table in this module.
            Do While Len(score) <= 9 : score = " " & score : Loop

            Console.WriteLine(prefix & initials & "   " & score)
        Next
    End Sub

    ''' <summary>
    ''' Unlike the other tables, an entry here has six score bytes, so it spans 12 bytes. Entry n
    ''' starts at 187 + 12*n, and the last byte read is 246.
    ''' </summary>
    Public Sub raven()
        Dim prefix, score, initials As String
        ' scorePos and scoreBytes have upper bound 5 here, one element fewer than in the other
        ' subroutines, and the weighting below must stay in step with that count.
        Dim namePos(5), scorePos(5) As Integer
        Dim nameBytes(5), scoreBytes(5) As Byte
        Dim x As Integer

        prefix = ""
        For x = 0 To 4
            If x = 0 Then
                Console.WriteLine("TOP COMMANDOS")
                prefix = Chr(49) & ") "

                namePos(0) = 187
                namePos(1) = 188
                namePos(2) = 189
                namePos(3) = 190
                namePos(4) = 191
                namePos(5) = 192

                ' The score starts right after the six name bytes, at 193, and each later entry
                ' shifts by 12 rather than 13.
                scorePos(0) = 193
                scorePos(1) = 194
                scorePos(2) = 195
                scorePos(3) = 196
                scorePos(4) = 197
                scorePos(5) = 198
            End If
            If x = 1 Then
                prefix = Chr(50) & ") "
                namePos(0) = 199
                namePos(1) = 200
                namePos(2) = 201
                namePos(3) = 202
                namePos(4) = 203
                namePos(5) = 204

                scorePos(0) = 205
                scorePos(1) = 206
                scorePos(2) = 207
                scorePos(3) = 208
                scorePos(4) = 209
                scorePos(5) = 210
            End If
            If x = 2 Then
                prefix = Chr(51) & ") "
                namePos(0) = 211
                namePos(1) = 212
                namePos(2) = 213
                namePos(3) = 214
                namePos(4) = 215
                namePos(5) = 216

                scorePos(0) = 217
                scorePos(1) = 218
                scorePos(2) = 219
                scorePos(3) = 220
                scorePos(4) = 221
                scorePos(5) = 222
            End If
            If x = 3 Then
                prefix = Chr(52) & ") "
                namePos(0) = 223
                namePos(1) = 224
                namePos(2) = 225
                namePos(3) = 226
                namePos(4) = 227
                namePos(5) = 228

                scorePos(0) = 229
                scorePos(1) = 230
                scorePos(2) = 231
                scorePos(3) = 232
                scorePos(4) = 233
                scorePos(5) = 234
            End If
            If x = 4 Then
                prefix = Chr(53) & ") "
                namePos(0) = 235
                namePos(1) = 236
                namePos(2) = 237
                namePos(3) = 238
                namePos(4) = 239
                namePos(5) = 240

                scorePos(0) = 241
                scorePos(1) = 242
                scorePos(2) = 243
                scorePos(3) = 244
                scorePos(4) = 245
                scorePos(5) = 246
            End If

            FileGet(1, nameBytes(0), namePos(0))
            FileGet(1, nameBytes(1), namePos(1))
            FileGet(1, nameBytes(2), namePos(2))
            FileGet(1, nameBytes(3), namePos(3))
            FileGet(1, nameBytes(4), namePos(4))
            FileGet(1, nameBytes(5), namePos(5))

            ' Only six score reads happen here, since this subroutine has no scoreBytes(6).
            FileGet(1, scoreBytes(0), scorePos(0))
            FileGet(1, scoreBytes(1), scorePos(1))
            FileGet(1, scoreBytes(2), scorePos(2))
            FileGet(1, scoreBytes(3), scorePos(3))
            FileGet(1, scoreBytes(4), scorePos(4))
            FileGet(1, scoreBytes(5), scorePos(5))

            nameBytes(0) = nameBytes(0) << 4
            nameBytes(1) = nameBytes(1) << 4
            nameBytes(1) = nameBytes(1) >> 4
            nameBytes(2) = nameBytes(2) << 4
            nameBytes(3) = nameBytes(3) << 4
            nameBytes(3) = nameBytes(3) >> 4
            nameBytes(4) = nameBytes(4) << 4
            nameBytes(5) = nameBytes(5) << 4
            nameBytes(5) = nameBytes(5) >> 4

            ' With one digit fewer, the weights start at one million, so the highest possible
            ' score is ten times lower. Bytes 1,2,3,4,5,6 give 1,000,000 + 200,000 + 30,000 +
            ' 4,000 + 500 + 60 = 1,234,560.
            score = FormatNumber(scoreBytes(0) * 1000000 + scoreBytes(1) * 100000 + _
            scoreBytes(2) * 10000 + scoreBytes(3) * 1000 + scoreBytes(4) * 100 + scoreBytes(5) * 10, 0)

            initials = Chr(nameBytes(0) + nameBytes(1)) & _
                      Chr(nameBytes(2) + nameBytes(3)) & _
                      Chr(nameBytes(4) + nameBytes(5))

            ' A full six-digit score such as 9,999,990 is 9 characters long and gets one leading
            ' space.
            Do While Len(score) <= 9 : score = " " & score : Loop

            Console.WriteLine(prefix & initials & "   " & score)
        Next
    End Sub

    ''' <summary>
    ''' The byte layout is identical to mntecrlo and goldwing, starting at 178 with 13 bytes per
    ''' entry; only the heading differs.
    ''' </summary>
    Public Sub hlywoodh()
        Dim prefix, score, initials As String
        Dim namePos(5), scorePos(6) As Integer
        Dim nameBytes(5), scoreBytes(6) As Byte
        Dim x As Integer

        prefix = ""
        For x = 0 To 4
            If x = 0 Then
                Console.WriteLine("HOLLYWOOD'S FINEST")
                prefix = Chr(49) & ") "

                ' Entries sit back to back: this entry's last score byte is 190, and the next
                ' entry starts at 191.
                namePos(0) = 178
                namePos(1) = 179
                namePos(2) = 180
                namePos(3) = 181
                namePos(4) = 182
                namePos(5) = 183

                scorePos(0) = 184
                scorePos(1) = 185
                scorePos(2) = 186
                scorePos(3) = 187
                scorePos(4) = 188
                scorePos(5) = 189
                scorePos(6) = 190
            End If
            If x = 1 Then
                prefix = Chr(50) & ") "
                namePos(0) = 191
                namePos(1) = 192
                namePos(2) = 193
                namePos(3) = 194
                namePos(4) = 195
                namePos(5) = 196

                scorePos(0) = 197
                scorePos(1) = 198
                scorePos(2) = 199
                scorePos(3) = 200
                scorePos(4) = 201
                scorePos(5) = 202
                scorePos(6) = 203
            End If

            If x = 2 Then
                prefix = Chr(51) & ") "
                namePos(0) = 204
                namePos(1) = 205
                namePos(2) = 206
                namePos(3) = 207
                namePos(4) = 208
                namePos(5) = 209

                scorePos(0) = 210
                scorePos(1) = 211
                scorePos(2) = 212
                scorePos(3) = 213
                scorePos(4) = 214
                scorePos(5) = 215
                scorePos(6) = 216
            End If
            If x = 3 Then
                prefix = Chr(52) & ") "
                namePos(0) = 217
                namePos(1) = 218
                namePos(2) = 219
                namePos(3) = 220
                namePos(4) = 221
                namePos(5) = 222

                scorePos(0) = 223
                scorePos(1) = 224
                scorePos(2) = 225
                scorePos(3) = 226
                scorePos(4) = 227
                scorePos(5) = 228
                scorePos(6) = 229
            End If
            If x = 4 Then
                prefix = Chr(53) & ") "
                namePos(0) = 230
                namePos(1) = 231
                namePos(2) = 232
                namePos(3) = 233
                namePos(4) = 234
                namePos(5) = 235

                scorePos(0) = 236
                scorePos(1) = 237
                scorePos(2) = 238
                scorePos(3) = 239
                scorePos(4) = 240
                scorePos(5) = 241
                scorePos(6) = 242
            End If

            ' Each entry takes six name reads and seven score reads, so the whole table makes 65
            ' single-byte reads.
            FileGet(1, nameBytes(0), namePos(0))
            FileGet(1, nameBytes(1), namePos(1))
            FileGet(1, nameBytes(2), namePos(2))
            FileGet(1, nameBytes(3), namePos(3))
            FileGet(1, nameBytes(4), namePos(4))
            FileGet(1, nameBytes(5), namePos(5))

            FileGet(1, scoreBytes(0), scorePos(0))
            FileGet(1, scoreBytes(1), scorePos(1))
            FileGet(1, scoreBytes(2), scorePos(2))
            FileGet(1, scoreBytes(3), scorePos(3))
            FileGet(1, scoreBytes(4), scorePos(4))
            FileGet(1, scoreBytes(5), scorePos(5))
            FileGet(1, scoreBytes(6), scorePos(6))

            nameBytes(0) = nameBytes(0) << 4
            nameBytes(1) = nameBytes(1) << 4
            nameBytes(1) = nameBytes(1) >> 4
            nameBytes(2) = nameBytes(2) << 4
            nameBytes(3) = nameBytes(3) << 4
            nameBytes(3) = nameBytes(3) >> 4
            nameBytes(4) = nameBytes(4) << 4
            nameBytes(5) = nameBytes(5) << 4
            nameBytes(5) = nameBytes(5) >> 4

            ' Weights run from 10,000,000 down to 10. Entries are packed with no gap, so if the
            ' digit count changes, the positions above must change with it.
            score = FormatNumber(scoreBytes(0) * 10000000 + scoreBytes(1) * 1000000 + _
              scoreBytes(2) * 100000 + scoreBytes(3) * 10000 + scoreBytes(4) * 1000 + scoreBytes(5) * 100 + scoreBytes(6) * 10, 0)

            initials = Chr(nameBytes(0) + nameBytes(1)) & _
               Chr(nameBytes(2) + nameBytes(3)) & _
               Chr(nameBytes(4) + nameBytes(5))

            Do While Len(score) <= 9 : score = " " & score : Loop

            Console.WriteLine(prefix & initials & "   " & score)
        Next
    End Sub

    ''' <summary>
    ''' Uses the same positions and decoding as hlywoodh and mntecrlo, under its own heading.
    ''' </summary>
    Public Sub goldwing()
        Dim prefix, score, initials As String
        Dim namePos(5), scorePos(6) As Integer
        Dim nameBytes(5), scoreBytes(6) As Byte
        Dim x As Integer

        prefix = ""
        For x = 0 To 4
            If x = 0 Then
                Console.WriteLine("SQUADRON LEADERS")
                prefix = Chr(49) & ") "

                ' First entry: name bytes at 178..183, score bytes at 184..190.
                namePos(0) = 178
                namePos(1) = 179
                namePos(2) = 180
                namePos(3) = 181
                namePos(4) = 182
                namePos(5) = 183

                scorePos(0) = 184
                scorePos(1) = 185
                scorePos(2) = 186
                scorePos(3) = 187
                scorePos(4) = 188
                scorePos(5) = 189
                scorePos(6) = 190
            End If
            If x = 1 Then
                prefix = Chr(50) & ") "
                namePos(0) = 191
                namePos(1) = 192
                namePos(2) = 193
                namePos(3) = 194
                namePos(4) = 195
                namePos(5) = 196

                scorePos(0) = 197
                scorePos(1) = 198
                scorePos(2) = 199
                scorePos(3) = 200
                scorePos(4) = 201
                scorePos(5) = 202
                scorePos(6) = 203
            End If
            If x = 2 Then
                prefix = Chr(51) & ") "
                namePos(0) = 204
                namePos(1) = 205
                namePos(2) = 206
                namePos(3) = 207
                namePos(4) = 208
                namePos(5) = 209

                scorePos(0) = 210
                scorePos(1) = 211
                scorePos(2) = 212
                scorePos(3) = 213
                scorePos(4) = 214
                scorePos(5) = 215
                scorePos(6) = 216
            End If
            If x = 3 Then
                prefix = Chr(52) & ") "
                namePos(0) = 217
                namePos(1) = 218
                namePos(2) = 219
                namePos(3) = 220
                namePos(4) = 221
                namePos(5) = 222

                scorePos(0) = 223
                scorePos(1) = 224
                scorePos(2) = 225
                scorePos(3) = 226
                scorePos(4) = 227
                scorePos(5) = 228
                scorePos(6) = 229
            End If
            If x = 4 Then
                prefix = Chr(53) & ") "
                namePos(0) = 230
                namePos(1) = 231
                namePos(2) = 232
                namePos(3) = 233
                namePos(4) = 234
                namePos(5) = 235

                scorePos(0) = 236
                scorePos(1) = 237
                scorePos(2) = 238
                scorePos(3) = 239
                scorePos(4) = 240
                scorePos(5) = 241
                scorePos(6) = 242
            End If

            FileGet(1, nameBytes(0), namePos(0))
            FileGet(1, nameBytes(1), namePos(1))
            FileGet(1, nameBytes(2), namePos(2))
            FileGet(1, nameBytes(3), namePos(3))
            FileGet(1, nameBytes(4), namePos(4))
            FileGet(1, nameBytes(5), namePos(5))

            FileGet(1, scoreBytes(0), scorePos(0))
            FileGet(1, scoreBytes(1), scorePos(1))
            FileGet(1, scoreBytes(2), scorePos(2))
            FileGet(1, scoreBytes(3), scorePos(3))
            FileGet(1, scoreBytes(4), scorePos(4))
            FileGet(1, scoreBytes(5), scorePos(5))
            FileGet(1, scoreBytes(6), scorePos(6))

            nameBytes(0) = nameBytes(0) << 4
            nameBytes(1) = nameBytes(1) << 4
            nameBytes(1) = nameBytes(1) >> 4
            nameBytes(2) = nameBytes(2) << 4
            nameBytes(3) = nameBytes(3) << 4
            nameBytes(3) = nameBytes(3) >> 4
            nameBytes(4) = nameBytes(4) << 4
            nameBytes(5) = nameBytes(5) << 4
            nameBytes(5) = nameBytes(5) >> 4

            ' If every digit byte is zero, the sum is 0, and the padding below turns it into nine
            ' spaces followed by 0.
            score = FormatNumber(scoreBytes(0) * 10000000 + scoreBytes(1) * 1000000 + _
              scoreBytes(2) * 100000 + scoreBytes(3) * 10000 + scoreBytes(4) * 1000 + scoreBytes(5) * 100 + scoreBytes(6) * 10, 0)

            initials = Chr(nameBytes(0) + nameBytes(1)) & _
               Chr(nameBytes(2) + nameBytes(3)) & _
               Chr(nameBytes(4) + nameBytes(5))

            Do While Len(score) <= 9 : score = " " & score : Loop

            ' Writes one line per entry and returns nothing. Every FileGet above passes an
            ' explicit position, so the file position left after the last read does not affect the
            ' next entry.
            Console.WriteLine(prefix & initials & "   " & score)
        Next
    End Sub
End Module
