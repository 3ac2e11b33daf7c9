' Prints the high-score tables of several machines to the console by reading fixed byte offsets
' from file number 1, so the caller must have that file open before calling any of these routines.
' Each routine steps an index through its table rows. On each pass it sets the row's heading, rank
' prefix and offsets, then reads three bytes as initials and five or six bytes as a score. The
' score bytes hold two decimal digits each (the high nibble is the tens digit). Hex turns a byte
' into that digit pair, and the digit pairs are weighted by powers of 100, formatted with group
' separators and right-aligned.
Partial Module Module1

    ''' <summary>
    ''' Prints seven rows: the grand champion, four ranked high scores, a troll count and a final
    ''' champion. Row 5 is printed as a plain count followed by a caption instead of a padded score.
    ''' </summary>
    Public Sub mm_05()
        Dim intX As Integer, X As String, intY() As Integer
        Dim dbVal(2) As Byte, sDe As String
        Dim sY() As Integer, intZ(4) As Byte, sFormattedScore As String
        ReDim intY(2), sY(4)
        X = ""
        For intX = 0 To 6
            ' In a single-line If, every statement after Then, colons included, belongs to the
            ' condition, so only the branch that matches intX sets the heading, prefix and
            ' offsets.
            If intX = 0 Then Console.WriteLine("GRAND CHAMPION") : X = "" : intY(0) = 7460 : intY(1) = 7461 : intY(2) = 7462 : sY(0) = 7463 : sY(1) = 7464 : sY(2) = 7465 : sY(3) = 7466 : sY(4) = 7467
            If intX = 1 Then Console.WriteLine() : Console.WriteLine("HIGHEST SCORES") : X = "1) " : intY(0) = 7426 : intY(1) = 7427 : intY(2) = 7428 : sY(0) = 7429 : sY(1) = 7430 : sY(2) = 7431 : sY(3) = 7432 : sY(4) = 7433
            If intX = 2 Then X = "2) " : intY(0) = 7434 : intY(1) = 7435 : intY(2) = 7436 : sY(0) = 7437 : sY(1) = 7438 : sY(2) = 7439 : sY(3) = 7440 : sY(4) = 7441
            If intX = 3 Then X = "3) " : intY(0) = 7442 : intY(1) = 7443 : intY(2) = 7444 : sY(0) = 7445 : sY(1) = 7446 : sY(2) = 7447 : sY(3) = 7448 : sY(4) = 7449
            If intX = 4 Then X = "4) " : intY(0) = 7450 : intY(1) = 7451 : intY(2) = 7452 : sY(0) = 7453 : sY(1) = 7454 : sY(2) = 7455 : sY(3) = 7456 : sY(4) = 7457
            ' This row assigns only two score offsets. sY(2) to sY(4) keep the positions from row
            ' 4, and those bytes are read again but not used in the count below.
            If intX = 5 Then Console.WriteLine() : Console.WriteLine("TROLL AVENGER") : X = "" : intY(0) = 8034 : intY(1) = 8035 : intY(2) = 8036 : sY(0) = 8037 : sY(1) = 8038
            If intX = 6 Then Console.WriteLine() : Console.WriteLine("MASTER OF MADNESS") : X = "" : intY(0) = 8044 : intY(1) = 8045 : intY(2) = 8046 : sY(0) = 8047 : sY(1) = 8048 : sY(2) = 8049 : sY(3) = 8050 : sY(4) = 8051
            ' Each offset is passed as the record number, which for a file opened in binary mode
            ' is a 1-based byte position. intY points at the three initials and sY at the score
            ' bytes.
            FileGet(1, dbVal(0), intY(0)) : FileGet(1, dbVal(1), intY(1)) : FileGet(1, dbVal(2), intY(2)) : FileGet(1, intZ(0), sY(0)) : FileGet(1, intZ(1), sY(1)) : FileGet(1, intZ(2), sY(2)) : FileGet(1, intZ(3), sY(3)) : FileGet(1, intZ(4), sY(4))
            sDe = Chr(dbVal(0)) & Chr(dbVal(1)) & Chr(dbVal(2))
            If intX = 5 Then
                ' Two digit pairs make a count of up to four digits. For example, bytes &H01 and
                ' &H25 give Hex strings "1" and "25", so the count is 1*100 + 25 = 125.
                Console.WriteLine(X & sDe & " - " & ((Hex(intZ(0)) * 100) + Hex(intZ(1))))
                Console.WriteLine("TROLLS DESTROYED")
            Else
                ' The five digit pairs carry weights 10^8, 10^6, 10^4, 10^2 and 1. For example,
                ' &H01 &H23 &H45 &H67 &H89 gives 100000000 + 23000000 + 450000 + 6700 + 89 =
                ' 123,456,789. A nibble above 9 would make Hex return a letter, and then the
                ' string cannot be converted to a number.
                sFormattedScore = FormatNumber((Hex(intZ(0)) * 100000000) + (Hex(intZ(1)) * 1000000) + _
                   (Hex(intZ(2)) * 10000) + (Hex(intZ(3)) * 100) + Hex(intZ(4)), 0)
                ' This pads the score to 13 characters. That is the length of the widest ten-digit
                ' value, 9,999,999,999, when a comma is the group separator, so all the scores
                ' line up on the right.
                Do Until Len(sFormattedScore) > 12
                    sFormattedScore = " " & sFormattedScore
                Loop
                Console.WriteLine(X & sDe & "   " & sFormattedScore)
            End If

        Next intX
    End Sub

    ''' <summary>
    ''' Prints ten rows with six-byte scores: the grand champion, four high scores, four buy-in
    ''' scores and a final champion. The buy-in rows are printed only when the buyins option in
    ''' pinemhi.ini equals 1.
    ''' </summary>
    Public Sub tz_94h()
        Dim intX As Integer, X As String, intY() As Integer, intBuyIn As Integer, sSection As String
        Dim dbVal(2) As Byte, sDe As String
        Dim sY() As Integer, intZ(5) As Byte, sFormattedScore As String
        ReDim sY(5)
        ReDim intY(2)
        ' This value is read once, and both the buy-in heading and the skip test below depend on
        ' it.
        intBuyIn = ReadIniValue(".\pinemhi.ini", "options", "buyins")
        X = ""
        For intX = 0 To 9
            If intX = 0 Then Console.WriteLine("GRAND CHAMPION") : X = "" : intY(0) = 7562 : intY(1) = 7563 : intY(2) = 7564 : sY(0) = 7565 : sY(1) = 7566 : sY(2) = 7567 : sY(3) = 7568 : sY(4) = 7569 : sY(5) = 7570
            If intX = 1 Then Console.WriteLine() : Console.WriteLine("HIGHEST SCORES") : X = "1) " : intY(0) = 7524 : intY(1) = 7525 : intY(2) = 7526 : sY(0) = 7527 : sY(1) = 7528 : sY(2) = 7529 : sY(3) = 7530 : sY(4) = 7531 : sY(5) = 7532
            If intX = 2 Then X = "2) " : intY(0) = 7533 : intY(1) = 7534 : intY(2) = 7535 : sY(0) = 7536 : sY(1) = 7537 : sY(2) = 7538 : sY(3) = 7539 : sY(4) = 7540 : sY(5) = 7541
            If intX = 3 Then X = "3) " : intY(0) = 7542 : intY(1) = 7543 : intY(2) = 7544 : sY(0) = 7545 : sY(1) = 7546 : sY(2) = 7547 : sY(3) = 7548 : sY(4) = 7549 : sY(5) = 7550
            If intX = 4 Then X = "4) " : intY(0) = 7551 : intY(1) = 7552 : intY(2) = 7553 : sY(0) = 7554 : sY(1) = 7555 : sY(2) = 7556 : sY(3) = 7557 : sY(4) = 7558 : sY(5) = 7559
            ' The prefix and offsets for row 5 are set whatever the option is, but the heading is
            ' printed only when buy-ins are enabled.
            If intX = 5 Then
                If intBuyIn = 1 Then Console.WriteLine() : Console.WriteLine("BUY-IN HIGHSCORES")
                X = "1) " : intY(0) = 8026 : intY(1) = 8027 : intY(2) = 8028 : sY(0) = 8029 : sY(1) = 8030 : sY(2) = 8031 : sY(3) = 8032 : sY(4) = 8033 : sY(5) = 8034
            End If
            If intX = 6 Then X = "2) " : intY(0) = 8035 : intY(1) = 8036 : intY(2) = 8037 : sY(0) = 8038 : sY(1) = 8039 : sY(2) = 8040 : sY(3) = 8041 : sY(4) = 8042 : sY(5) = 8043
            If intX = 7 Then X = "3) " : intY(0) = 8044 : intY(1) = 8045 : intY(2) = 8046 : sY(0) = 8047 : sY(1) = 8048 : sY(2) = 8049 : sY(3) = 8050 : sY(4) = 8051 : sY(5) = 8052
            If intX = 8 Then X = "4) " : intY(0) = 8053 : intY(1) = 8054 : intY(2) = 8055 : sY(0) = 8056 : sY(1) = 8057 : sY(2) = 8058 : sY(3) = 8059 : sY(4) = 8060 : sY(5) = 8061
            If intX = 9 Then Console.WriteLine() : Console.WriteLine("LOST IN THE ZONE CHAMPION") : X = "1) " : intY(0) = 8011 : intY(1) = 8012 : intY(2) = 8013 : sY(0) = 8014 : sY(1) = 8015 : sY(2) = 8016 : sY(3) = 8017 : sY(4) = 8018 : sY(5) = 8019
            ' The reads run for every row, including buy-in rows that are then skipped. A skipped
            ' row therefore still needs readable offsets in the file.
            FileGet(1, dbVal(0), intY(0)) : FileGet(1, dbVal(1), intY(1)) : FileGet(1, dbVal(2), intY(2))
            FileGet(1, intZ(0), sY(0)) : FileGet(1, intZ(1), sY(1)) : FileGet(1, intZ(2), sY(2))
            FileGet(1, intZ(3), sY(3)) : FileGet(1, intZ(4), sY(4)) : FileGet(1, intZ(5), sY(5))

            ' When buy-ins are off, rows 5 to 8 jump past the formatting and printing, so no line
            ' is written for them.
            If intBuyIn <> 1 And (intX = 5 Or intX = 6 Or intX = 7 Or intX = 8) Then GoTo SkipToNext

            ' The six digit pairs carry weights 10^10 down to 1. For example, &H01 &H23 &H45 &H67
            ' &H89 &H00 gives 10000000000 + 2300000000 + 45000000 + 670000 + 8900 + 0 =
            ' 12,345,678,900. These literals exceed the Integer range, so they are typed as Long.
            sFormattedScore = FormatNumber((Hex(intZ(0)) * 10000000000) + (Hex(intZ(1)) * 100000000) + _
                (Hex(intZ(2)) * 1000000) + (Hex(intZ(3)) * 10000) + (Hex(intZ(4)) * 100) + Hex(intZ(5)), 0)
            sDe = Chr(dbVal(0)) & Chr(dbVal(1)) & Chr(dbVal(2))
            ' This pads the score to 15 characters, which is the width of 999,999,999,999 with
            ' comma grouping, the largest twelve-digit score.
            Do Until Len(sFormattedScore) > 14
                sFormattedScore = " " & sFormattedScore
            Loop
            Console.WriteLine(X & sDe & "   " & sFormattedScore)
SkipToNext:
        Next intX
    End Sub

    ''' <summary>
    ''' Prints six rows with five-byte scores: the grand champion, four high scores and a final
    ''' champion row that has no rank prefix.
    ''' </summary>
    Public Sub tz_l1()
        Dim intX As Integer, X As String, intY() As Integer
        Dim dbVal(2) As Byte, sDe As String
        Dim sY() As Integer, intZ(4) As Byte, sFormattedScore As String
        ReDim intY(2), sY(4)
        X = ""
        For intX = 0 To 5
            If intX = 0 Then Console.WriteLine("GRAND CHAMPION") : X = "" : intY(0) = 7530 : intY(1) = 7531 : intY(2) = 7532 : sY(0) = 7533 : sY(1) = 7534 : sY(2) = 7535 : sY(3) = 7536 : sY(4) = 7537
            If intX = 1 Then Console.WriteLine() : Console.WriteLine("HIGHEST SCORES") : X = "1) " : intY(0) = 7496 : intY(1) = 7497 : intY(2) = 7498 : sY(0) = 7499 : sY(1) = 7500 : sY(2) = 7501 : sY(3) = 7502 : sY(4) = 7503
            If intX = 2 Then X = "2) " : intY(0) = 7504 : intY(1) = 7505 : intY(2) = 7506 : sY(0) = 7507 : sY(1) = 7508 : sY(2) = 7509 : sY(3) = 7510 : sY(4) = 7511
            If intX = 3 Then X = "3) " : intY(0) = 7512 : intY(1) = 7513 : intY(2) = 7514 : sY(0) = 7515 : sY(1) = 7516 : sY(2) = 7517 : sY(3) = 7518 : sY(4) = 7519
            If intX = 4 Then X = "4) " : intY(0) = 7520 : intY(1) = 7521 : intY(2) = 7522 : sY(0) = 7523 : sY(1) = 7524 : sY(2) = 7525 : sY(3) = 7526 : sY(4) = 7527
            ' This row's offsets lie far past the high-score block. Its empty prefix makes the
            ' line start directly with the initials.
            If intX = 5 Then Console.WriteLine() : Console.WriteLine("LOST IN THE ZONE CHAMPION") : X = "" : intY(0) = 8110 : intY(1) = 8111 : intY(2) = 8112 : sY(0) = 8113 : sY(1) = 8114 : sY(2) = 8115 : sY(3) = 8116 : sY(4) = 8117
            FileGet(1, dbVal(0), intY(0)) : FileGet(1, dbVal(1), intY(1)) : FileGet(1, dbVal(2), intY(2)) : FileGet(1, intZ(0), sY(0)) : FileGet(1, intZ(1), sY(1)) : FileGet(1, intZ(2), sY(2)) : FileGet(1, intZ(3), sY(3)) : FileGet(1, intZ(4), sY(4))
            sFormattedScore = FormatNumber((Hex(intZ(0)) * 100000000) + (Hex(intZ(1)) * 1000000) + _
                (Hex(intZ(2)) * 10000) + (Hex(intZ(3)) * 100) + Hex(intZ(4)), 0)
            sDe = Chr(dbVal(0)) & Chr(dbVal(1)) & Chr(dbVal(2))
            Do Until Len(sFormattedScore) > 12
                sFormattedScore = " " & sFormattedScore
            Loop
            Console.WriteLine(X & sDe & "   " & sFormattedScore)
        Next intX
    End Sub

    ''' <summary>
    ''' Prints six rows with six-byte scores, padded to 15 characters, from a different set of
    ''' offsets than tz_l1. Its final champion row carries a "1) " prefix.
    ''' </summary>
    Public Sub tz_92()
        Dim intX As Integer, X As String, intY() As Integer
        Dim dbVal(2) As Byte, sDe As String
        Dim sY() As Integer, intZ(5) As Byte, sFormattedScore As String
        ReDim intY(2), sY(5)
        X = ""
        For intX = 0 To 5
            If intX = 0 Then Console.WriteLine("GRAND CHAMPION") : X = "" : intY(0) = 7536 : intY(1) = 7537 : intY(2) = 7538 : sY(0) = 7539 : sY(1) = 7540 : sY(2) = 7541 : sY(3) = 7542 : sY(4) = 7543 : sY(5) = 7544
            If intX = 1 Then Console.WriteLine() : Console.WriteLine("HIGHEST SCORES") : X = "1) " : intY(0) = 7498 : intY(1) = 7499 : intY(2) = 7500 : sY(0) = 7501 : sY(1) = 7502 : sY(2) = 7503 : sY(3) = 7504 : sY(4) = 7505 : sY(5) = 7506
            If intX = 2 Then X = "2) " : intY(0) = 7507 : intY(1) = 7508 : intY(2) = 7509 : sY(0) = 7510 : sY(1) = 7511 : sY(2) = 7512 : sY(3) = 7513 : sY(4) = 7514 : sY(5) = 7515
            If intX = 3 Then X = "3) " : intY(0) = 7516 : intY(1) = 7517 : intY(2) = 7518 : sY(0) = 7519 : sY(1) = 7520 : sY(2) = 7521 : sY(3) = 7522 : sY(4) = 7523 : sY(5) = 7524
            If intX = 4 Then X = "4) " : intY(0) = 7525 : intY(1) = 7526 : intY(2) = 7527 : sY(0) = 7528 : sY(1) = 7529 : sY(2) = 7530 : sY(3) = 7531 : sY(4) = 7532 : sY(5) = 7533
            ' Unlike the matching row in tz_l1, this row keeps a rank prefix and reads six score
            ' bytes.
            If intX = 5 Then Console.WriteLine() : Console.WriteLine("LOST IN THE ZONE CHAMPION") : X = "1) " : intY(0) = 7985 : intY(1) = 7986 : intY(2) = 7987 : sY(0) = 7988 : sY(1) = 7989 : sY(2) = 7990 : sY(3) = 7991 : sY(4) = 7992 : sY(5) = 7993
            FileGet(1, dbVal(0), intY(0)) : FileGet(1, dbVal(1), intY(1)) : FileGet(1, dbVal(2), intY(2))
            FileGet(1, intZ(0), sY(0)) : FileGet(1, intZ(1), sY(1)) : FileGet(1, intZ(2), sY(2))
            FileGet(1, intZ(3), sY(3)) : FileGet(1, intZ(4), sY(4)) : FileGet(1, intZ(5), sY(5))
            sFormattedScore = FormatNumber((Hex(intZ(0)) * 10000000000) + (Hex(intZ(1)) * 100000000) + _
                (Hex(intZ(2)) * 1000000) + (Hex(intZ(3)) * 10000) + (Hex(intZ(4)) * 100) + Hex(intZ(5)), 0)
            sDe = Chr(dbVal(0)) & Chr(dbVal(1)) & Chr(dbVal(2))
            Do Until Len(sFormattedScore) > 14
                sFormattedScore = " " & sFormattedScore
            Loop
            Console.WriteLine(X & sDe & "   " & sFormattedScore)

        Next intX
    End Sub

    ''' <summary>
    ''' Prints only the grand champion and the four ranked high scores, each with a five-byte score
    ''' padded to 13 characters.
    ''' </summary>
    Public Sub tz_pa1()
        Dim intX As Integer, X As String, intY() As Integer
        Dim dbVal(2) As Byte, sDe As String
        Dim sY() As Integer, intZ(4) As Byte, sFormattedScore As String
        ReDim intY(2), sY(4)
        X = ""
        For intX = 0 To 4
            ' These offsets are the same as the first five rows of tz_l1, so the two routines read
            ' identical positions for these rows.
            If intX = 0 Then Console.WriteLine("GRAND CHAMPION") : X = "" : intY(0) = 7530 : intY(1) = 7531 : intY(2) = 7532 : sY(0) = 7533 : sY(1) = 7534 : sY(2) = 7535 : sY(3) = 7536 : sY(4) = 7537
            If intX = 1 Then Console.WriteLine() : Console.WriteLine("HIGHEST SCORES") : X = "1) " : intY(0) = 7496 : intY(1) = 7497 : intY(2) = 7498 : sY(0) = 7499 : sY(1) = 7500 : sY(2) = 7501 : sY(3) = 7502 : sY(4) = 7503
            If intX = 2 Then X = "2) " : intY(0) = 7504 : intY(1) = 7505 : intY(2) = 7506 : sY(0) = 7507 : sY(1) = 7508 : sY(2) = 7509 : sY(3) = 7510 : sY(4) = 7511
            If intX = 3 Then X = "3) " : intY(0) = 7512 : intY(1) = 7513 : intY(2) = 7514 : sY(0) = 7515 : sY(1) = 7516 : sY(2) = 7517 : sY(3) = 7518 : sY(4) = 7519
            If intX = 4 Then X = "4) " : intY(0) = 7520 : intY(1) = 7521 : intY(2) = 7522 : sY(0) = 7523 : sY(1) = 7524 : sY(2) = 7525 : sY(3) = 7526 : sY(4) = 7527
            FileGet(1, dbVal(0), intY(0)) : FileGet(1, dbVal(1), intY(1)) : FileGet(1, dbVal(2), intY(2)) : FileGet(1, intZ(0), sY(0)) : FileGet(1, intZ(1), sY(1)) : FileGet(1, intZ(2), sY(2)) : FileGet(1, intZ(3), sY(3)) : FileGet(1, intZ(4), sY(4))
            sFormattedScore = FormatNumber((Hex(intZ(0)) * 100000000) + (Hex(intZ(1)) * 1000000) + _
                (Hex(intZ(2)) * 10000) + (Hex(intZ(3)) * 100) + Hex(intZ(4)), 0)
            sDe = Chr(dbVal(0)) & Chr(dbVal(1)) & Chr(dbVal(2))
            Do Until Len(sFormattedScore) > 12
                sFormattedScore = " " & sFormattedScore
            Loop
            Console.WriteLine(X & sDe & "   " & sFormattedScore)
        Next intX
    End Sub
End Module
