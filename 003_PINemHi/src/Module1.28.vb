' Prints high-score tables to the console by reading single bytes from file number 1 at fixed
' positions, which must already be open before any routine here is called. Each routine loops over
' table rows. Each pass sets a heading and a rank label, then fills L with three positions for the
' initials and K with five or six positions for the score. After that, the same read-and-format
' tail runs for every row. Initials are three bytes turned into characters. Each score byte's two
' hex digits are read as two decimal digits, and the bytes are joined most significant first. The
' routines differ only in positions, headings, row count, score width and padding.
Partial Module Module1

    ''' <summary>
    ''' Prints a table with seven rows: the grand champion, ranks 1 to 4, and two single-entry
    ''' champions. Scores are six bytes, which gives up to twelve decimal digits.
    ''' </summary>
    Public Sub wd_12()
        Dim n As String
        ' D receives the three initial bytes and V the six score bytes; L and K hold the file
        ' positions those bytes are read from.
        Dim L() As Integer, D(2) As Byte, G As String
        Dim K() As Integer, V(5) As Byte
        ReDim L(2), K(5)
        n = ""
        Dim X As String
        ' Each pass first sets n, L and K for one row, then falls through to the shared reads
        ' below. A heading is printed only on the pass that starts a new section.
        For LU = 0 To 6
            If LU = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                n = ""
                L(0) = 7424
                L(1) = 7425
                L(2) = 7426
                K(0) = 7427
                K(1) = 7428
                K(2) = 7429
                K(3) = 7430
                K(4) = 7431
                K(5) = 7432
            End If
            If LU = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                n = "1) "
                L(0) = 7386
                L(1) = 7387
                L(2) = 7388
                K(0) = 7389
                K(1) = 7390
                K(2) = 7391
                K(3) = 7392
                K(4) = 7393
                K(5) = 7394
            End If
            If LU = 2 Then
                n = "2) "
                L(0) = 7395
                L(1) = 7396
                L(2) = 7397
                K(0) = 7398
                K(1) = 7399
                K(2) = 7400
                K(3) = 7401
                K(4) = 7402
                K(5) = 7403
            End If
            If LU = 3 Then
                n = "3) "
                L(0) = 7404
                L(1) = 7405
                L(2) = 7406
                K(0) = 7407
                K(1) = 7408
                K(2) = 7409
                K(3) = 7410
                K(4) = 7411
                K(5) = 7412
            End If
            If LU = 4 Then
                n = "4) "
                L(0) = 7413
                L(1) = 7414
                L(2) = 7415
                K(0) = 7416
                K(1) = 7417
                K(2) = 7418
                K(3) = 7419
                K(4) = 7420
                K(5) = 7421
            End If
            ' L is reloaded here but K is not, so K keeps the positions set on pass 4. The six
            ' score reads below repeat those positions, and only the initials are printed for this
            ' row.
            If LU = 5 Then
                Console.WriteLine()
                Console.WriteLine("THE ROOF CHAMPION")
                n = ""
                L(0) = 5957
                L(1) = 5958
                L(2) = 5959
            End If
            If LU = 6 Then
                Console.WriteLine()
                Console.WriteLine("MIDNIGHT CHAMP")
                n = ""
                L(0) = 5932
                L(1) = 5933
                L(2) = 5934
            End If
            ' FileGet fills each Byte variable with one byte, taken from the position given as the
            ' third argument.
            FileGet(1, D(0), L(0))
            FileGet(1, D(1), L(1))
            FileGet(1, D(2), L(2))
            FileGet(1, V(0), K(0))
            FileGet(1, V(1), K(1))
            FileGet(1, V(2), K(2))
            FileGet(1, V(3), K(3))
            FileGet(1, V(4), K(4))
            FileGet(1, V(5), K(5))
            ' Each byte becomes one character through its character code, which gives a
            ' three-letter name.
            G = Chr(D(0)) & Chr(D(1)) & Chr(D(2))

            ' Passes 5 and 6 print the name alone, with no rank label or score.
            If LU = 5 Or LU = 6 Then
                Console.WriteLine(G)
            Else
                ' Hex turns each byte into its hex text, and CDbl reads that text as a decimal
                ' number, so a byte 0x45 counts as 45. Each byte is then scaled by a further power
                ' of 100. For example, bytes 01 23 45 67 89 00 give 1e10 + 23e8 + 45e6 + 67e4 +
                ' 8900 + 0 = 12345678900. With zero decimals this formats as "12,345,678,900".
                X = FormatNumber(CDbl(Hex(V(0))) * 10000000000.0 + CDbl(Hex(V(1))) * 100000000.0 + CDbl(Hex(V(2))) * 1000000.0 + CDbl(Hex(V(3))) * 10000.0 + CDbl(Hex(V(4))) * 100.0 + CDbl(Hex(V(5))), 0)
                ' Left-pads X with spaces to exactly 15 characters so the score column lines up.
                ' The 14-character example above gets one leading space.
                While (Len(X) <= 14)
                    X = " " & X
                End While
                Console.WriteLine(n & G & "   " & X)
            End If
        Next LU
    End Sub

    ''' <summary>
    ''' Prints a table with seven rows, using five score bytes per entry and therefore up to ten
    ''' decimal digits. Every row, including the two extra champion rows, prints initials and a
    ''' score.
    ''' </summary>
    Public Sub mb_10()
        Dim n As String
        Dim L() As Integer, D(2) As Byte, G As String
        Dim K() As Integer, V(4) As Byte
        ReDim L(2), K(4)
        n = ""
        Dim X As String
        ' Passes 0 to 4 fill the main table. Passes 5 and 6 each set their own L and K positions
        ' for one named champion.
        For LU = 0 To 6
            If LU = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                n = ""
                L(0) = 7340
                L(1) = 7341
                L(2) = 7342
                K(0) = 7343
                K(1) = 7344
                K(2) = 7345
                K(3) = 7346
                K(4) = 7347
            End If
            If LU = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                n = "1) "
                L(0) = 7306
                L(1) = 7307
                L(2) = 7308
                K(0) = 7309
                K(1) = 7310
                K(2) = 7311
                K(3) = 7312
                K(4) = 7313
            End If
            If LU = 2 Then
                n = "2) "
                L(0) = 7314
                L(1) = 7315
                L(2) = 7316
                K(0) = 7317
                K(1) = 7318
                K(2) = 7319
                K(3) = 7320
                K(4) = 7321
            End If
            If LU = 3 Then
                n = "3) "
                L(0) = 7322
                L(1) = 7323
                L(2) = 7324
                K(0) = 7325
                K(1) = 7326
                K(2) = 7327
                K(3) = 7328
                K(4) = 7329
            End If
            If LU = 4 Then
                n = "4) "
                L(0) = 7330
                L(1) = 7331
                L(2) = 7332
                K(0) = 7333
                K(1) = 7334
                K(2) = 7335
                K(3) = 7336
                K(4) = 7337
            End If
            If LU = 5 Then
                Console.WriteLine()
                Console.WriteLine("MONSTER BASH CHAMPION")
                n = ""
                L(0) = 7914
                L(1) = 7915
                L(2) = 7916
                K(0) = 7917
                K(1) = 7918
                K(2) = 7919
                K(3) = 7920
                K(4) = 7921
            End If
            If LU = 6 Then
                Console.WriteLine()
                Console.WriteLine("MONSTERS/ROCK CHAMPION")
                n = ""
                L(0) = 7924
                L(1) = 7925
                L(2) = 7926
                K(0) = 7927
                K(1) = 7928
                K(2) = 7929
                K(3) = 7930
                K(4) = 7931
            End If
            ' Reads three initial bytes and five score bytes from the positions chosen for this
            ' pass.
            FileGet(1, D(0), L(0))
            FileGet(1, D(1), L(1))
            FileGet(1, D(2), L(2))
            FileGet(1, V(0), K(0))
            FileGet(1, V(1), K(1))
            FileGet(1, V(2), K(2))
            FileGet(1, V(3), K(3))
            FileGet(1, V(4), K(4))
            G = Chr(D(0)) & Chr(D(1)) & Chr(D(2))
            ' Does the same digit-pair decoding with five bytes. For example, bytes 12 34 56 78 90
            ' give 12e8 + 34e6 + 56e4 + 7800 + 90 = 1234567890, which formats as "1,234,567,890".
            X = FormatNumber(CDbl(Hex(V(0))) * 100000000.0 + CDbl(Hex(V(1))) * 1000000.0 + CDbl(Hex(V(2))) * 10000.0 + CDbl(Hex(V(3))) * 100.0 + CDbl(Hex(V(4))), 0)
            ' Pads to 13 characters. The 13-character example above already fits and gets no
            ' padding.
            While (Len(X) <= 12)
                X = " " & X
            End While
            Console.WriteLine(n & G & "   " & X)
        Next LU
    End Sub

    ''' <summary>
    ''' Works like mb_10 but uses different file positions and has an eighth pass that adds one more
    ''' champion row.
    ''' </summary>
    Public Sub mb_106()
        Dim n As String
        Dim L() As Integer, D(2) As Byte, G As String
        Dim K() As Integer, V(4) As Byte
        ReDim L(2), K(4)
        n = ""
        Dim X As String
        ' Runs eight passes, 0 to 7: the grand champion, ranks 1 to 4, then three single-entry
        ' champions, each under its own heading.
        For LU = 0 To 7
            If LU = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                n = ""
                L(0) = 7350
                L(1) = 7351
                L(2) = 7352
                K(0) = 7353
                K(1) = 7354
                K(2) = 7355
                K(3) = 7356
                K(4) = 7357
            End If
            If LU = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                n = "1) "
                L(0) = 7316
                L(1) = 7317
                L(2) = 7318
                K(0) = 7319
                K(1) = 7320
                K(2) = 7321
                K(3) = 7322
                K(4) = 7323
            End If
            If LU = 2 Then
                n = "2) "
                L(0) = 7324
                L(1) = 7325
                L(2) = 7326
                K(0) = 7327
                K(1) = 7328
                K(2) = 7329
                K(3) = 7330
                K(4) = 7331
            End If
            If LU = 3 Then
                n = "3) "
                L(0) = 7332
                L(1) = 7333
                L(2) = 7334
                K(0) = 7335
                K(1) = 7336
                K(2) = 7337
                K(3) = 7338
                K(4) = 7339
            End If
            If LU = 4 Then
                n = "4) "
                L(0) = 7340
                L(1) = 7341
                L(2) = 7342
                K(0) = 7343
                K(1) = 7344
                K(2) = 7345
                K(3) = 7346
                K(4) = 7347
            End If
            If LU = 5 Then
                Console.WriteLine()
                Console.WriteLine("MONSTER BASH CHAMPION")
                n = ""
                L(0) = 7924
                L(1) = 7925
                L(2) = 7926
                K(0) = 7927
                K(1) = 7928
                K(2) = 7929
                K(3) = 7930
                K(4) = 7931
            End If
            If LU = 6 Then
                Console.WriteLine()
                Console.WriteLine("MONSTERS/ROCK CHAMPION")
                n = ""
                L(0) = 7934
                L(1) = 7935
                L(2) = 7936
                K(0) = 7937
                K(1) = 7938
                K(2) = 7939
                K(3) = 7940
                K(4) = 7941
            End If
            ' The last pass reads the final champion's initials and five score bytes from their
            ' own positions.
            If LU = 7 Then
                Console.WriteLine()
                Console.WriteLine("MOSH MULTIBALL CHAMPION")
                n = ""
                L(0) = 7944
                L(1) = 7945
                L(2) = 7946
                K(0) = 7947
                K(1) = 7948
                K(2) = 7949
                K(3) = 7950
                K(4) = 7951
            End If
            FileGet(1, D(0), L(0))
            FileGet(1, D(1), L(1))
            FileGet(1, D(2), L(2))
            FileGet(1, V(0), K(0))
            FileGet(1, V(1), K(1))
            FileGet(1, V(2), K(2))
            FileGet(1, V(3), K(3))
            FileGet(1, V(4), K(4))
            G = Chr(D(0)) & Chr(D(1)) & Chr(D(2))
            ' Decodes five bytes as digit pairs, the same way as mb_10.
            X = FormatNumber(CDbl(Hex(V(0))) * 100000000.0 + CDbl(Hex(V(1))) * 1000000.0 + CDbl(Hex(V(2))) * 10000.0 + CDbl(Hex(V(3))) * 100.0 + CDbl(Hex(V(4))), 0)
            While (Len(X) <= 12)
                X = " " & X
            End While
            Console.WriteLine(n & G & "   " & X)
        Next LU
    End Sub

    ''' <summary>
    ''' Prints ten rows: the grand champion, ranks 1 to 4, one extra champion, and a second ranked
    ''' list of four under its own heading. Scores are five bytes, prefixed with a dollar sign.
    ''' </summary>
    Public Sub sc_18()
        Dim n As String
        Dim L() As Integer, D(2) As Byte, G As String
        Dim K() As Integer, V(4) As Byte
        ReDim L(2), K(4)
        n = ""
        Dim X As String
        ' Passes 6 to 9 restart the rank labels at "1) ". The heading for this second ranked list
        ' is printed only on pass 6.
        For LU = 0 To 9
            If LU = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                n = ""
                L(0) = 7500
                L(1) = 7501
                L(2) = 7502
                K(0) = 7503
                K(1) = 7504
                K(2) = 7505
                K(3) = 7506
                K(4) = 7507
            End If
            If LU = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                n = "1) "
                L(0) = 7466
                L(1) = 7467
                L(2) = 7468
                K(0) = 7469
                K(1) = 7470
                K(2) = 7471
                K(3) = 7472
                K(4) = 7473
            End If
            If LU = 2 Then
                n = "2) "
                L(0) = 7474
                L(1) = 7475
                L(2) = 7476
                K(0) = 7477
                K(1) = 7478
                K(2) = 7479
                K(3) = 7480
                K(4) = 7481
            End If
            If LU = 3 Then
                n = "3) "
                L(0) = 7482
                L(1) = 7483
                L(2) = 7484
                K(0) = 7485
                K(1) = 7486
                K(2) = 7487
                K(3) = 7488
                K(4) = 7489
            End If
            If LU = 4 Then
                n = "4) "
                L(0) = 7490
                L(1) = 7491
                L(2) = 7492
                K(0) = 7493
                K(1) = 7494
                K(2) = 7495
                K(3) = 7496
                K(4) = 7497
            End If
            If LU = 5 Then
                Console.WriteLine()
                Console.WriteLine("ASSAULT CHAMPION")
                n = ""
                L(0) = 8074
                L(1) = 8075
                L(2) = 8076
                K(0) = 8077
                K(1) = 8078
                K(2) = 8079
                K(3) = 8080
                K(4) = 8081
            End If
            If LU = 6 Then
                Console.WriteLine()
                Console.WriteLine("ASSAULT MASTERS")
                n = "1) "
                L(0) = 8084
                L(1) = 8085
                L(2) = 8086
                K(0) = 8087
                K(1) = 8088
                K(2) = 8089
                K(3) = 8090
                K(4) = 8091
            End If
            If LU = 7 Then
                n = "2) "
                L(0) = 8092
                L(1) = 8093
                L(2) = 8094
                K(0) = 8095
                K(1) = 8096
                K(2) = 8097
                K(3) = 8098
                K(4) = 8099
            End If
            If LU = 8 Then
                n = "3) "
                L(0) = 8100
                L(1) = 8101
                L(2) = 8102
                K(0) = 8103
                K(1) = 8104
                K(2) = 8105
                K(3) = 8106
                K(4) = 8107
            End If
            If LU = 9 Then
                n = "4) "
                L(0) = 8108
                L(1) = 8109
                L(2) = 8110
                K(0) = 8111
                K(1) = 8112
                K(2) = 8113
                K(3) = 8114
                K(4) = 8115
            End If
            ' Reads the initials and the five score bytes from the positions chosen for this pass.
            FileGet(1, D(0), L(0))
            FileGet(1, D(1), L(1))
            FileGet(1, D(2), L(2))
            FileGet(1, V(0), K(0))
            FileGet(1, V(1), K(1))
            FileGet(1, V(2), K(2))
            FileGet(1, V(3), K(3))
            FileGet(1, V(4), K(4))
            G = Chr(D(0)) & Chr(D(1)) & Chr(D(2))
            ' Decodes five bytes as digit pairs, as in mb_10, giving up to ten decimal digits.
            X = FormatNumber(CDbl(Hex(V(0))) * 100000000.0 + CDbl(Hex(V(1))) * 1000000.0 + CDbl(Hex(V(2))) * 10000.0 + CDbl(Hex(V(3))) * 100.0 + CDbl(Hex(V(4))), 0)
            ' Adds the currency prefix before padding, so the "$ " counts toward the fixed width.
            ' "1,234,567,890" becomes "$ 1,234,567,890", which is 15 characters.
            X = "$ " & X
            ' Left-pads to exactly 15 characters, prefix included, so shorter scores line up on
            ' the right.
            While (Len(X) <= 14)
                X = " " & X
            End While
            ' Uses four spaces between name and score here, where the other routines use three.
            Console.WriteLine(n & G & "    " & X)
        Next LU
    End Sub

End Module
