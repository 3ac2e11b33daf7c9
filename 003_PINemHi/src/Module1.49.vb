' Prints high-score tables and single top scores taken as raw bytes from whatever file is open as
' file number 1, so the caller must open that file before calling any of these subs. The five
' table subs share one pattern. For each of five entries they load the byte positions of a
' three-character name and of a score, then read each byte with FileGet. Each name character is
' rebuilt from the low nibbles of two bytes, and the score is built from one decimal digit per
' byte. The last two subs read one six-digit score and print it under a heading.
Option Explicit On

Partial Module Module1

    ''' <summary>
    ''' Prints three wrestler rows and then two tag-team rows. Each row is the rank, a
    ''' three-character name, three spaces and a right-aligned score. Every entry spans twelve
    ''' consecutive bytes: six name bytes followed by six score bytes.
    ''' </summary>
    Public Sub tagteam()
        Dim name As String
        Dim person As String
        ' Six name bytes; the pairs (0,1), (2,3) and (4,5) each yield one character.
        Dim check(5) As Byte
        ' stp holds the file positions of the name bytes and fon those of the score bytes; both
        ' are reloaded on every pass of the loop.
        Dim stp(5) As Integer
        Dim fin As String
        ' Score digits, most significant first.
        Dim fig(5) As Byte
        Dim fon(5) As Integer

        name = ""

        ' Entries are not read in file order: the second and third wrestler entries start at 217
        ' and 229, while the first tag-team entry starts at 199, between the first and second
        ' wrestler entries.
        For p = 0 To 4
            If p = 0 Then
                Console.WriteLine("TOP WRESTLERS")
                name = "1) "
                stp(0) = 187 : stp(1) = 188 : stp(2) = 189 : stp(3) = 190 : stp(4) = 191 : stp(5) = 192
                fon(0) = 193 : fon(1) = 194 : fon(2) = 195 : fon(3) = 196 : fon(4) = 197 : fon(5) = 198
            End If
            If p = 1 Then
                name = "2) "
                stp(0) = 217 : stp(1) = 218 : stp(2) = 219 : stp(3) = 220 : stp(4) = 221 : stp(5) = 222
                fon(0) = 223 : fon(1) = 224 : fon(2) = 225 : fon(3) = 226 : fon(4) = 227 : fon(5) = 228
            End If
            If p = 2 Then
                name = "3) "
                stp(0) = 229 : stp(1) = 230 : stp(2) = 231 : stp(3) = 232 : stp(4) = 233 : stp(5) = 234
                fon(0) = 235 : fon(1) = 236 : fon(2) = 237 : fon(3) = 238 : fon(4) = 239 : fon(5) = 240
            End If
            ' The blank line and second heading are printed only on this pass, so the two tag-team
            ' rows appear under their own title after the wrestler rows.
            If p = 3 Then
                Console.WriteLine()
                Console.WriteLine("TOP TAG TEAMS")
                name = "1) "
                stp(0) = 199 : stp(1) = 200 : stp(2) = 201 : stp(3) = 202 : stp(4) = 203 : stp(5) = 204
                fon(0) = 205 : fon(1) = 206 : fon(2) = 207 : fon(3) = 208 : fon(4) = 209 : fon(5) = 210
            End If
            If p = 4 Then
                name = "2) "
                stp(0) = 241 : stp(1) = 242 : stp(2) = 243 : stp(3) = 244 : stp(4) = 245 : stp(5) = 246
                fon(0) = 247 : fon(1) = 248 : fon(2) = 249 : fon(3) = 250 : fon(4) = 251 : fon(5) = 252
            End If
            ' Each call reads one Byte from the position in its third argument. Because every call
            ' names its own position, the order of the reads does not affect the values.
            FileGet(1, check(0), stp(0))
            FileGet(1, check(1), stp(1))
            FileGet(1, check(2), stp(2))
            FileGet(1, check(3), stp(3))
            FileGet(1, check(4), stp(4))
            FileGet(1, check(5), stp(5))

            FileGet(1, fig(0), fon(0))
            FileGet(1, fig(1), fon(1))
            FileGet(1, fig(2), fon(2))
            FileGet(1, fig(3), fon(3))
            FileGet(1, fig(4), fon(4))
            FileGet(1, fig(5), fon(5))

            '   SPLIT TOP NIBBLE
            check(0) = check(0) << 4
            ' Bits shifted out of a Byte are discarded. Shifting left by four therefore drops the
            ' high nibble, and the right shift that follows leaves only the original low nibble.
            ' The even-indexed bytes instead keep their low nibble in the high position.
            check(1) = check(1) << 4
            check(1) = check(1) >> 4
            check(2) = check(2) << 4
            check(3) = check(3) << 4
            check(3) = check(3) >> 4
            check(4) = check(4) << 4
            check(5) = check(5) << 4
            check(5) = check(5) >> 4

            ' Each score byte is one decimal digit, with fig(0) as the millions; the ones place is
            ' always zero because the last byte is weighted by ten. Example: bytes 1,2,3,4,5,6
            ' give 1234560, shown as 1,234,560 with the current culture's group separator. A byte
            ' above 9 carries into the next place rather than failing.
            person = FormatNumber(fig(0) * 1000000 + fig(1) * 100000 + fig(2) * 10000 + fig(3) * 1000 + fig(4) * 100 + fig(5) * 10, 0)

            ' Example: bytes 0x34 and 0x31 become 0x40 and 0x01, whose sum 0x41 is 65, so Chr
            ' gives A. Each half is at most 0xF0 or 0x0F, so the sum never exceeds 255.
            fin = Chr(check(0) + check(1)) & Chr(check(2) + check(3)) & Chr(check(4) + check(5))

            ' Left-pads with spaces until the text is ten characters long so the scores line up on
            ' the right; text already longer than nine characters is printed unchanged.
            Do While Len(person) <= 9
                person = " " & person
            Loop


            ' The rank prefix in name is the only per-entry text besides the decoded name and
            ' score.
            Console.WriteLine(name & fin & "   " & person)

        Next p

    End Sub

    ''' <summary>
    ''' Prints five rows under one heading with the same name decoding as tagteam, but with seven
    ''' score bytes per entry. Each entry therefore spans thirteen consecutive bytes, starting at
    ''' 178 and stepping by thirteen, in ascending order.
    ''' </summary>
    Public Sub genesis()
        Dim name As String
        Dim person As String
        Dim check(5) As Byte
        Dim stp(5) As Integer
        Dim fin As String
        ' Seven score digits here, one more than in the other tables, so fig and fon go up to
        ' index 6.
        Dim fig(6) As Byte
        Dim fon(6) As Integer

        name = ""

        For p = 0 To 4
            If p = 0 Then
                Console.WriteLine("MAD SCIENTISTS")
                name = "1) "
                stp(0) = 178 : stp(1) = 179 : stp(2) = 180 : stp(3) = 181 : stp(4) = 182 : stp(5) = 183
                fon(0) = 184 : fon(1) = 185 : fon(2) = 186 : fon(3) = 187 : fon(4) = 188 : fon(5) = 189 : fon(6) = 190
            End If
            If p = 1 Then
                name = "2) "
                stp(0) = 191 : stp(1) = 192 : stp(2) = 193 : stp(3) = 194 : stp(4) = 195 : stp(5) = 196
                fon(0) = 197 : fon(1) = 198 : fon(2) = 199 : fon(3) = 200 : fon(4) = 201 : fon(5) = 202 : fon(6) = 203
            End If
            If p = 2 Then
                name = "3) "
                stp(0) = 204 : stp(1) = 205 : stp(2) = 206 : stp(3) = 207 : stp(4) = 208 : stp(5) = 209
                fon(0) = 210 : fon(1) = 211 : fon(2) = 212 : fon(3) = 213 : fon(4) = 214 : fon(5) = 215 : fon(6) = 216
            End If
            If p = 3 Then
                name = "4) "
                stp(0) = 217 : stp(1) = 218 : stp(2) = 219 : stp(3) = 220 : stp(4) = 221 : stp(5) = 222
                fon(0) = 223 : fon(1) = 224 : fon(2) = 225 : fon(3) = 226 : fon(4) = 227 : fon(5) = 228 : fon(6) = 229
            End If
            If p = 4 Then
                name = "5) "
                stp(0) = 230 : stp(1) = 231 : stp(2) = 232 : stp(3) = 233 : stp(4) = 234 : stp(5) = 235
                fon(0) = 236 : fon(1) = 237 : fon(2) = 238 : fon(3) = 239 : fon(4) = 240 : fon(5) = 241 : fon(6) = 242
            End If
            FileGet(1, check(0), stp(0))
            FileGet(1, check(1), stp(1))
            FileGet(1, check(2), stp(2))
            FileGet(1, check(3), stp(3))
            FileGet(1, check(4), stp(4))
            FileGet(1, check(5), stp(5))

            ' The seventh read fills fig(6), which supplies the tens place in the formula below.
            FileGet(1, fig(0), fon(0))
            FileGet(1, fig(1), fon(1))
            FileGet(1, fig(2), fon(2))
            FileGet(1, fig(3), fon(3))
            FileGet(1, fig(4), fon(4))
            FileGet(1, fig(5), fon(5))
            FileGet(1, fig(6), fon(6))

            '   SPLIT TOP NIBBLE
            check(0) = check(0) << 4
            check(1) = check(1) << 4
            check(1) = check(1) >> 4
            check(2) = check(2) << 4
            check(3) = check(3) << 4
            check(3) = check(3) >> 4
            check(4) = check(4) << 4
            check(5) = check(5) << 4
            check(5) = check(5) >> 4

            ' fig(0) is the ten-millions place, and the ones place is again always zero. Example:
            ' digits 1,2,3,4,5,6,7 give 12345670, shown as 12,345,670. That is exactly ten
            ' characters, so the padding loop below adds nothing.
            person = FormatNumber(fig(0) * 10000000 + fig(1) * 1000000 + fig(2) * 100000 + fig(3) * 10000 + fig(4) * 1000 + fig(5) * 100 + fig(6) * 10, 0)

            fin = Chr(check(0) + check(1)) & Chr(check(2) + check(3)) & Chr(check(4) + check(5))

            ' Because seven-digit scores reach the ten-character width, the loop pads them less
            ' than six-digit ones, and a longer formatted result is printed as is.
            Do While Len(person) <= 9
                person = " " & person
            Loop


            Console.WriteLine(name & fin & "   " & person)

        Next p

    End Sub


    ''' <summary>
    ''' Prints five rows under one heading using the same name and score decoding as tagteam. Its
    ''' twelve-byte entries lie back to back in ascending order from position 187 to 246.
    ''' </summary>
    Public Sub rock_enc()
        Dim name As String
        Dim person As String
        Dim check(5) As Byte
        Dim stp(5) As Integer
        Dim fin As String
        Dim fig(5) As Byte
        Dim fon(5) As Integer

        name = ""

        For p = 0 To 4
            If p = 0 Then
                Console.WriteLine("*** HOT ROCKERS ***")
                name = "1) "
                stp(0) = 187 : stp(1) = 188 : stp(2) = 189 : stp(3) = 190 : stp(4) = 191 : stp(5) = 192
                fon(0) = 193 : fon(1) = 194 : fon(2) = 195 : fon(3) = 196 : fon(4) = 197 : fon(5) = 198
            End If
            If p = 1 Then
                name = "2) "
                ' Each later entry starts twelve bytes after the previous one, directly after the
                ' previous entry's last score byte.
                stp(0) = 199 : stp(1) = 200 : stp(2) = 201 : stp(3) = 202 : stp(4) = 203 : stp(5) = 204
                fon(0) = 205 : fon(1) = 206 : fon(2) = 207 : fon(3) = 208 : fon(4) = 209 : fon(5) = 210
            End If
            If p = 2 Then
                name = "3) "
                stp(0) = 211 : stp(1) = 212 : stp(2) = 213 : stp(3) = 214 : stp(4) = 215 : stp(5) = 216
                fon(0) = 217 : fon(1) = 218 : fon(2) = 219 : fon(3) = 220 : fon(4) = 221 : fon(5) = 222
            End If
            If p = 3 Then
                name = "4) "
                stp(0) = 223 : stp(1) = 224 : stp(2) = 225 : stp(3) = 226 : stp(4) = 227 : stp(5) = 228
                fon(0) = 229 : fon(1) = 230 : fon(2) = 231 : fon(3) = 232 : fon(4) = 233 : fon(5) = 234
            End If
            If p = 4 Then
                name = "5) "
                stp(0) = 235 : stp(1) = 236 : stp(2) = 237 : stp(3) = 238 : stp(4) = 239 : stp(5) = 240
                fon(0) = 241 : fon(1) = 242 : fon(2) = 243 : fon(3) = 244 : fon(4) = 245 : fon(5) = 246
            End If
            FileGet(1, check(0), stp(0))
            FileGet(1, check(1), stp(1))
            FileGet(1, check(2), stp(2))
            FileGet(1, check(3), stp(3))
            FileGet(1, check(4), stp(4))
            FileGet(1, check(5), stp(5))

            FileGet(1, fig(0), fon(0))
            FileGet(1, fig(1), fon(1))
            FileGet(1, fig(2), fon(2))
            FileGet(1, fig(3), fon(3))
            FileGet(1, fig(4), fon(4))
            FileGet(1, fig(5), fon(5))

            '   SPLIT TOP NIBBLE
            check(0) = check(0) << 4
            ' The low nibble of check(0) becomes the high half of the first character and the low
            ' nibble of check(1) its low half; the same holds for the other two pairs.
            check(1) = check(1) << 4
            check(1) = check(1) >> 4
            check(2) = check(2) << 4
            check(3) = check(3) << 4
            check(3) = check(3) >> 4
            check(4) = check(4) << 4
            check(5) = check(5) << 4
            check(5) = check(5) >> 4

            ' Same six-digit, times-ten score formula as tagteam.
            person = FormatNumber(fig(0) * 1000000 + fig(1) * 100000 + fig(2) * 10000 + fig(3) * 1000 + fig(4) * 100 + fig(5) * 10, 0)

            fin = Chr(check(0) + check(1)) & Chr(check(2) + check(3)) & Chr(check(4) + check(5))

            ' Pads to ten characters so that the rows from this sub align with each other.
            Do While Len(person) <= 9
                person = " " & person
            Loop


            Console.WriteLine(name & fin & "   " & person)

        Next p

    End Sub

    ''' <summary>
    ''' Reads exactly the same positions, 187 to 246, as rock_enc and decodes them the same way;
    ''' only the heading text differs. Which bytes are shown depends only on the file open as number
    ''' 1.
    ''' </summary>
    Public Sub triplay()
        Dim name As String
        Dim person As String
        Dim check(5) As Byte
        Dim stp(5) As Integer
        Dim fin As String
        Dim fig(5) As Byte
        Dim fon(5) As Integer

        name = ""

        For p = 0 To 4
            ' The heading is printed once, before the first row, and is not repeated for the
            ' remaining rows.
            If p = 0 Then
                Console.WriteLine("HALL OF FAME")
                name = "1) "
                stp(0) = 187 : stp(1) = 188 : stp(2) = 189 : stp(3) = 190 : stp(4) = 191 : stp(5) = 192
                fon(0) = 193 : fon(1) = 194 : fon(2) = 195 : fon(3) = 196 : fon(4) = 197 : fon(5) = 198
            End If
            If p = 1 Then
                name = "2) "
                stp(0) = 199 : stp(1) = 200 : stp(2) = 201 : stp(3) = 202 : stp(4) = 203 : stp(5) = 204
                fon(0) = 205 : fon(1) = 206 : fon(2) = 207 : fon(3) = 208 : fon(4) = 209 : fon(5) = 210
            End If
            If p = 2 Then
                name = "3) "
                stp(0) = 211 : stp(1) = 212 : stp(2) = 213 : stp(3) = 214 : stp(4) = 215 : stp(5) = 216
                fon(0) = 217 : fon(1) = 218 : fon(2) = 219 : fon(3) = 220 : fon(4) = 221 : fon(5) = 222
            End If
            If p = 3 Then
                name = "4) "
                stp(0) = 223 : stp(1) = 224 : stp(2) = 225 : stp(3) = 226 : stp(4) = 227 : stp(5) = 228
                fon(0) = 229 : fon(1) = 230 : fon(2) = 231 : fon(3) = 232 : fon(4) = 233 : fon(5) = 234
            End If
            If p = 4 Then
                name = "5) "
                stp(0) = 235 : stp(1) = 236 : stp(2) = 237 : stp(3) = 238 : stp(4) = 239 : stp(5) = 240
                fon(0) = 241 : fon(1) = 242 : fon(2) = 243 : fon(3) = 244 : fon(4) = 245 : fon(5) = 246
            End If
            ' Name bytes at stp positions; score bytes follow at fon positions.
            FileGet(1, check(0), stp(0))
            FileGet(1, check(1), stp(1))
            FileGet(1, check(2), stp(2))
            FileGet(1, check(3), stp(3))
            FileGet(1, check(4), stp(4))
            FileGet(1, check(5), stp(5))

            FileGet(1, fig(0), fon(0))
            FileGet(1, fig(1), fon(1))
            FileGet(1, fig(2), fon(2))
            FileGet(1, fig(3), fon(3))
            FileGet(1, fig(4), fon(4))
            FileGet(1, fig(5), fon(5))

            '   SPLIT TOP NIBBLE
            check(0) = check(0) << 4
            check(1) = check(1) << 4
            check(1) = check(1) >> 4
            check(2) = check(2) << 4
            check(3) = check(3) << 4
            check(3) = check(3) >> 4
            check(4) = check(4) << 4
            check(5) = check(5) << 4
            check(5) = check(5) >> 4

            ' Example: score bytes 0,0,4,5,0,0 give 45000 and print as 45,000, padded on the left
            ' to ten characters.
            person = FormatNumber(fig(0) * 1000000 + fig(1) * 100000 + fig(2) * 10000 + fig(3) * 1000 + fig(4) * 100 + fig(5) * 10, 0)

            fin = Chr(check(0) + check(1)) & Chr(check(2) + check(3)) & Chr(check(4) + check(5))

            Do While Len(person) <= 9
                person = " " & person
            Loop


            Console.WriteLine(name & fin & "   " & person)

        Next p

    End Sub

    ''' <summary>
    ''' Same positions and decoding as rock_enc and triplay, so for the same open file it prints the
    ''' same rows under a different heading.
    ''' </summary>
    Public Sub bountyh()
        Dim name As String
        Dim person As String
        Dim check(5) As Byte
        Dim stp(5) As Integer
        Dim fin As String
        Dim fig(5) As Byte
        Dim fon(5) As Integer

        name = ""

        For p = 0 To 4
            If p = 0 Then
                ' The heading is printed on the first pass, so it appears above row one.
                Console.WriteLine("TOP GUNS")
                name = "1) "
                stp(0) = 187 : stp(1) = 188 : stp(2) = 189 : stp(3) = 190 : stp(4) = 191 : stp(5) = 192
                fon(0) = 193 : fon(1) = 194 : fon(2) = 195 : fon(3) = 196 : fon(4) = 197 : fon(5) = 198
            End If
            If p = 1 Then
                name = "2) "
                stp(0) = 199 : stp(1) = 200 : stp(2) = 201 : stp(3) = 202 : stp(4) = 203 : stp(5) = 204
                fon(0) = 205 : fon(1) = 206 : fon(2) = 207 : fon(3) = 208 : fon(4) = 209 : fon(5) = 210
            End If
            If p = 2 Then
                name = "3) "
                stp(0) = 211 : stp(1) = 212 : stp(2) = 213 : stp(3) = 214 : stp(4) = 215 : stp(5) = 216
                fon(0) = 217 : fon(1) = 218 : fon(2) = 219 : fon(3) = 220 : fon(4) = 221 : fon(5) = 222
            End If
            If p = 3 Then
                name = "4) "
                stp(0) = 223 : stp(1) = 224 : stp(2) = 225 : stp(3) = 226 : stp(4) = 227 : stp(5) = 228
                fon(0) = 229 : fon(1) = 230 : fon(2) = 231 : fon(3) = 232 : fon(4) = 233 : fon(5) = 234
            End If
            If p = 4 Then
                name = "5) "
                stp(0) = 235 : stp(1) = 236 : stp(2) = 237 : stp(3) = 238 : stp(4) = 239 : stp(5) = 240
                fon(0) = 241 : fon(1) = 242 : fon(2) = 243 : fon(3) = 244 : fon(4) = 245 : fon(5) = 246
            End If
            FileGet(1, check(0), stp(0))
            FileGet(1, check(1), stp(1))
            FileGet(1, check(2), stp(2))
            FileGet(1, check(3), stp(3))
            FileGet(1, check(4), stp(4))
            FileGet(1, check(5), stp(5))

            FileGet(1, fig(0), fon(0))
            FileGet(1, fig(1), fon(1))
            FileGet(1, fig(2), fon(2))
            FileGet(1, fig(3), fon(3))
            FileGet(1, fig(4), fon(4))
            FileGet(1, fig(5), fon(5))

            '   SPLIT TOP NIBBLE
            check(0) = check(0) << 4
            check(1) = check(1) << 4
            check(1) = check(1) >> 4
            check(2) = check(2) << 4
            check(3) = check(3) << 4
            check(3) = check(3) >> 4
            check(4) = check(4) << 4
            check(5) = check(5) << 4
            check(5) = check(5) >> 4

            ' A score whose bytes are all zero formats as 0 and is padded to nine spaces followed
            ' by the digit.
            person = FormatNumber(fig(0) * 1000000 + fig(1) * 100000 + fig(2) * 10000 + fig(3) * 1000 + fig(4) * 100 + fig(5) * 10, 0)

            ' A nibble pair that sums to zero yields Chr(0), which is written as part of the name.
            fin = Chr(check(0) + check(1)) & Chr(check(2) + check(3)) & Chr(check(4) + check(5))

            Do While Len(person) <= 9
                person = " " & person
            Loop


            Console.WriteLine(name & fin & "   " & person)

        Next p

    End Sub

    ''' <summary>
    ''' Prints one six-digit score read from positions 73 to 78. The digits are stored least
    ''' significant first, the reverse of the table scores, and there is no implied trailing zero.
    ''' </summary>
    Public Sub hh()
        Dim check(5) As Byte
        Dim stp(5) As Integer
        Dim doofus As String

        Console.WriteLine("HIGHEST SCORE")

        stp(0) = 73
        stp(1) = 74
        stp(2) = 75
        stp(3) = 76
        stp(4) = 77
        stp(5) = 78

        FileGet(1, check(0), stp(0))
        FileGet(1, check(1), stp(1))
        FileGet(1, check(2), stp(2))
        FileGet(1, check(3), stp(3))
        FileGet(1, check(4), stp(4))
        FileGet(1, check(5), stp(5))
        ' A byte value of 15 is read as a zero digit; any other value is used as it stands.
        For yyda = 0 To 5
            If check(yyda) = 15 Then check(yyda) = 0
        Next yyda

        ' Example: bytes 5,0,15,2,0,1 at positions 73 to 78 become 5,0,0,2,0,1. That gives
        ' 1*100000 + 2*1000 + 5 = 102005, printed as 102,005. No padding is applied, so the number
        ' starts at the left margin.
        doofus = FormatNumber(check(5) * 100000 + check(4) * 10000 + check(3) * 1000 + check(2) * 100 + check(1) * 10 + check(0), 0)
        Console.WriteLine(doofus)

    End Sub
    ''' <summary>
    ''' Reads a six-digit score from positions 161 to 166 in the same low-digit-first order as hh.
    ''' It does not map 15 to zero, so such a byte adds fifteen times its place value.
    ''' </summary>
    Public Sub torch()
        Dim check(5) As Byte
        Dim stp(5) As Integer
        Dim doofus As String

        Console.WriteLine("HIGHEST SCORE")

        stp(0) = 161
        stp(1) = 162
        stp(2) = 163
        stp(3) = 164
        stp(4) = 165
        stp(5) = 166

        FileGet(1, check(0), stp(0))
        FileGet(1, check(1), stp(1))
        FileGet(1, check(2), stp(2))
        FileGet(1, check(3), stp(3))
        FileGet(1, check(4), stp(4))
        FileGet(1, check(5), stp(5))

        ' Example: bytes 3,0,0,0,0,1 give 100003, printed as 100,003; a byte of 15 in check(0)
        ' alone would add 15 instead of 0.
        doofus = FormatNumber(check(5) * 100000 + check(4) * 10000 + check(3) * 1000 + check(2) * 100 + check(1) * 10 + check(0), 0)
        Console.WriteLine(doofus)

    End Sub

End Module
