Partial Module Module1
    Public Sub atlantis()
        Dim scr(2) As Integer, i As Integer, nam As String
        Dim nm(2) As Byte, n_str As String
        Dim sc(3) As Integer, s_str As String
        Dim num(3) As Byte, low As String
        nam = ""
        For i = 0 To 3
            If i = 0 Then
                Console.WriteLine("HIGHEST SCORES")
                nam = "1) " : scr(0) = 1031 : scr(1) = 1032 : scr(2) = 1033
                sc(0) = 1062 : sc(1) = 1063 : sc(2) = 1064 : sc(3) = 1065
            End If
            If i = 1 Then
                nam = "2) " : scr(0) = 1034 : scr(1) = 1035 : scr(2) = 1036
                sc(0) = 1066 : sc(1) = 1067 : sc(2) = 1068 : sc(3) = 1069
            End If
            If i = 2 Then
                nam = "3) " : scr(0) = 1037 : scr(1) = 1038 : scr(2) = 1039
                sc(0) = 1070 : sc(1) = 1071 : sc(2) = 1072 : sc(3) = 1073
            End If
            If i = 3 Then
                nam = "4) " : scr(0) = 1040 : scr(1) = 1041 : scr(2) = 1042
                sc(0) = 1074 : sc(1) = 1075 : sc(2) = 1076 : sc(3) = 1077
            End If
            FileGet(1, nm(0), scr(0)) : FileGet(1, nm(1), scr(1))
            FileGet(1, nm(2), scr(2)) : FileGet(1, num(0), sc(0))
            FileGet(1, num(1), sc(1)) : FileGet(1, num(2), sc(2))
            FileGet(1, num(3), sc(3))
            For t = 0 To 2
                If nm(t) = 79 Then
                    nm(t) = 32
                Else
                    nm(t) = nm(t) + 48
                End If
            Next
            low = FormatNumber(Hex(num(0)) * 1000000.0# + Hex(num(1)) * 10000 + Hex(num(2)) * 100 + Hex(num(3)), 0)
            n_str = Chr(nm(0)) & Chr(nm(1)) & Chr(nm(2))
            Do While Len(low) <= 9
                low = " " & low
            Loop
            Console.WriteLine(nam & n_str & "   " & low)
        Next i
    End Sub
    Public Sub br_l4()
        Dim scr(2) As Integer, i As Integer, nam As String
        Dim nm(2) As Byte, n_str As String
        Dim sc(4) As Integer, s_str As String
        Dim num(4) As Byte, low As String
        nam = ""
        For i = 0 To 5
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                nam = "" : scr(0) = 7312 : scr(1) = 7313 : scr(2) = 7314
                sc(0) = 7315 : sc(1) = 7316 : sc(2) = 7317 : sc(3) = 7318 : sc(4) = 7319
            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                nam = "1) " : scr(0) = 7278 : scr(1) = 7279 : scr(2) = 7280
                sc(0) = 7281 : sc(1) = 7282 : sc(2) = 7283 : sc(3) = 7284 : sc(4) = 7285
            End If
            If i = 2 Then
                nam = "2) " : scr(0) = 7286 : scr(1) = 7287 : scr(2) = 7288
                sc(0) = 7289 : sc(1) = 7290 : sc(2) = 7291 : sc(3) = 7292 : sc(4) = 7293
            End If
            If i = 3 Then
                nam = "3) " : scr(0) = 7294 : scr(1) = 7295 : scr(2) = 7296
                sc(0) = 7297 : sc(1) = 7298 : sc(2) = 7299 : sc(3) = 7300 : sc(4) = 7301
            End If
            If i = 4 Then
                nam = "4) " : scr(0) = 7302 : scr(1) = 7303 : scr(2) = 7304
                sc(0) = 7305 : sc(1) = 7306 : sc(2) = 7307 : sc(3) = 7308 : sc(4) = 7309
            End If
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("MOST SHIPS SUNK")
                nam = "" : scr(0) = 7892 : scr(1) = 7893 : scr(2) = 7894
                sc(0) = 7895
            End If
            FileGet(1, nm(0), scr(0)) : FileGet(1, nm(1), scr(1))
            FileGet(1, nm(2), scr(2)) : FileGet(1, num(0), sc(0))
            FileGet(1, num(1), sc(1)) : FileGet(1, num(2), sc(2))
            FileGet(1, num(3), sc(3)) : FileGet(1, num(4), sc(4))
            n_str = Chr(nm(0)) & Chr(nm(1)) & Chr(nm(2))
            If i = 5 Then Console.WriteLine(num(0) & " BY " & n_str)
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Then
                low = FormatNumber(Hex(num(0)) * 100000000.0# + Hex(num(1)) * 1000000.0# + Hex(num(2)) * 10000 + Hex(num(3)) * 100 + Hex(num(4)), 0)
                Do While Len(low) <= 12
                    low = " " & low
                Loop
                Console.WriteLine(nam & n_str & "   " & low)
            End If
        Next i
    End Sub

    Public Sub br_p17()
        Dim scr(2) As Integer, i As Integer, nam As String
        Dim nm(2) As Byte, n_str As String
        Dim sc(4) As Integer, s_str As String
        Dim num(4) As Byte, low As String
        nam = ""
        For i = 0 To 5
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                nam = "" : scr(0) = 7300 : scr(1) = 7301 : scr(2) = 7302
                sc(0) = 7303 : sc(1) = 7304 : sc(2) = 7305 : sc(3) = 7306 : sc(4) = 7307
            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                nam = "1) " : scr(0) = 7266 : scr(1) = 7267 : scr(2) = 7268
                sc(0) = 7269 : sc(1) = 7270 : sc(2) = 7271 : sc(3) = 7272 : sc(4) = 7273
            End If
            If i = 2 Then
                nam = "2) " : scr(0) = 7274 : scr(1) = 7275 : scr(2) = 7276
                sc(0) = 7277 : sc(1) = 7278 : sc(2) = 7279 : sc(3) = 7280 : sc(4) = 7281
            End If
            If i = 3 Then
                nam = "3) " : scr(0) = 7282 : scr(1) = 7283 : scr(2) = 7284
                sc(0) = 7285 : sc(1) = 7286 : sc(2) = 7287 : sc(3) = 7288 : sc(4) = 7289
            End If
            If i = 4 Then
                nam = "4) " : scr(0) = 7290 : scr(1) = 7291 : scr(2) = 7292
                sc(0) = 7293 : sc(1) = 7294 : sc(2) = 7295 : sc(3) = 7296 : sc(4) = 7297
            End If
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("MOST SHIPS SUNK")
                nam = "" : scr(0) = 7880 : scr(1) = 7881 : scr(2) = 7882
                sc(0) = 7883
            End If
            FileGet(1, nm(0), scr(0)) : FileGet(1, nm(1), scr(1))
            FileGet(1, nm(2), scr(2)) : FileGet(1, num(0), sc(0))
            FileGet(1, num(1), sc(1)) : FileGet(1, num(2), sc(2))
            FileGet(1, num(3), sc(3)) : FileGet(1, num(4), sc(4))
            n_str = Chr(nm(0)) & Chr(nm(1)) & Chr(nm(2))
            If i = 5 Then Console.WriteLine(num(0) & " BY " & n_str)
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Then
                low = FormatNumber(Hex(num(0)) * 100000000.0# + Hex(num(1)) * 1000000.0# + Hex(num(2)) * 10000 + Hex(num(3)) * 100 + Hex(num(4)), 0)
                Do While Len(low) <= 12
                    low = " " & low
                Loop
                Console.WriteLine(nam & n_str & "   " & low)
            End If
        Next i
    End Sub

    Public Sub cc_13()
        Dim scr(2) As Integer, i As Integer, nam As String
        Dim nm(2) As Byte, n_str As String
        Dim sc(4) As Integer, s_str As String
        Dim num(4) As Byte, low As String
        nam = ""
        For i = 0 To 4
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                nam = "" : scr(0) = 7420 : scr(1) = 7421 : scr(2) = 7422
                sc(0) = 7423 : sc(1) = 7424 : sc(2) = 7425 : sc(3) = 7426 : sc(4) = 7427
            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                nam = "1) " : scr(0) = 7386 : scr(1) = 7387 : scr(2) = 7388
                sc(0) = 7389 : sc(1) = 7390 : sc(2) = 7391 : sc(3) = 7392 : sc(4) = 7393
            End If
            If i = 2 Then
                nam = "2) " : scr(0) = 7394 : scr(1) = 7395 : scr(2) = 7396
                sc(0) = 7397 : sc(1) = 7398 : sc(2) = 7399 : sc(3) = 7400 : sc(4) = 7401
            End If
            If i = 3 Then
                nam = "3) " : scr(0) = 7402 : scr(1) = 7403 : scr(2) = 7404
                sc(0) = 7405 : sc(1) = 7406 : sc(2) = 7407 : sc(3) = 7408 : sc(4) = 7409
            End If
            If i = 4 Then
                nam = "4) " : scr(0) = 7410 : scr(1) = 7411 : scr(2) = 7412
                sc(0) = 7413 : sc(1) = 7414 : sc(2) = 7415 : sc(3) = 7416 : sc(4) = 7417
            End If
            FileGet(1, nm(0), scr(0)) : FileGet(1, nm(1), scr(1))
            FileGet(1, nm(2), scr(2)) : FileGet(1, num(0), sc(0))
            FileGet(1, num(1), sc(1)) : FileGet(1, num(2), sc(2))
            FileGet(1, num(3), sc(3)) : FileGet(1, num(4), sc(4))
            n_str = Chr(nm(0)) & Chr(nm(1)) & Chr(nm(2))
            low = FormatNumber(Hex(num(0)) * 100000000.0# + Hex(num(1)) * 1000000.0# + Hex(num(2)) * 10000 + Hex(num(3)) * 100 + Hex(num(4)), 0)
            Do While Len(low) <= 12
                low = " " & low
            Loop
            Console.WriteLine(nam & n_str & "   " & low)
        Next i
    End Sub

    Public Sub pool_l7()
        Dim scr(2) As Integer, i As Integer, nam As String
        Dim nm(2) As Byte, n_str As String
        Dim sc(3) As Integer, s_str As String
        Dim num(3) As Byte, low As String
        nam = ""
        For i = 0 To 7
            If i = 0 Then
                Console.WriteLine("8 BALL SHARKS")
                nam = "1) " : scr(0) = 1476 : scr(1) = 1477 : scr(2) = 1478
                sc(0) = 1444 : sc(1) = 1445 : sc(2) = 1446 : sc(3) = 1447
            End If
            If i = 1 Then
                nam = "2) " : scr(0) = 1479 : scr(1) = 1480 : scr(2) = 1481
                sc(0) = 1448 : sc(1) = 1449 : sc(2) = 1450 : sc(3) = 1451
            End If
            If i = 2 Then
                nam = "3) " : scr(0) = 1482 : scr(1) = 1483 : scr(2) = 1484
                sc(0) = 1452 : sc(1) = 1453 : sc(2) = 1454 : sc(3) = 1455
            End If
            If i = 3 Then
                nam = "4) " : scr(0) = 1485 : scr(1) = 1486 : scr(2) = 1487
                sc(0) = 1456 : sc(1) = 1457 : sc(2) = 1458 : sc(3) = 1459
            End If
            If i = 4 Then
                Console.WriteLine()
                Console.WriteLine("9 BALL SHARKS")
                nam = "1) " : scr(0) = 1488 : scr(1) = 1489 : scr(2) = 1490
                sc(0) = 1460 : sc(1) = 1461 : sc(2) = 1462 : sc(3) = 1463
            End If
            If i = 5 Then
                nam = "2) " : scr(0) = 1491 : scr(1) = 1492 : scr(2) = 1493
                sc(0) = 1464 : sc(1) = 1465 : sc(2) = 1466 : sc(3) = 1467
            End If
            If i = 6 Then
                nam = "3) " : scr(0) = 1494 : scr(1) = 1495 : scr(2) = 1496
                sc(0) = 1468 : sc(1) = 1469 : sc(2) = 1470 : sc(3) = 1471
            End If
            If i = 7 Then
                nam = "4) " : scr(0) = 1497 : scr(1) = 1498 : scr(2) = 1499
                sc(0) = 1472 : sc(1) = 1473 : sc(2) = 1474 : sc(3) = 1475
            End If
            FileGet(1, nm(0), scr(0)) : FileGet(1, nm(1), scr(1))
            FileGet(1, nm(2), scr(2)) : FileGet(1, num(0), sc(0))
            FileGet(1, num(1), sc(1)) : FileGet(1, num(2), sc(2))
            FileGet(1, num(3), sc(3))
            For t = 0 To 2
                If nm(t) = 0 Then
                    nm(t) = 32
                Else
                    nm(t) = nm(t) + 54
                End If
            Next
            low = FormatNumber(Hex(num(0)) * 1000000.0# + Hex(num(1)) * 10000 + Hex(num(2)) * 100 + Hex(num(3)), 0)
            n_str = Chr(nm(0)) & Chr(nm(1)) & Chr(nm(2))
            Do While Len(low) <= 9
                low = " " & low
            Loop
            Console.WriteLine(nam & n_str & "   " & low)
        Next i
    End Sub

    Public Sub cp_15()
        Dim scr(2) As Integer, i As Integer, nam As String
        Dim nm(2) As Byte, n_str As String
        Dim sc(5) As Integer, s_str As String
        Dim num(5) As Byte, low As String
        nam = ""
        For i = 0 To 15
            If i = 0 Then
                Console.WriteLine("GRAND CHAMPION")
                nam = "" : scr(0) = 7484 : scr(1) = 7485 : scr(2) = 7486
                sc(0) = 7487 : sc(1) = 7488 : sc(2) = 7489 : sc(3) = 7490 : sc(4) = 7491
                sc(5) = 7492
            End If
            If i = 1 Then
                Console.WriteLine()
                Console.WriteLine("HIGHEST SCORES")
                nam = "1) " : scr(0) = 7446 : scr(1) = 7447 : scr(2) = 7448
                sc(0) = 7449 : sc(1) = 7450 : sc(2) = 7451 : sc(3) = 7452 : sc(4) = 7453
                sc(5) = 7454
            End If
            If i = 2 Then
                nam = "2) " : scr(0) = 7455 : scr(1) = 7456 : scr(2) = 7457
                sc(0) = 7458 : sc(1) = 7459 : sc(2) = 7460 : sc(3) = 7461 : sc(4) = 7462
                sc(5) = 7463
            End If
            If i = 3 Then
                nam = "3) " : scr(0) = 7464 : scr(1) = 7465 : scr(2) = 7466
                sc(0) = 7467 : sc(1) = 7468 : sc(2) = 7469 : sc(3) = 7470 : sc(4) = 7471
                sc(5) = 7472
            End If
            If i = 4 Then
                nam = "4) " : scr(0) = 7473 : scr(1) = 7474 : scr(2) = 7475
                sc(0) = 7476 : sc(1) = 7477 : sc(2) = 7478 : sc(3) = 7479 : sc(4) = 7480
                sc(5) = 7481
            End If
            If i = 5 Then
                Console.WriteLine()
                Console.WriteLine("PUB CHAMPION")
                nam = "" : scr(0) = 5962 : scr(1) = 5963 : scr(2) = 5964
                sc(0) = 5966 : sc(1) = 5967 : sc(2) = 5968 : sc(3) = 5969
            End If
            If i = 6 Then
                Console.WriteLine()
                Console.WriteLine("JUMP ROPE CHAMPION")
                nam = "" : scr(0) = 5956 : scr(1) = 5957 : scr(2) = 5958
                sc(0) = 5959
            End If
            If i = 7 Then
                Console.WriteLine()
                Console.WriteLine("SPEED BAG CHAMPION")
                nam = "" : scr(0) = 5950 : scr(1) = 5951 : scr(2) = 5952
                sc(0) = 5953
            End If
            FileGet(1, nm(0), scr(0)) : FileGet(1, nm(1), scr(1))
            FileGet(1, nm(2), scr(2)) : FileGet(1, num(0), sc(0))
            FileGet(1, num(1), sc(1)) : FileGet(1, num(2), sc(2))
            FileGet(1, num(3), sc(3)) : FileGet(1, num(4), sc(4))
            FileGet(1, num(5), sc(5))
            n_str = Chr(nm(0)) & Chr(nm(1)) & Chr(nm(2))
            If i = 6 Then Console.WriteLine(n_str) : Console.WriteLine(num(0) & " JUMPS")
            If i = 7 Then Console.WriteLine(n_str) : Console.WriteLine(num(0) & " HITS")
            If i = 5 Then
                s_str = num(0)
                Select Case num(0)
                    Case 1 : s_str = "JAN"
                    Case 2 : s_str = "FEB"
                    Case 3 : s_str = "MAR"
                    Case 4 : s_str = "APR"
                    Case 5 : s_str = "MAY"
                    Case 6 : s_str = "JUN"
                    Case 7 : s_str = "JUL"
                    Case 8 : s_str = "AUG"
                    Case 9 : s_str = "SEP"
                    Case 10 : s_str = "OCT"
                    Case 11 : s_str = "NOV"
                    Case 12 : s_str = "DEC"
                End Select
                Console.WriteLine(nam & n_str)
                Console.WriteLine("SINCE " & s_str & ". " & num(1) & ", " & num(2) * 256 + num(3))
            End If
            If i = 0 Or i = 1 Or i = 2 Or i = 3 Or i = 4 Then
                low = FormatNumber(Hex(num(0)) * 10000000000.0# + Hex(num(1)) * 100000000.0# + Hex(num(2)) * 1000000.0# + Hex(num(3)) * 10000 + Hex(num(4)) * 100 + Hex(num(5)), 0)
                Do While Len(low) <= 14
                    low = " " & low
                Loop
                Console.WriteLine(nam & n_str & "   " & low)
            End If
        Next i
    End Sub

End Module
