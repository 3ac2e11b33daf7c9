' Prints usage and version text, and decodes high-score tables read from a game memory image for
' display on the console. The table decoders read single bytes with FileGet from file number 1 at
' fixed 1-based positions, so that file must be open before any decoder is called; none of them
' closes it. Each decoder steps an index through a fixed sequence of table entries, sets the
' positions of three initial bytes and of the score bytes for that index, reads them, and prints
' one formatted line. Scores are packed two decimal digits per byte and are turned into numbers
' through Hex. afm_113 and afm_10 use the same layout with every position 40 apart, and both read
' the buyins option from pinemhi.ini to decide whether buy-in scores are printed; ss_03 reads a
' five-entry table with five-byte scores.
Partial Module Module1
    ''' <summary>
    ''' Writes the command-line usage text to the console; it reads no file and changes no state.
    ''' </summary>
    Sub help()
        System.Console.WriteLine()
        System.Console.WriteLine("Usage:")
        System.Console.WriteLine("PINemHi -v      displays the version of PINemHi")
        System.Console.WriteLine("PINemHi -lr     displays the roms (vpinmame) that are supported by PINemHi")
        System.Console.WriteLine("PINemHi <romname>.<extension>  displays all the high-scores for that game(rom)")
        System.Console.WriteLine("                 e.g. afm_113b.nv or gotg_2020.nv or familyguy.fpram")
        System.Console.WriteLine("PINemHi <romname>  displays all the high-scores for that game(rom) for vpinmame or vpreg.stg")
        System.Console.WriteLine("                               e.g. afm_113b or gotg_2020")
        System.Console.WriteLine()
        System.Console.WriteLine()
        System.Console.WriteLine("PINemHi written by Sam Example   (2026)")
    End Sub ' help
    ''' <summary>
    ''' Writes the version banner and the list of supported table types to the console; like help,
    ''' it only prints fixed text.
    ''' </summary>
    Sub version()
        System.Console.WriteLine()
        System.Console.WriteLine("                               Version 3.6.8")
        System.Console.WriteLine()
        System.Console.WriteLine("             Supports all Future Pinball-Games Top 10 Hiscores")
        System.Console.WriteLine("             Supports almost all top 5 Hiscores from VPREG.stg")
        System.Console.WriteLine("               Supports some special Hiscores from VPREG.stg")
        System.Console.WriteLine("         Supports almost all Solid State (SS) Visual Pinball-Games")
        System.Console.WriteLine("                         Supports many pinmame Roms")
        System.Console.WriteLine("   *** Compatible with Visual pinmame sambuild 3.2/3.3 to official 3.7 ***")
        System.Console.WriteLine()
        System.Console.WriteLine("                          Written by Sam Example")
    End Sub ' version
    ''' <summary>
    ''' Decodes eleven entries: the grand champion, four highest scores, a Martian count, a Ruler of
    ''' the Universe record with name, re-election number, date and time, and four buy-in scores.
    ''' </summary>
    Sub afm_113()
        ' In VB each array in a declaration list takes the trailing As type, so Buffer1 is a
        ' three-byte array for initials and Buffer2 a six-byte array for score or date bytes.
        Dim tempstring, tempstring2, scorestring, electionstring As String, val1, val2 As Integer
        Dim monthstring, zerostring, ampmstring As String
        Dim Buffer1(2), Buffer2(5) As Byte, tempval As Byte
        Dim Offset(2), Offset2(5), buyin As Integer
        Dim tempval2 As Integer
        ' The ini path is relative, so it resolves against the current working directory rather
        ' than the program's folder.
        Dim temp1 As String = ".\pinemhi.ini"
        Dim temp2 As String = "options"
        Dim temp3 As String = "buyins"
        ' Only a value of exactly 1 turns on buy-in output; any other result from ReadIniValue
        ' hides the buy-in header and scores.
        buyin = ReadIniValue(temp1, temp2, temp3)
        tempstring2 = ""
        val2 = 0
        ' Index meaning: 0 is grand champion, 1 to 4 the highest scores, 5 the Martian champion, 6
        ' the Ruler of the Universe, and 7 to 10 the buy-in scores. Each pass fills the positions
        ' for its index and then falls through to the shared reads below.
        Do While val2 <= 10
            If val2 = 0 Then 'grand champion
                System.Console.WriteLine("GRAND CHAMPION")
                tempstring2 = ""
                ' An entry is three initial bytes followed by six score bytes, nine bytes in all.
                ' The highest-score entries follow each other at steps of nine (7436, 7445, 7454,
                ' 7463), and the grand champion sits right after them at 7474.
                Offset(0) = 7474
                Offset(1) = 7475
                Offset(2) = 7476
                Offset2(0) = 7477
                Offset2(1) = 7478
                Offset2(2) = 7479
                Offset2(3) = 7480
                Offset2(4) = 7481
                Offset2(5) = 7482
            End If
            If val2 = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGHEST SCORES")
                tempstring2 = "1) "
                Offset(0) = 7436
                Offset(1) = 7437
                Offset(2) = 7438
                Offset2(0) = 7439
                Offset2(1) = 7440
                Offset2(2) = 7441
                Offset2(3) = 7442
                Offset2(4) = 7443
                Offset2(5) = 7444
            End If
            If val2 = 2 Then
                tempstring2 = "2) "
                Offset(0) = 7445
                Offset(1) = 7446
                Offset(2) = 7447
                Offset2(0) = 7448
                Offset2(1) = 7449
                Offset2(2) = 7450
                Offset2(3) = 7451
                Offset2(4) = 7452
                Offset2(5) = 7453
            End If
            If val2 = 3 Then
                tempstring2 = "3) "
                Offset(0) = 7454
                Offset(1) = 7455
                Offset(2) = 7456
                Offset2(0) = 7457
                Offset2(1) = 7458
                Offset2(2) = 7459
                Offset2(3) = 7460
                Offset2(4) = 7461
                Offset2(5) = 7462
            End If
            If val2 = 4 Then
                tempstring2 = "4) "
                Offset(0) = 7463
                Offset(1) = 7464
                Offset(2) = 7465
                Offset2(0) = 7466
                Offset2(1) = 7467
                Offset2(2) = 7468
                Offset2(3) = 7469
                Offset2(4) = 7470
                Offset2(5) = 7471
            End If
            If val2 = 5 Then
                System.Console.WriteLine()
                System.Console.WriteLine("MARTIAN CHAMPION")
                tempstring2 = ""
                ' Only two score positions are set for the Martian count. Offset2(2) to Offset2(5)
                ' keep entry 4's positions and are still read below, but this branch prints only
                ' the first two bytes.
                Offset(0) = 8087
                Offset(1) = 8088
                Offset(2) = 8089
                Offset2(0) = 8090
                Offset2(1) = 8091
            End If
            If val2 = 6 Then
                System.Console.WriteLine()
                System.Console.WriteLine("RULER OF THE UNIVERSE")
                tempstring2 = ""
                Offset(0) = 8098
                Offset(1) = 8099
                Offset(2) = 8100
                ' Position of the single byte holding the re-election count, which is read inside
                ' the Ruler branch.
                tempval2 = 8102
                ' These six bytes are not a score: year high byte, year low byte, month, day, hour
                ' and minute. Position 7417 is skipped between day and hour.
                Offset2(0) = 7413
                Offset2(1) = 7414
                Offset2(2) = 7415
                Offset2(3) = 7416
                Offset2(4) = 7418
                Offset2(5) = 7419
            End If
            If val2 = 7 Then
                ' Buy-in entries are read on every run. The flag only decides whether this header
                ' and their lines are printed.
                If buyin = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("BUY-IN HIGHEST SCORES")
                End If
                tempstring2 = "1) "
                Offset(0) = 8049
                Offset(1) = 8050
                Offset(2) = 8051
                Offset2(0) = 8052
                Offset2(1) = 8053
                Offset2(2) = 8054
                Offset2(3) = 8055
                Offset2(4) = 8056
                Offset2(5) = 8057
            End If
            If val2 = 8 Then
                tempstring2 = "2) "
                Offset(0) = 8058
                Offset(1) = 8059
                Offset(2) = 8060
                Offset2(0) = 8061
                Offset2(1) = 8062
                Offset2(2) = 8063
                Offset2(3) = 8064
                Offset2(4) = 8065
                Offset2(5) = 8066
            End If
            If val2 = 9 Then
                tempstring2 = "3) "
                Offset(0) = 8067
                Offset(1) = 8068
                Offset(2) = 8069
                Offset2(0) = 8070
                Offset2(1) = 8071
                Offset2(2) = 8072
                Offset2(3) = 8073
                Offset2(4) = 8074
                Offset2(5) = 8075
            End If
            If val2 = 10 Then
                tempstring2 = "4) "
                Offset(0) = 8076
                Offset(1) = 8077
                Offset(2) = 8078
                Offset2(0) = 8079
                Offset2(1) = 8080
                Offset2(2) = 8081
                Offset2(3) = 8082
                Offset2(4) = 8083
                Offset2(5) = 8084
            End If
            ' Each FileGet reads one byte into the given variable from the 1-based byte position,
            ' so all nine values come straight from the file on every pass.
            FileGet(1, Buffer1(0), Offset(0))
            FileGet(1, Buffer1(1), Offset(1))
            FileGet(1, Buffer1(2), Offset(2))
            FileGet(1, Buffer2(0), Offset2(0))
            FileGet(1, Buffer2(1), Offset2(1))
            FileGet(1, Buffer2(2), Offset2(2))
            FileGet(1, Buffer2(3), Offset2(3))
            FileGet(1, Buffer2(4), Offset2(4))
            FileGet(1, Buffer2(5), Offset2(5))
            ' Chr maps each initial byte to one character.
            tempstring = Chr(Buffer1(0)) & Chr(Buffer1(1)) & Chr(Buffer1(2))
            If val2 = 5 Then
                ' The count is two BCD bytes: 0x01 and 0x23 give Hex strings "1" and "23", which
                ' convert to 1*100 + 23 = 123.
                System.Console.WriteLine(tempstring2 & tempstring & " - " & (Hex(Buffer2(0)) * 100 + Hex(Buffer2(1))))
                System.Console.WriteLine("MARTIANS DESTROYED")
            ElseIf val2 = 6 Then
                ' If the month byte is outside 1 to 12, no Case matches and the raw number is
                ' printed instead of a month name.
                monthstring = CStr(Buffer2(2))
                Select Case Buffer2(2)
                    Case 1
                        monthstring = "JAN"
                    Case 2
                        monthstring = "FEB"
                    Case 3
                        monthstring = "MAR"
                    Case 4
                        monthstring = "APR"
                    Case 5
                        monthstring = "MAY"
                    Case 6
                        monthstring = "JUN"
                    Case 7
                        monthstring = "JUL"
                    Case 8
                        monthstring = "AUG"
                    Case 9
                        monthstring = "SEP"
                    Case 10
                        monthstring = "OCT"
                    Case 11
                        monthstring = "NOV"
                    Case 12
                        monthstring = "DEC"
                End Select
                ' The hour is stored as 0 to 23. 12 to 23 print as 12 PM and 1 PM through 11 PM.
                ' 0 to 11 print as 12 AM and 1 AM through 11 AM.
                If Buffer2(4) >= 12 Then
                    If Buffer2(4) > 12 Then Buffer2(4) -= 12
                    ampmstring = " PM"
                Else
                    If Buffer2(4) = 0 Then Buffer2(4) = 12
                    ampmstring = " AM"
                End If
                ' Pads single-digit minutes so that 5 prints as "05" and the time reads like 3:05
                ' PM.
                If Buffer2(5) < 10 Then
                    zerostring = "0"
                Else
                    zerostring = ""
                End If
                ' The count byte is read from the position set in tempval2. A zero prints
                ' INAUGURATED; otherwise Hex shows it as stored, so 0x12 prints as RE-ELECTION
                ' #12.
                FileGet(1, tempval, tempval2)
                If tempval = 0 Then
                    electionstring = "INAUGURATED"
                Else
                    electionstring = "RE-ELECTION #" & Hex(tempval)
                End If
                System.Console.WriteLine(tempstring2 & tempstring)
                System.Console.WriteLine(electionstring)
                ' The year is a big-endian 16-bit binary value, not BCD: bytes 1 and 2 give 1*256
                ' + 2 = 258. The Byte is widened to Integer by the multiply, so it does not
                ' overflow.
                System.Console.WriteLine(CStr(Buffer2(3)) & " " & monthstring & ", " & CStr(Buffer2(0) * 256 + Buffer2(1)) & " " & CStr(Buffer2(4)) _
                & ":" & zerostring & CStr(Buffer2(5)) & ampmstring)
            ElseIf buyin = 1 Or (val2 <> 7 And val2 <> 8 And val2 <> 9 And val2 <> 10) Then
                ' Each byte holds two decimal digits, so Hex gives its digits as text, and
                ' multiplying by a Double turns that text into a number. Bytes 00 12 34 56 78 90
                ' give 0 + 1,200,000,000 + 34,000,000 + 560,000 + 7,800 + 90 = 1,234,567,890.
                ' FormatNumber with 0 decimals adds the culture's group separators. A nibble above
                ' 9 makes Hex return a letter, which cannot be turned into a number.
                scorestring = FormatNumber((Hex(Buffer2(0)) * 10000000000.0) + (Hex(Buffer2(1)) * 100000000.0) + (Hex(Buffer2(2)) * 1000000.0) + (Hex(Buffer2(3)) * 10000.0) + (Hex(Buffer2(4)) * 100.0) + Hex(Buffer2(5)), 0)
                ' Left-pads to 15 characters so scores line up on the right. "1,234,567,890" has
                ' 13 characters and gets two spaces. A string already longer than 14 is left
                ' unchanged.
                Do While Len(scorestring) <= 14
                    scorestring = " " & scorestring
                Loop
                System.Console.WriteLine(tempstring2 & tempstring & "   " & scorestring)
            End If
            ' Buffer2(4) may have been changed by the hour conversion, but every pass reads all
            ' buffers again, so nothing carries over.
            val2 += 1
        Loop
    End Sub ' afm113
    ''' <summary>
    ''' Same decoding as afm_113, but every position is 40 lower: the grand champion starts at 7434
    ''' instead of 7474, and the re-election byte is at 8062 instead of 8102.
    ''' </summary>
    Sub afm_10()
        Dim tempstring, tempstring2, scorestring, electionstring As String, val1, val2 As Integer
        Dim monthstring, zerostring, ampmstring As String
        Dim Buffer1(2), Buffer2(5) As Byte, tempval As Byte
        Dim Offset(2), Offset2(5), buyin As Integer, tempval2 As Integer
        Dim temp1 As String = ".\pinemhi.ini"
        Dim temp2 As String = "options"
        Dim temp3 As String = "buyins"
        buyin = ReadIniValue(temp1, temp2, temp3)
        tempstring2 = ""
        val2 = 0
        Do While val2 <= 10
            ' The layout matches afm_113: the highest-score entries are nine bytes apart from
            ' 7396, and the grand champion follows at 7434.
            If val2 = 0 Then 'grand champion
                System.Console.WriteLine("GRAND CHAMPION")
                tempstring2 = ""
                Offset(0) = 7434
                Offset(1) = 7435
                Offset(2) = 7436
                Offset2(0) = 7437
                Offset2(1) = 7438
                Offset2(2) = 7439
                Offset2(3) = 7440
                Offset2(4) = 7441
                Offset2(5) = 7442
            End If
            If val2 = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGHEST SCORES")
                tempstring2 = "1) "
                Offset(0) = 7396
                Offset(1) = 7397
                Offset(2) = 7398
                Offset2(0) = 7399
                Offset2(1) = 7400
                Offset2(2) = 7401
                Offset2(3) = 7402
                Offset2(4) = 7403
                Offset2(5) = 7404
            End If
            If val2 = 2 Then
                tempstring2 = "2) "
                Offset(0) = 7405
                Offset(1) = 7406
                Offset(2) = 7407
                Offset2(0) = 7408
                Offset2(1) = 7409
                Offset2(2) = 7410
                Offset2(3) = 7411
                Offset2(4) = 7412
                Offset2(5) = 7413
            End If
            If val2 = 3 Then
                tempstring2 = "3) "
                Offset(0) = 7414
                Offset(1) = 7415
                Offset(2) = 7416
                Offset2(0) = 7417
                Offset2(1) = 7418
                Offset2(2) = 7419
                Offset2(3) = 7420
                Offset2(4) = 7421
                Offset2(5) = 7422
            End If
            If val2 = 4 Then
                tempstring2 = "4) "
                Offset(0) = 7423
                Offset(1) = 7424
                Offset(2) = 7425
                Offset2(0) = 7426
                Offset2(1) = 7427
                Offset2(2) = 7428
                Offset2(3) = 7429
                Offset2(4) = 7430
                Offset2(5) = 7431
            End If
            ' As in afm_113, only two count positions are set here; the other four keep entry 4's
            ' positions and are not printed.
            If val2 = 5 Then
                System.Console.WriteLine()
                System.Console.WriteLine("MARTIAN CHAMPION")
                tempstring2 = ""
                Offset(0) = 8047
                Offset(1) = 8048
                Offset(2) = 8049
                Offset2(0) = 8050
                Offset2(1) = 8051
            End If
            If val2 = 6 Then
                System.Console.WriteLine()
                System.Console.WriteLine("RULER OF THE UNIVERSE")
                tempstring2 = ""
                Offset(0) = 8058
                Offset(1) = 8059
                Offset(2) = 8060
                tempval2 = 8062
                ' Date and time bytes in the same order as afm_113, with 7377 skipped between day
                ' and hour.
                Offset2(0) = 7373
                Offset2(1) = 7374
                Offset2(2) = 7375
                Offset2(3) = 7376
                Offset2(4) = 7378
                Offset2(5) = 7379
            End If
            If val2 = 7 Then
                If buyin = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("BUY-IN HIGHEST SCORES")
                End If
                tempstring2 = "1) "
                Offset(0) = 8009
                Offset(1) = 8010
                Offset(2) = 8011
                Offset2(0) = 8012
                Offset2(1) = 8013
                Offset2(2) = 8014
                Offset2(3) = 8015
                Offset2(4) = 8016
                Offset2(5) = 8017
            End If
            If val2 = 8 Then
                tempstring2 = "2) "
                Offset(0) = 8018
                Offset(1) = 8019
                Offset(2) = 8020
                Offset2(0) = 8021
                Offset2(1) = 8022
                Offset2(2) = 8023
                Offset2(3) = 8024
                Offset2(4) = 8025
                Offset2(5) = 8026
            End If
            If val2 = 9 Then
                tempstring2 = "3) "
                Offset(0) = 8027
                Offset(1) = 8028
                Offset(2) = 8029
                Offset2(0) = 8030
                Offset2(1) = 8031
                Offset2(2) = 8032
                Offset2(3) = 8033
                Offset2(4) = 8034
                Offset2(5) = 8035
            End If
            If val2 = 10 Then
                tempstring2 = "4) "
                Offset(0) = 8036
                Offset(1) = 8037
                Offset(2) = 8038
                Offset2(0) = 8039
                Offset2(1) = 8040
                Offset2(2) = 8041
                Offset2(3) = 8042
                Offset2(4) = 8043
                Offset2(5) = 8044
            End If
            FileGet(1, Buffer1(0), Offset(0))
            FileGet(1, Buffer1(1), Offset(1))
            FileGet(1, Buffer1(2), Offset(2))
            FileGet(1, Buffer2(0), Offset2(0))
            FileGet(1, Buffer2(1), Offset2(1))
            FileGet(1, Buffer2(2), Offset2(2))
            FileGet(1, Buffer2(3), Offset2(3))
            FileGet(1, Buffer2(4), Offset2(4))
            FileGet(1, Buffer2(5), Offset2(5))
            tempstring = Chr(Buffer1(0)) & Chr(Buffer1(1)) & Chr(Buffer1(2))
            If val2 = 5 Then
                System.Console.WriteLine(tempstring2 & tempstring & " - " & (Hex(Buffer2(0)) * 100 + Hex(Buffer2(1))))
                System.Console.WriteLine("MARTIANS DESTROYED")
            ElseIf val2 = 6 Then
                monthstring = CStr(Buffer2(2))
                Select Case Buffer2(2)
                    Case 1
                        monthstring = "JAN"
                    Case 2
                        monthstring = "FEB"
                    Case 3
                        monthstring = "MAR"
                    Case 4
                        monthstring = "APR"
                    Case 5
                        monthstring = "MAY"
                    Case 6
                        monthstring = "JUN"
                    Case 7
                        monthstring = "JUL"
                    Case 8
                        monthstring = "AUG"
                    Case 9
                        monthstring = "SEP"
                    Case 10
                        monthstring = "OCT"
                    Case 11
                        monthstring = "NOV"
                    Case 12
                        monthstring = "DEC"
                End Select
                ' Converts the hour from 24-hour to 12-hour form: 13 becomes 1 PM, 12 stays 12 PM,
                ' and 0 becomes 12 AM. The byte is changed in place, and the next read replaces
                ' it.
                If Buffer2(4) >= 12 Then
                    If Buffer2(4) > 12 Then Buffer2(4) -= 12
                    ampmstring = " PM"
                Else
                    If Buffer2(4) = 0 Then Buffer2(4) = 12
                    ampmstring = " AM"
                End If
                If Buffer2(5) < 10 Then
                    zerostring = "0"
                Else
                    zerostring = ""
                End If
                ' Reads the re-election count from position 8062; zero means INAUGURATED.
                FileGet(1, tempval, tempval2)
                If tempval = 0 Then
                    electionstring = "INAUGURATED"
                Else
                    electionstring = "RE-ELECTION #" & Hex(tempval)
                End If
                System.Console.WriteLine(tempstring2 & tempstring)
                System.Console.WriteLine(electionstring)
                System.Console.WriteLine(CStr(Buffer2(3)) & " " & monthstring & ", " & CStr(Buffer2(0) * 256 + Buffer2(1)) & " " & CStr(Buffer2(4)) _
                & ":" & zerostring & CStr(Buffer2(5)) & ampmstring)
            ElseIf buyin = 1 Or (val2 <> 7 And val2 <> 8 And val2 <> 9 And val2 <> 10) Then
                ' Six BCD bytes give up to twelve digits. The padding then right-aligns the result
                ' in 15 characters, as in afm_113.
                scorestring = FormatNumber((Hex(Buffer2(0)) * 10000000000.0) + (Hex(Buffer2(1)) * 100000000.0) + (Hex(Buffer2(2)) * 1000000.0) + (Hex(Buffer2(3)) * 10000.0) + (Hex(Buffer2(4)) * 100.0) + Hex(Buffer2(5)), 0)
                Do While Len(scorestring) <= 14
                    scorestring = " " & scorestring
                Loop
                System.Console.WriteLine(tempstring2 & tempstring & "   " & scorestring)
            End If
            val2 += 1
        Loop
    End Sub ' afm_10
    ''' <summary>
    ''' Decodes a five-entry table: a grand champion and four highest scores. Each entry has three
    ''' initial bytes and five BCD score bytes, and no ini option is read.
    ''' </summary>
    Sub ss_03()
        Dim tempstringl As String
        ' Buffer1 is also Byte, because the trailing As applies to every name in the list. temp1
        ' holds the initials and temp2 the rank prefix, despite their generic names.
        Dim Buffer1(2), Buffer2(4) As Byte
        Dim Offset(2), Offset2(4) As Integer
        Dim temp1, temp2 As String, temp3, temp4 As Integer
        temp2 = ""
        temp4 = 0
        ' Index 0 is the grand champion and 1 to 4 the ranked scores. The loop runs exactly five
        ' times.
        Do While temp4 <= 4
            If temp4 = 0 Then
                System.Console.WriteLine("GRAND CHAMPION")
                temp2 = ""
                ' Each entry is eight bytes: the ranked entries start at 7536 and step by eight to
                ' 7560. The grand champion starts at 7570, two bytes after the last ranked entry
                ' ends.
                Offset(0) = 7570
                Offset(1) = 7571
                Offset(2) = 7572
                Offset2(0) = 7573
                Offset2(1) = 7574
                Offset2(2) = 7575
                Offset2(3) = 7576
                Offset2(4) = 7577
            End If
            If temp4 = 1 Then
                System.Console.WriteLine()
                System.Console.WriteLine("HIGHEST SCORES")
                temp2 = "1) "
                Offset(0) = 7536
                Offset(1) = 7537
                Offset(2) = 7538
                Offset2(0) = 7539
                Offset2(1) = 7540
                Offset2(2) = 7541
                Offset2(3) = 7542
                Offset2(4) = 7543
            End If
            If temp4 = 2 Then
                temp2 = "2) "
                Offset(0) = 7544
                Offset(1) = 7545
                Offset(2) = 7546
                Offset2(0) = 7547
                Offset2(1) = 7548
                Offset2(2) = 7549
                Offset2(3) = 7550
                Offset2(4) = 7551
            End If
            If temp4 = 3 Then
                temp2 = "3) "
                Offset(0) = 7552
                Offset(1) = 7553
                Offset(2) = 7554
                Offset2(0) = 7555
                Offset2(1) = 7556
                Offset2(2) = 7557
                Offset2(3) = 7558
                Offset2(4) = 7559
            End If
            If temp4 = 4 Then
                temp2 = "4) "
                Offset(0) = 7560
                Offset(1) = 7561
                Offset(2) = 7562
                Offset2(0) = 7563
                Offset2(1) = 7564
                Offset2(2) = 7565
                Offset2(3) = 7566
                Offset2(4) = 7567
            End If
            FileGet(1, Buffer1(0), Offset(0))
            FileGet(1, Buffer1(1), Offset(1))
            FileGet(1, Buffer1(2), Offset(2))
            FileGet(1, Buffer2(0), Offset2(0))
            FileGet(1, Buffer2(1), Offset2(1))
            FileGet(1, Buffer2(2), Offset2(2))
            FileGet(1, Buffer2(3), Offset2(3))
            FileGet(1, Buffer2(4), Offset2(4))
            ' Five BCD bytes give up to ten digits: bytes 00 12 34 56 78 give 12,000,000 + 340,000
            ' + 5,600 + 78 = 12,345,678 before separators are added.
            tempstringl = FormatNumber((Hex(Buffer2(0)) * 100000000.0) + (Hex(Buffer2(1)) * 1000000.0) + _
            (Hex(Buffer2(2)) * 10000.0) + (Hex(Buffer2(3)) * 100.0) + Hex(Buffer2(4)), 0)
            temp1 = Chr(Buffer1(0)) & Chr(Buffer1(1)) & Chr(Buffer1(2))
            ' Pads to 13 characters, two fewer than the AFM decoders, because the score has two
            ' fewer digits. "12,345,678" has 10 characters and gets three spaces.
            Do While Len(tempstringl) <= 12
                tempstringl = " " & tempstringl
            Loop
            ' Prints the rank prefix (empty for the grand champion), the three initials, and the
            ' right-aligned score on one line.
            System.Console.WriteLine(temp2 & temp1 & "   " & tempstringl)
            temp4 += 1
        Loop
    End Sub ' ss_03
End Module
