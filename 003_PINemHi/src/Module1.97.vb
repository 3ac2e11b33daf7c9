' Prints a stored high score for one machine per method, reading bytes at fixed positions from
' file number 1, which must already be open before any of these is called. Each method fetches its
' bytes with FileGet, turns them into decimal digits, weights them by place value and prints the
' total with FormatNumber, grouped and without decimals. The methods share no state other than
' that open file.
Partial Module Module1

    Public Sub bullseye()
        Dim boof(1) As Byte
        Dim boofp(1) As Integer
        Console.WriteLine("HIGHEST SCORE")

        boofp(0) = &HC2
        boofp(1) = &HC1

        ' Position &HC2 supplies the tens digit and &HC1 the units.
        FileGet(1, boof(0), boofp(0))
        FileGet(1, boof(1), boofp(1))



        ' Only the high nibble carries the digit; for example &H30 at &HC2 and &H70 at &HC1 give
        ' 3*10+7 = 37.
        boof(0) = boof(0) >> 4
        boof(1) = boof(1) >> 4

        Dim point As String = FormatNumber(((Hex(boof(0)) * 10)) + Hex(boof(1)), 0)


        Console.WriteLine(point)


    End Sub

    Public Sub bullseyn()

        Dim boof(5) As Byte
        Dim boofp(5) As Integer
        Console.WriteLine("HIGHEST SCORE")

        boofp(0) = &HC1
        boofp(1) = &HC2
        boofp(2) = &HC3
        boofp(3) = &HC4
        boofp(4) = &HC5
        boofp(5) = &HC6


        ' Position &HC6 holds the most significant digit and &HC1 the least.
        FileGet(1, boof(0), boofp(0))
        FileGet(1, boof(1), boofp(1))
        FileGet(1, boof(2), boofp(2))
        FileGet(1, boof(3), boofp(3))
        FileGet(1, boof(4), boofp(4))
        FileGet(1, boof(5), boofp(5))


        boof(0) = boof(0) >> 4
        boof(1) = boof(1) >> 4
        boof(2) = boof(2) >> 4
        boof(3) = boof(3) >> 4
        boof(4) = boof(4) >> 4
        boof(5) = boof(5) >> 4

        ' Nibbles 0,5,2,0,0,0 in boof(0)..boof(5) give 5*10+2*100 = 250.
        Dim point As String = FormatNumber(((boof(5) * 100000) + (boof(4) * 10000) + (boof(3) * 1000) + (boof(2) * 100) + (boof(1) * 10) + (boof(0))), 0)


        Console.WriteLine(point)

    End Sub

    Public Sub bushido()

        Dim boof(6) As Byte
        Dim boofp(6) As Integer
        Console.WriteLine("TOP SCORE")

        boofp(0) = &H81
        boofp(1) = &H82
        boofp(2) = &H83
        boofp(3) = &H84
        boofp(4) = &H85
        boofp(5) = &H86
        boofp(6) = &H87

        FileGet(1, boof(0), boofp(0))
        FileGet(1, boof(1), boofp(1))
        FileGet(1, boof(2), boofp(2))
        FileGet(1, boof(3), boofp(3))
        FileGet(1, boof(4), boofp(4))
        FileGet(1, boof(5), boofp(5))
        FileGet(1, boof(6), boofp(6))


        ' Whole bytes serve as digits and the lowest weight is 10, so the score always ends in 0;
        ' bytes 0,5,1 at &H81..&H83 give 5*100+1*1000 = 1,500.
        Dim point As String = FormatNumber(((boof(6) * 10000000) + (boof(5) * 1000000) + (boof(4) * 100000) + (boof(3) * 10000) + (boof(2) * 1000) + (boof(1) * 100) + (boof(0) * 10)), 0)

        Console.WriteLine(point)

    End Sub

    Public Sub coneyis()
        Dim boof(2) As Byte
        Dim boofp(2) As Integer
        Console.WriteLine("HIGHEST SCORE")

        boofp(0) = &H6D
        boofp(1) = &H6C
        boofp(2) = &H6B

        FileGet(1, boof(0), boofp(0))
        FileGet(1, boof(1), boofp(1))
        FileGet(1, boof(2), boofp(2))

        ' Hex turns each byte's two hex digits into two decimal digits, so &H01,&H23,&H45 at
        ' &H6D,&H6C,&H6B give 100000+23000+450 = 123,450.
        Dim point As String = FormatNumber(((Hex(boof(0)) * 100000) + (Hex(boof(1)) * 1000) + (Hex(boof(2)) * 10)), 0)

        Console.WriteLine(point)


    End Sub


End Module
