' Prints high-score tables to the console from bytes read out of file number 1, which must already
' be open for binary or random access before any of these procedures is called. Each procedure
' walks a fixed list of rows, and for each row it sets the byte positions of a three-letter name
' and a score, reads those bytes with FileGet, then formats and writes one line. Rows under a
' buy-in heading are printed only when the "buyins" option in pinemhi.ini equals 1. Positions are
' 1-based byte offsets that step by two, so only alternate bytes are read.
Partial Module Module1

    ''' <summary>
    ''' Prints fourteen rows: one champion row (z = 0), four ranked rows (z = 1 to 4), five optional
    ''' buy-in rows (z = 5 to 9) and four ranked rows (z = 10 to 13). Each row's name and score are
    ''' always read from file 1, even when the row is later skipped.
    ''' </summary>
    Public Sub bsv103()
        Dim buyin As Integer, kingctr As String, z As Integer
        Dim tripname(2) As Byte, tripnamexy(2) As Integer, tripnametext As String, spellxy(3) As Integer
        Dim tripscore(3) As Byte, scoretricks As String

        ' The value is read on every call rather than cached, so an edit to the ini file takes
        ' effect on the next call. Any value other than 1 hides the five buy-in rows and their
        ' heading.
        buyin = ReadIniValue(".\pinemhi.ini", "options", "buyins")
        kingctr = ""
        ' Each pass reuses the same arrays, so every row must set all three name positions and all
        ' four score positions before the FileGet calls below. Otherwise the previous row's
        ' positions would be read.
        For z = 0 To 13
            ' The champion row keeps kingctr empty, so its line has no rank prefix.
            If z = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                kingctr = ""
                ' Positions within a group step by two, so the letters come from alternate bytes:
                ' 281, 283 and 285 hold the first, second and third name characters.
                tripnamexy(0) = 281 : tripnamexy(1) = 283 : tripnamexy(2) = 285
                spellxy(0) = 241 : spellxy(1) = 243 : spellxy(2) = 245 : spellxy(3) = 247
            End If
            If z = 1 Then
                Console.WriteLine()
                Console.WriteLine("TOP HUSTLERS")
                kingctr = "1) "
                tripnamexy(0) = 289 : tripnamexy(1) = 291 : tripnamexy(2) = 293
                spellxy(0) = 249 : spellxy(1) = 251 : spellxy(2) = 253 : spellxy(3) = 255
            End If
            If z = 2 Then
                kingctr = "2) "
                tripnamexy(0) = 297 : tripnamexy(1) = 299 : tripnamexy(2) = 301
                spellxy(0) = 257 : spellxy(1) = 259 : spellxy(2) = 261 : spellxy(3) = 263
            End If
            If z = 3 Then
                kingctr = "3) "
                tripnamexy(0) = 305 : tripnamexy(1) = 307 : tripnamexy(2) = 309
                spellxy(0) = 265 : spellxy(1) = 267 : spellxy(2) = 269 : spellxy(3) = 271
            End If
            If z = 4 Then
                kingctr = "4) "
                tripnamexy(0) = 313 : tripnamexy(1) = 315 : tripnamexy(2) = 317
                spellxy(0) = 273 : spellxy(1) = 275 : spellxy(2) = 277 : spellxy(3) = 279
            End If
            ' The heading is printed only when buyin is 1, but the positions are set either way so
            ' the reads below stay in step with z.
            If z = 5 Then
                If buyin = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUY IN SHARKS")
                End If
                kingctr = "1) "
                tripnamexy(0) = 361 : tripnamexy(1) = 363 : tripnamexy(2) = 365
                spellxy(0) = 321 : spellxy(1) = 323 : spellxy(2) = 325 : spellxy(3) = 327
            End If
            If z = 6 Then
                kingctr = "2) "
                tripnamexy(0) = 369 : tripnamexy(1) = 371 : tripnamexy(2) = 373
                spellxy(0) = 329 : spellxy(1) = 331 : spellxy(2) = 333 : spellxy(3) = 335
            End If
            If z = 7 Then
                kingctr = "3) "
                tripnamexy(0) = 377 : tripnamexy(1) = 379 : tripnamexy(2) = 381
                spellxy(0) = 337 : spellxy(1) = 339 : spellxy(2) = 341 : spellxy(3) = 343
            End If
            If z = 8 Then
                kingctr = "4) "
                tripnamexy(0) = 385 : tripnamexy(1) = 387 : tripnamexy(2) = 389
                spellxy(0) = 345 : spellxy(1) = 347 : spellxy(2) = 349 : spellxy(3) = 351
            End If
            If z = 9 Then
                kingctr = "5) "
                tripnamexy(0) = 393 : tripnamexy(1) = 395 : tripnamexy(2) = 397
                spellxy(0) = 353 : spellxy(1) = 355 : spellxy(2) = 357 : spellxy(3) = 359
            End If

            If z = 10 Then
                Console.WriteLine()
                Console.WriteLine("CUTTHROAT CHAMPIONS")
                kingctr = "1) "
                tripnamexy(0) = 619 : tripnamexy(1) = 621 : tripnamexy(2) = 623
                spellxy(0) = 587 : spellxy(1) = 589 : spellxy(2) = 591 : spellxy(3) = 593
            End If
            If z = 11 Then
                kingctr = "2) "
                tripnamexy(0) = 627 : tripnamexy(1) = 629 : tripnamexy(2) = 631
                spellxy(0) = 595 : spellxy(1) = 597 : spellxy(2) = 599 : spellxy(3) = 601
            End If
            If z = 12 Then
                kingctr = "3) "
                tripnamexy(0) = 635 : tripnamexy(1) = 637 : tripnamexy(2) = 639
                spellxy(0) = 603 : spellxy(1) = 605 : spellxy(2) = 607 : spellxy(3) = 609
            End If
            If z = 13 Then
                kingctr = "4) "
                tripnamexy(0) = 643 : tripnamexy(1) = 645 : tripnamexy(2) = 647
                spellxy(0) = 611 : spellxy(1) = 613 : spellxy(2) = 615 : spellxy(3) = 617
            End If

            ' FileGet with a Byte target reads a single byte at the given 1-based position. The
            ' target type matters: declaring these arrays as Integer would read four bytes per
            ' call.
            FileGet(1, tripname(0), tripnamexy(0))
            FileGet(1, tripname(1), tripnamexy(1))
            FileGet(1, tripname(2), tripnamexy(2))

            ' The four score bytes run from most significant (tripscore(0)) to least significant
            ' (tripscore(3)).
            FileGet(1, tripscore(0), spellxy(0))
            FileGet(1, tripscore(1), spellxy(1))
            FileGet(1, tripscore(2), spellxy(2))
            FileGet(1, tripscore(3), spellxy(3))

            ' The skip comes after the reads, so hidden buy-in rows still cost seven reads but
            ' print nothing. Both sides of And are evaluated, which is harmless because neither
            ' side has side effects.
            If buyin <> 1 And (z = 5 Or z = 6 Or z = 7 Or z = 8 Or z = 9) Then Continue For
            ' Multiplying by the Long literal 16777216000 and then dividing by 1000 gives
            ' tripscore(0) × 16777216 as a Double. A plain 16777216 multiplier would keep the
            ' product Integer, and 255 × 16777216 overflows it. For bytes 1, 2, 3, 4 the sum is
            ' 16777216 + 131072 + 768 + 4 = 16909060; times 10 that is 169090600, shown with the
            ' current culture's grouping, e.g. "169,090,600". The largest value, from all bytes
            ' 255, is 42949672950, which is "42,949,672,950": exactly 14 characters.
            scoretricks = FormatNumber((tripscore(0) * 16777216000 / 1000 + tripscore(1) * 65536 + tripscore(2) * 256 + tripscore(3)) * 10, 0)
            ' Each byte becomes one character through its character code, so the name is always
            ' three characters long, whatever the byte values are.
            tripnametext = Chr(tripname(0)) & Chr(tripname(1)) & Chr(tripname(2))
            ' Left-pads to 14 characters, which right-aligns scores up to the largest possible
            ' formatted value. A string already 14 or more characters long is left unchanged.
            While Len(scoretricks) <= 13
                scoretricks = " " & scoretricks
            End While
            ' Writes, for example, "1) ABC" followed by three spaces and the padded score. The
            ' champion line starts directly with the name.
            Console.WriteLine(kingctr & tripnametext & "   " & scoretricks)
        Next
    End Sub
    ''' <summary>
    ''' Prints ten rows: the champion, four ranked rows and the five optional buy-in rows. It uses
    ''' the same positions, formatting and buy-in rule as bsv103 but has no rows for z = 10 to 13.
    ''' </summary>
    Public Sub bsv102r()
        Dim buyin As Integer, kingctr As String, z As Integer
        Dim tripname(2) As Byte, tripnamexy(2) As Integer, tripnametext As String, spellxy(3) As Integer
        Dim tripscore(3) As Byte, scoretricks As String

        buyin = ReadIniValue(".\pinemhi.ini", "options", "buyins")
        kingctr = ""
        ' Stops at 9, so only the byte groups up to positions 397 and 359 are read.
        For z = 0 To 9
            If z = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                kingctr = ""
                tripnamexy(0) = 281 : tripnamexy(1) = 283 : tripnamexy(2) = 285
                spellxy(0) = 241 : spellxy(1) = 243 : spellxy(2) = 245 : spellxy(3) = 247
            End If
            If z = 1 Then
                Console.WriteLine()
                Console.WriteLine("TOP HUSTLERS")
                kingctr = "1) "
                tripnamexy(0) = 289 : tripnamexy(1) = 291 : tripnamexy(2) = 293
                spellxy(0) = 249 : spellxy(1) = 251 : spellxy(2) = 253 : spellxy(3) = 255
            End If
            If z = 2 Then
                kingctr = "2) "
                tripnamexy(0) = 297 : tripnamexy(1) = 299 : tripnamexy(2) = 301
                spellxy(0) = 257 : spellxy(1) = 259 : spellxy(2) = 261 : spellxy(3) = 263
            End If
            If z = 3 Then
                kingctr = "3) "
                tripnamexy(0) = 305 : tripnamexy(1) = 307 : tripnamexy(2) = 309
                spellxy(0) = 265 : spellxy(1) = 267 : spellxy(2) = 269 : spellxy(3) = 271
            End If
            If z = 4 Then
                kingctr = "4) "
                tripnamexy(0) = 313 : tripnamexy(1) = 315 : tripnamexy(2) = 317
                spellxy(0) = 273 : spellxy(1) = 275 : spellxy(2) = 277 : spellxy(3) = 279
            End If
            If z = 5 Then
                If buyin = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUY IN SHARKS")
                End If
                kingctr = "1) "
                tripnamexy(0) = 361 : tripnamexy(1) = 363 : tripnamexy(2) = 365
                spellxy(0) = 321 : spellxy(1) = 323 : spellxy(2) = 325 : spellxy(3) = 327
            End If
            If z = 6 Then
                kingctr = "2) "
                tripnamexy(0) = 369 : tripnamexy(1) = 371 : tripnamexy(2) = 373
                spellxy(0) = 329 : spellxy(1) = 331 : spellxy(2) = 333 : spellxy(3) = 335
            End If
            If z = 7 Then
                kingctr = "3) "
                tripnamexy(0) = 377 : tripnamexy(1) = 379 : tripnamexy(2) = 381
                spellxy(0) = 337 : spellxy(1) = 339 : spellxy(2) = 341 : spellxy(3) = 343
            End If
            If z = 8 Then
                kingctr = "4) "
                tripnamexy(0) = 385 : tripnamexy(1) = 387 : tripnamexy(2) = 389
                spellxy(0) = 345 : spellxy(1) = 347 : spellxy(2) = 349 : spellxy(3) = 351
            End If
            If z = 9 Then
                kingctr = "5) "
                tripnamexy(0) = 393 : tripnamexy(1) = 395 : tripnamexy(2) = 397
                spellxy(0) = 353 : spellxy(1) = 355 : spellxy(2) = 357 : spellxy(3) = 359
            End If

            FileGet(1, tripname(0), tripnamexy(0))
            FileGet(1, tripname(1), tripnamexy(1))
            FileGet(1, tripname(2), tripnamexy(2))

            FileGet(1, tripscore(0), spellxy(0))
            FileGet(1, tripscore(1), spellxy(1))
            FileGet(1, tripscore(2), spellxy(2))
            FileGet(1, tripscore(3), spellxy(3))

            ' As in bsv103, rows 5 to 9 are read but dropped unless buyin is 1.
            If buyin <> 1 And (z = 5 Or z = 6 Or z = 7 Or z = 8 Or z = 9) Then Continue For
            ' Same four-byte score as bsv103: bytes b0..b3 give (b0×16777216 + b1×65536 + b2×256 +
            ' b3) × 10, formatted without decimals.
            scoretricks = FormatNumber((tripscore(0) * 16777216000 / 1000 + tripscore(1) * 65536 + tripscore(2) * 256 + tripscore(3)) * 10, 0)
            tripnametext = Chr(tripname(0)) & Chr(tripname(1)) & Chr(tripname(2))
            While Len(scoretricks) <= 13
                scoretricks = " " & scoretricks
            End While
            Console.WriteLine(kingctr & tripnametext & "   " & scoretricks)
        Next
    End Sub
    ''' <summary>
    ''' Prints thirteen rows. Rows 0 to 9 follow the same layout and buy-in rule as bsv103, under
    ''' different headings. Rows 10 to 12 have a name plus a single-byte score and are always
    ''' printed.
    ''' </summary>
    Public Sub abv106()
        Dim buyin As Integer, kingctr As String, z As Integer
        Dim tripname(2) As Byte, tripnamexy(2) As Integer, tripnametext As String, spellxy(3) As Integer
        Dim tripscore(3) As Byte, scoretricks As String

        buyin = ReadIniValue(".\pinemhi.ini", "options", "buyins")
        kingctr = ""
        ' Stops at 12. Row 12 has no heading of its own, so it prints as a second line under the
        ' "LOOPSTERS" heading from row 11.
        For z = 0 To 12
            If z = 0 Then
                Console.WriteLine("ACE WINGER")
                kingctr = ""
                tripnamexy(0) = 281 : tripnamexy(1) = 283 : tripnamexy(2) = 285
                spellxy(0) = 241 : spellxy(1) = 243 : spellxy(2) = 245 : spellxy(3) = 247
            End If
            If z = 1 Then
                Console.WriteLine()
                Console.WriteLine("MACH KINGS")
                kingctr = "1) "
                tripnamexy(0) = 289 : tripnamexy(1) = 291 : tripnamexy(2) = 293
                spellxy(0) = 249 : spellxy(1) = 251 : spellxy(2) = 253 : spellxy(3) = 255
            End If
            If z = 2 Then
                kingctr = "2) "
                tripnamexy(0) = 297 : tripnamexy(1) = 299 : tripnamexy(2) = 301
                spellxy(0) = 257 : spellxy(1) = 259 : spellxy(2) = 261 : spellxy(3) = 263
            End If
            If z = 3 Then
                kingctr = "3) "
                tripnamexy(0) = 305 : tripnamexy(1) = 307 : tripnamexy(2) = 309
                spellxy(0) = 265 : spellxy(1) = 267 : spellxy(2) = 269 : spellxy(3) = 271
            End If
            If z = 4 Then
                kingctr = "4) "
                tripnamexy(0) = 313 : tripnamexy(1) = 315 : tripnamexy(2) = 317
                spellxy(0) = 273 : spellxy(1) = 275 : spellxy(2) = 277 : spellxy(3) = 279
            End If
            If z = 5 Then
                If buyin = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUYIN COPILOTS")
                End If
                kingctr = "1) "
                tripnamexy(0) = 361 : tripnamexy(1) = 363 : tripnamexy(2) = 365
                spellxy(0) = 321 : spellxy(1) = 323 : spellxy(2) = 325 : spellxy(3) = 327
            End If
            If z = 6 Then
                kingctr = "2) "
                tripnamexy(0) = 369 : tripnamexy(1) = 371 : tripnamexy(2) = 373
                spellxy(0) = 329 : spellxy(1) = 331 : spellxy(2) = 333 : spellxy(3) = 335
            End If
            If z = 7 Then
                kingctr = "3) "
                tripnamexy(0) = 377 : tripnamexy(1) = 379 : tripnamexy(2) = 381
                spellxy(0) = 337 : spellxy(1) = 339 : spellxy(2) = 341 : spellxy(3) = 343
            End If
            If z = 8 Then
                kingctr = "4) "
                tripnamexy(0) = 385 : tripnamexy(1) = 387 : tripnamexy(2) = 389
                spellxy(0) = 345 : spellxy(1) = 347 : spellxy(2) = 349 : spellxy(3) = 351
            End If
            If z = 9 Then
                kingctr = "5) "
                tripnamexy(0) = 393 : tripnamexy(1) = 395 : tripnamexy(2) = 397
                spellxy(0) = 353 : spellxy(1) = 355 : spellxy(2) = 357 : spellxy(3) = 359
            End If
            ' Only spellxy(0) is set for rows 10 to 12. spellxy(1) to spellxy(3) keep 355, 357 and
            ' 359 from row 9, so those bytes are still read into tripscore(1) to tripscore(3),
            ' though this branch never uses them.
            If z = 10 Then
                Console.WriteLine()
                Console.WriteLine("FLYBY KING")
                kingctr = ""
                ' These name groups keep the two-byte step, at 599, 607 and 615 for rows 10, 11
                ' and 12, each eight bytes apart.
                tripnamexy(0) = 599 : tripnamexy(1) = 601 : tripnamexy(2) = 603
                spellxy(0) = 641
            End If
            If z = 11 Then
                Console.WriteLine()
                Console.WriteLine("LOOPSTERS")
                kingctr = ""
                tripnamexy(0) = 607 : tripnamexy(1) = 609 : tripnamexy(2) = 611
                spellxy(0) = 645
            End If
            ' No Console.WriteLine here, so no blank line separates this row from the row above.
            If z = 12 Then
                kingctr = ""
                tripnamexy(0) = 615 : tripnamexy(1) = 617 : tripnamexy(2) = 619
                spellxy(0) = 649
            End If

            FileGet(1, tripname(0), tripnamexy(0))
            FileGet(1, tripname(1), tripnamexy(1))
            FileGet(1, tripname(2), tripnamexy(2))

            ' For rows 10 to 12, the three later reads reuse stale positions from row 9. Their
            ' results are overwritten on the next pass or ignored.
            FileGet(1, tripscore(0), spellxy(0))
            FileGet(1, tripscore(1), spellxy(1))
            FileGet(1, tripscore(2), spellxy(2))
            FileGet(1, tripscore(3), spellxy(3))

            ' Rows 10 to 12 skip the buy-in check and the rank prefix. Each score is one byte from
            ' 0 to 255, shown as a plain number.
            If z = 10 Or z = 11 Or z = 12 Then
                tripnametext = Chr(tripname(0)) & Chr(tripname(1)) & Chr(tripname(2))
                scoretricks = CStr(tripscore(0))
                ' Pads to three characters so byte values up to 255 right-align, e.g. 7 becomes "
                ' 7".
                While Len(scoretricks) <= 2
                    scoretricks = " " & scoretricks
                End While
                Console.WriteLine(tripnametext & "   " & scoretricks)
            Else
                ' This check sits only in the Else branch, so it can hide rows 5 to 9 but never
                ' rows 10 to 12.
                If buyin <> 1 And (z = 5 Or z = 6 Or z = 7 Or z = 8 Or z = 9) Then Continue For
                ' Four-byte score as in bsv103. For bytes 0, 0, 1, 0 the result is 256 × 10 =
                ' 2560, shown as "2,560" and padded to 14 characters.
                scoretricks = FormatNumber((tripscore(0) * 16777216000 / 1000 + tripscore(1) * 65536 + tripscore(2) * 256 + tripscore(3)) * 10, 0)
                tripnametext = Chr(tripname(0)) & Chr(tripname(1)) & Chr(tripname(2))
                While Len(scoretricks) <= 13
                    scoretricks = " " & scoretricks
                End While
                Console.WriteLine(kingctr & tripnametext & "   " & scoretricks)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same rows, headings and formatting as abv106. Only rows 10 to 12 differ: they read their
    ''' name and single score byte from higher positions.
    ''' </summary>
    Public Sub abv106r()
        Dim buyin As Integer, kingctr As String, z As Integer
        Dim tripname(2) As Byte, tripnamexy(2) As Integer, tripnametext As String, spellxy(3) As Integer
        Dim tripscore(3) As Byte, scoretricks As String

        buyin = ReadIniValue(".\pinemhi.ini", "options", "buyins")
        kingctr = ""
        For z = 0 To 12
            If z = 0 Then
                Console.WriteLine("ACE WINGER")
                kingctr = ""
                tripnamexy(0) = 281 : tripnamexy(1) = 283 : tripnamexy(2) = 285
                spellxy(0) = 241 : spellxy(1) = 243 : spellxy(2) = 245 : spellxy(3) = 247
            End If
            If z = 1 Then
                Console.WriteLine()
                Console.WriteLine("MACH KINGS")
                kingctr = "1) "
                tripnamexy(0) = 289 : tripnamexy(1) = 291 : tripnamexy(2) = 293
                spellxy(0) = 249 : spellxy(1) = 251 : spellxy(2) = 253 : spellxy(3) = 255
            End If
            If z = 2 Then
                kingctr = "2) "
                tripnamexy(0) = 297 : tripnamexy(1) = 299 : tripnamexy(2) = 301
                spellxy(0) = 257 : spellxy(1) = 259 : spellxy(2) = 261 : spellxy(3) = 263
            End If
            If z = 3 Then
                kingctr = "3) "
                tripnamexy(0) = 305 : tripnamexy(1) = 307 : tripnamexy(2) = 309
                spellxy(0) = 265 : spellxy(1) = 267 : spellxy(2) = 269 : spellxy(3) = 271
            End If
            If z = 4 Then
                kingctr = "4) "
                tripnamexy(0) = 313 : tripnamexy(1) = 315 : tripnamexy(2) = 317
                spellxy(0) = 273 : spellxy(1) = 275 : spellxy(2) = 277 : spellxy(3) = 279
            End If
            If z = 5 Then
                If buyin = 1 Then
                    Console.WriteLine()
                    Console.WriteLine("BUYIN COPILOTS")
                End If
                kingctr = "1) "
                tripnamexy(0) = 361 : tripnamexy(1) = 363 : tripnamexy(2) = 365
                spellxy(0) = 321 : spellxy(1) = 323 : spellxy(2) = 325 : spellxy(3) = 327
            End If
            If z = 6 Then
                kingctr = "2) "
                tripnamexy(0) = 369 : tripnamexy(1) = 371 : tripnamexy(2) = 373
                spellxy(0) = 329 : spellxy(1) = 331 : spellxy(2) = 333 : spellxy(3) = 335
            End If
            If z = 7 Then
                kingctr = "3) "
                tripnamexy(0) = 377 : tripnamexy(1) = 379 : tripnamexy(2) = 381
                spellxy(0) = 337 : spellxy(1) = 339 : spellxy(2) = 341 : spellxy(3) = 343
            End If
            If z = 8 Then
                kingctr = "4) "
                tripnamexy(0) = 385 : tripnamexy(1) = 387 : tripnamexy(2) = 389
                spellxy(0) = 345 : spellxy(1) = 347 : spellxy(2) = 349 : spellxy(3) = 351
            End If
            If z = 9 Then
                kingctr = "5) "
                tripnamexy(0) = 393 : tripnamexy(1) = 395 : tripnamexy(2) = 397
                spellxy(0) = 353 : spellxy(1) = 355 : spellxy(2) = 357 : spellxy(3) = 359
            End If
            ' Name bytes for these three rows start at 745, 753 and 761. Their score bytes are at
            ' 787, 791 and 795, four apart rather than eight.
            If z = 10 Then
                Console.WriteLine()
                Console.WriteLine("FLYBY KING")
                kingctr = ""
                tripnamexy(0) = 745 : tripnamexy(1) = 747 : tripnamexy(2) = 749
                ' As in abv106, spellxy(1) to spellxy(3) still hold row 9's positions here, and
                ' the bytes read from them are not used.
                spellxy(0) = 787
            End If
            If z = 11 Then
                Console.WriteLine()
                Console.WriteLine("LOOPSTERS")
                kingctr = ""
                tripnamexy(0) = 753 : tripnamexy(1) = 755 : tripnamexy(2) = 757
                spellxy(0) = 791
            End If
            If z = 12 Then
                kingctr = ""
                tripnamexy(0) = 761 : tripnamexy(1) = 763 : tripnamexy(2) = 765
                spellxy(0) = 795
            End If

            FileGet(1, tripname(0), tripnamexy(0))
            FileGet(1, tripname(1), tripnamexy(1))
            FileGet(1, tripname(2), tripnamexy(2))

            FileGet(1, tripscore(0), spellxy(0))
            FileGet(1, tripscore(1), spellxy(1))
            FileGet(1, tripscore(2), spellxy(2))
            FileGet(1, tripscore(3), spellxy(3))

            ' Single-byte branch for rows 10 to 12. It is always printed, without a rank prefix,
            ' and the score is padded to three characters.
            If z = 10 Or z = 11 Or z = 12 Then
                tripnametext = Chr(tripname(0)) & Chr(tripname(1)) & Chr(tripname(2))
                scoretricks = CStr(tripscore(0))
                While Len(scoretricks) <= 2
                    scoretricks = " " & scoretricks
                End While
                Console.WriteLine(tripnametext & "   " & scoretricks)
            Else
                ' Hides rows 5 to 9 when buyin is not 1. The reads above have already happened
                ' either way.
                If buyin <> 1 And (z = 5 Or z = 6 Or z = 7 Or z = 8 Or z = 9) Then Continue For
                scoretricks = FormatNumber((tripscore(0) * 16777216000 / 1000 + tripscore(1) * 65536 + tripscore(2) * 256 + tripscore(3)) * 10, 0)
                tripnametext = Chr(tripname(0)) & Chr(tripname(1)) & Chr(tripname(2))
                While Len(scoretricks) <= 13
                    scoretricks = " " & scoretricks
                End While
                Console.WriteLine(kingctr & tripnametext & "   " & scoretricks)
            End If
        Next
    End Sub

End Module
