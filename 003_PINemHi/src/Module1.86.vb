' Prints two five-entry high-score tables read byte by byte from the file already open as number
' 1: one headed THE BEACH'S BEST and one headed REDNECK WEREWOLF. Both routines read the same
' positions, decode them the same way, and differ only in the heading they print. Each entry spans
' 13 consecutive positions, starting at 178 and stepping by 13. The first six bytes give their low
' nibbles in pairs as three name characters, and the next seven bytes each hold one score digit.
' The caller must open file 1 before calling either routine, since neither one opens or closes it.
Partial Module Module1

    ''' <summary>
    ''' Walks the five entries in rank order. For each entry it sets the positions, reads the 13
    ''' bytes, decodes the three-character name and the score, and writes one line.
    ''' </summary>
    Sub beachbms()

        Dim tmpx As String
        ' Positions of the six name bytes for the current entry, refilled on every pass of the
        ' loop.
        Dim zrpos() As Integer
        Dim zr(5) As Byte
        Dim nev As String
        ' Positions of the seven score-digit bytes, which directly follow the name bytes of the
        ' same entry.
        Dim hspos() As Integer
        Dim hs(6) As Byte
        Dim hsx As String
        Dim xx As Integer

        ReDim zrpos(5)
        ReDim hspos(6)
        tmpx = ""
        For xx = 0 To 4
            ' The heading is written only on the first pass, so it appears once above entry 1.
            If xx = 0 Then
                Console.WriteLine("THE BEACH'S BEST")
                tmpx = "1) "
                ' Entry 1 occupies positions 178 to 190, and each later branch adds 13, so entry 5
                ' ends at 242.
                zrpos(0) = 178
                zrpos(1) = 179
                zrpos(2) = 180
                zrpos(3) = 181
                zrpos(4) = 182
                zrpos(5) = 183
                hspos(0) = 184
                hspos(1) = 185
                hspos(2) = 186
                hspos(3) = 187
                hspos(4) = 188
                hspos(5) = 189
                hspos(6) = 190
            End If
            If xx = 1 Then
                tmpx = "2) "
                zrpos(0) = 191
                zrpos(1) = 192
                zrpos(2) = 193
                zrpos(3) = 194
                zrpos(4) = 195
                zrpos(5) = 196
                hspos(0) = 197
                hspos(1) = 198
                hspos(2) = 199
                hspos(3) = 200
                hspos(4) = 201
                hspos(5) = 202
                hspos(6) = 203
            End If
            If xx = 2 Then
                tmpx = "3) "
                zrpos(0) = 204
                zrpos(1) = 205
                zrpos(2) = 206
                zrpos(3) = 207
                zrpos(4) = 208
                zrpos(5) = 209
                hspos(0) = 210
                hspos(1) = 211
                hspos(2) = 212
                hspos(3) = 213
                hspos(4) = 214
                hspos(5) = 215
                hspos(6) = 216
            End If
            If xx = 3 Then
                tmpx = "4) "
                zrpos(0) = 217
                zrpos(1) = 218
                zrpos(2) = 219
                zrpos(3) = 220
                zrpos(4) = 221
                zrpos(5) = 222
                hspos(0) = 223
                hspos(1) = 224
                hspos(2) = 225
                hspos(3) = 226
                hspos(4) = 227
                hspos(5) = 228
                hspos(6) = 229
            End If
            If xx = 4 Then
                tmpx = "5) "
                zrpos(0) = 230
                zrpos(1) = 231
                zrpos(2) = 232
                zrpos(3) = 233
                zrpos(4) = 234
                zrpos(5) = 235
                hspos(0) = 236
                hspos(1) = 237
                hspos(2) = 238
                hspos(3) = 239
                hspos(4) = 240
                hspos(5) = 241
                hspos(6) = 242
            End If

            ' Each call reads one Byte from file number 1 at the given position and overwrites the
            ' value left from the previous entry.
            FileGet(1, zr(0), zrpos(0))
            FileGet(1, zr(1), zrpos(1))
            FileGet(1, zr(2), zrpos(2))
            FileGet(1, zr(3), zrpos(3))
            FileGet(1, zr(4), zrpos(4))
            FileGet(1, zr(5), zrpos(5))
            FileGet(1, hs(0), hspos(0))
            FileGet(1, hs(1), hspos(1))
            FileGet(1, hs(2), hspos(2))
            FileGet(1, hs(3), hspos(3))
            FileGet(1, hs(4), hspos(4))
            FileGet(1, hs(5), hspos(5))
            FileGet(1, hs(6), hspos(6))

            ' Byte shifts discard bits pushed past the eighth. Shifting left by 4 moves the low
            ' nibble into the high half, and shifting left then right by 4 keeps only the low
            ' nibble. For example, bytes 0x04 and 0x01 become 0x40 and 0x01, which sum to 0x41,
            ' the character code for A.
            zr(0) = zr(0) << 4
            zr(1) = zr(1) << 4
            zr(1) = zr(1) >> 4
            zr(2) = zr(2) << 4
            zr(3) = zr(3) << 4
            zr(3) = zr(3) >> 4
            zr(4) = zr(4) << 4
            zr(5) = zr(5) << 4
            zr(5) = zr(5) >> 4


            ' The seven bytes are weighted as decimal digits from ten millions down to tens, so
            ' the printed score always ends in zero. Digits 0,0,1,2,3,4,5 give 123,450.
            ' FormatNumber with zero decimals adds group separators in the current culture's
            ' style.
            hsx = FormatNumber((hs(0) * 10000000 + hs(1) * 1000000 + hs(2) * 100000 + hs(3) * 10000 + hs(4) * 1000 + hs(5) * 100 + hs(6) * 10), 0)
            ' Each pair of decoded nibbles forms one character code, giving a three-character
            ' name.
            nev = Chr(zr(0) + zr(1)) & Chr(zr(2) + zr(3)) & Chr(zr(4) + zr(5))

            ' Left-pads until the text is at least 10 characters long, so shorter scores line up
            ' on the right. "123,450" has 7 characters and gains 3 spaces, and longer text is left
            ' unchanged.
            Do While Len(hsx) <= 9
                hsx = " " & hsx
            Loop
            ' Output is the rank prefix, then the name, three spaces, and the padded score.
            Console.WriteLine(tmpx & nev & "   " & hsx)
        Next


    End Sub

    ''' <summary>
    ''' Repeats the read, decode and print steps of beachbms at the same positions under a different
    ''' heading, so any change to the entry layout has to be made in both routines.
    ''' </summary>
    Sub bubba()
        Dim tmpx As String
        Dim zrpos() As Integer
        Dim zr(5) As Byte
        Dim nev As String
        Dim hspos() As Integer
        Dim hs(6) As Byte
        Dim hsx As String
        Dim xx As Integer

        ReDim zrpos(5)
        ReDim hspos(6)
        tmpx = ""
        For xx = 0 To 4
            If xx = 0 Then
                Console.WriteLine("REDNECK WEREWOLF")
                tmpx = "1) "
                zrpos(0) = 178
                zrpos(1) = 179
                zrpos(2) = 180
                zrpos(3) = 181
                zrpos(4) = 182
                zrpos(5) = 183
                hspos(0) = 184
                hspos(1) = 185
                hspos(2) = 186
                hspos(3) = 187
                hspos(4) = 188
                hspos(5) = 189
                hspos(6) = 190
            End If
            If xx = 1 Then
                tmpx = "2) "
                zrpos(0) = 191
                zrpos(1) = 192
                zrpos(2) = 193
                zrpos(3) = 194
                zrpos(4) = 195
                zrpos(5) = 196
                hspos(0) = 197
                hspos(1) = 198
                hspos(2) = 199
                hspos(3) = 200
                hspos(4) = 201
                hspos(5) = 202
                hspos(6) = 203
            End If
            If xx = 2 Then
                tmpx = "3) "
                zrpos(0) = 204
                zrpos(1) = 205
                zrpos(2) = 206
                zrpos(3) = 207
                zrpos(4) = 208
                zrpos(5) = 209
                hspos(0) = 210
                hspos(1) = 211
                hspos(2) = 212
                hspos(3) = 213
                hspos(4) = 214
                hspos(5) = 215
                hspos(6) = 216
            End If
            If xx = 3 Then
                tmpx = "4) "
                zrpos(0) = 217
                zrpos(1) = 218
                zrpos(2) = 219
                zrpos(3) = 220
                zrpos(4) = 221
                zrpos(5) = 222
                hspos(0) = 223
                hspos(1) = 224
                hspos(2) = 225
                hspos(3) = 226
                hspos(4) = 227
                hspos(5) = 228
                hspos(6) = 229
            End If
            If xx = 4 Then
                tmpx = "5) "
                zrpos(0) = 230
                zrpos(1) = 231
                zrpos(2) = 232
                zrpos(3) = 233
                zrpos(4) = 234
                zrpos(5) = 235
                hspos(0) = 236
                hspos(1) = 237
                hspos(2) = 238
                hspos(3) = 239
                hspos(4) = 240
                hspos(5) = 241
                hspos(6) = 242
            End If

            ' Reads whatever file is open as number 1 at these positions, so which table's data
            ' appears depends only on what the caller opened beforehand.
            FileGet(1, zr(0), zrpos(0))
            FileGet(1, zr(1), zrpos(1))
            FileGet(1, zr(2), zrpos(2))
            FileGet(1, zr(3), zrpos(3))
            FileGet(1, zr(4), zrpos(4))
            FileGet(1, zr(5), zrpos(5))
            FileGet(1, hs(0), hspos(0))
            FileGet(1, hs(1), hspos(1))
            FileGet(1, hs(2), hspos(2))
            FileGet(1, hs(3), hspos(3))
            FileGet(1, hs(4), hspos(4))
            FileGet(1, hs(5), hspos(5))
            FileGet(1, hs(6), hspos(6))

            ' Same nibble extraction as in beachbms: bytes 0, 2 and 4 supply the high half of each
            ' character, and bytes 1, 3 and 5 supply the low half.
            zr(0) = zr(0) << 4
            zr(1) = zr(1) << 4
            zr(1) = zr(1) >> 4
            zr(2) = zr(2) << 4
            zr(3) = zr(3) << 4
            zr(3) = zr(3) >> 4
            zr(4) = zr(4) << 4
            zr(5) = zr(5) << 4
            zr(5) = zr(5) >> 4


            hsx = FormatNumber((hs(0) * 10000000 + hs(1) * 1000000 + hs(2) * 100000 + hs(3) * 10000 + hs(4) * 1000 + hs(5) * 100 + hs(6) * 10), 0)
            nev = Chr(zr(0) + zr(1)) & Chr(zr(2) + zr(3)) & Chr(zr(4) + zr(5))

            ' Pads the score to at least 10 characters so the right-aligned scores line up under
            ' the name column.
            Do While Len(hsx) <= 9
                hsx = " " & hsx
            Loop
            Console.WriteLine(tmpx & nev & "   " & hsx)
        Next
    End Sub

End Module
