' Prints several games' high-score tables to the console by reading single bytes at fixed
' positions from file number 1, which each routine expects to be open already. Each routine loops
' over the table rows and picks that row's byte positions in a Select Case. It then reads three
' initials bytes and a run of score bytes and writes one formatted line. Scores hold two decimal
' digits per byte, so each byte's hex text is read back as a decimal pair and the pairs are
' weighted by powers of 100. The routines share no state and differ only in headings, positions
' and digit count.
Imports System.Media
Imports System.Runtime.InteropServices

Partial Module Module1

''' <summary>
''' Row 0 is the grand champion and rows 1 to 4 the ranked scores, each five score bytes. Row 5
''' reads six bytes and prints them as a timestamp instead of a score.
''' </summary>
Sub ss_12()
Dim alpha(2) As Byte
Dim score(5) As Byte
Dim inits As String
Dim prescore As String
Dim offset(2) As Integer
Dim offset2(5) As Integer
inits = "":
' Each pass overwrites offset and offset2 before reading, so no value carries over between rows.
For I = 0 To 5
Select Case I
Case Is = 0
Console.WriteLine("GRAND CHAMPION")
inits = ""
offset(0) = 7544: offset(1) = 7545: offset(2) = 7546
offset2(0) = 7547: offset2(1) = 7548: offset2(2) = 7549: offset2(3) = 7550
offset2(4) = 7551
Case Is = 1
Console.WriteLine()
Console.WriteLine("HIGHEST SCORES")
inits = "1) "
offset(0) = 7510: offset(1) = 7511: offset(2) = 7512
offset2(0) = 7513: offset2(1) = 7514: offset2(2) = 7515: offset2(3) = 7516
offset2(4) = 7517
Case Is = 2
inits = "2) "
offset(0) = 7518: offset(1) = 7519: offset(2) = 7520
offset2(0) = 7521: offset2(1) = 7522: offset2(2) = 7523: offset2(3) = 7524
offset2(4) = 7525
Case Is = 3
inits = "3) "
offset(0) = 7526: offset(1) = 7527: offset(2) = 7528
offset2(0) = 7529: offset2(1) = 7530: offset2(2) = 7531: offset2(3) = 7532
offset2(4) = 7533
Case Is = 4
inits = "4) "
offset(0) = 7534: offset(1) = 7535: offset(2) = 7536
offset2(0) = 7537: offset2(1) = 7538: offset2(2) = 7539: offset2(3) = 7540
offset2(4) = 7541
Case Is = 5
Console.WriteLine()
Console.WriteLine("SPIDER CHAMPION")
inits = ""
offset(0) = 8155: offset(1) = 8156: offset(2) = 8157
offset2(0) = 7410: offset2(1) = 7411: offset2(2) = 7412: offset2(3) = 7413
offset2(4) = 7415: offset2(5) = 7416
End Select 'init
' Each Byte target takes exactly one byte from file 1 at the given position, and the position is
' the last argument.
FileGet(1, alpha(0), offset(0))
FileGet(1, alpha(1), offset(1))
FileGet(1, alpha(2), offset(2))
FileGet(1, score(0), offset2(0))
FileGet(1, score(1), offset2(1))
FileGet(1, score(2), offset2(2))
FileGet(1, score(3), offset2(3))
FileGet(1, score(4), offset2(4))
' Here & and + both join strings, so the three bytes become three characters; 65, 66, 67 gives
' ABC.
prescore = Chr(alpha(0)) & Chr(alpha(1)) + Chr(alpha(2))
If I = 5 Then
' Only row 5 has a sixth byte; rows 0 to 4 never fill score(5).
FileGet(1, score(5), offset2(5))
' Assigning the byte gives its decimal text, so a value outside 1 to 12 falls through the Select
' and prints as a number, such as 13.
Dim outstring As String: outstring = score(2)
Select Case (score(2))
Case Is = 1
outstring = "JAN"
Case Is = 2
outstring = "FEB"
Case Is = 3
outstring = "MAR"
Case Is = 4
outstring = "APR"
Case Is = 5
outstring = "MAY"
Case Is = 6
outstring = "JUN"
Case Is = 7
outstring = "JUL"
Case Is = 8
outstring = "AUG"
Case Is = 9
outstring = "SEP"
Case Is = 10
outstring = "OCT"
Case Is = 11
outstring = "NOV"
Case Is = 12
outstring = "DEC"
End Select 'switch month output

Dim minline As String: minline = " AM"
' Hours 12 to 23 print as 12 PM and 1 to 11 PM, hour 0 as 12 AM. score(4) is changed in
' place, which only affects this pass because the next pass reads it again.
If score(4) >= 12 Then
If score(4) > 12 Then score(4) = score(4) - 12
minline = " PM"
ElseIf score(4) = 0 Then
score(4) = 12
End If
Dim minchar As String: minchar = ""
' Minutes below 10 get a leading zero, so 5 prints as 05 and 10 as 10.
If score(5) < 10 Then
minchar = "0"
End If
Console.WriteLine(inits & prescore)
' Prints day, month name, a 16-bit value with score(0) as the high byte, then the time. Bytes 7
' and 228 give 7*256+228 = 2020.
Console.WriteLine(score(3) & " " & outstring & _
", " & (score(0) * 256 + score(1)) & " " & _
score(4) & ":" & minchar & score(5) & minline)
' Skips the digit-pair formatting below, which applies only to rows 0 to 4.
Continue For
End If


Dim newnum As String
' Hex turns each byte into its digit pair, and multiplying converts that text to a number. Bytes
' 01 23 45 67 89 give 1*100000000 + 23*1000000 + 45*10000 + 67*100 + 89 = 123456789. FormatNumber
' with 0 decimals then adds group separators.
newnum = FormatNumber(Hex(score(0)) * 100000000 + _
Hex(score(1)) * 1000000 + Hex(score(2)) * 10000 + _
Hex(score(3)) * 100 + Hex(score(4)), 0)
' Left-pads with spaces to at least 13 characters so the scores line up on the right.
While Len(newnum) <= 12
newnum = " " & newnum
End While
Console.WriteLine(inits & prescore & "   " & newnum)
Next I
End Sub


''' <summary>
''' Same layout and output as ss_12, but every position is two bytes higher; for example, the grand
''' champion initials start at 7546 instead of 7544.
''' </summary>
Sub ss_14()
Dim alpha(2) As Byte
Dim score(5) As Byte
Dim inits As String
Dim prescore As String
Dim offset(2) As Integer
Dim offset2(5) As Integer
inits = "":
For I = 0 To 5
Select Case I
Case Is = 0
Console.WriteLine("GRAND CHAMPION")
inits = ""
offset(0) = 7546: offset(1) = 7547: offset(2) = 7548
offset2(0) = 7549: offset2(1) = 7550: offset2(2) = 7551: offset2(3) = 7552
offset2(4) = 7553
Case Is = 1
Console.WriteLine()
Console.WriteLine("HIGHEST SCORES")
inits = "1) "
offset(0) = 7512: offset(1) = 7513: offset(2) = 7514
offset2(0) = 7515: offset2(1) = 7516: offset2(2) = 7517: offset2(3) = 7518
offset2(4) = 7519
Case Is = 2
inits = "2) "
offset(0) = 7520: offset(1) = 7521: offset(2) = 7522
offset2(0) = 7523: offset2(1) = 7524: offset2(2) = 7525: offset2(3) = 7526
offset2(4) = 7527
Case Is = 3
inits = "3) "
offset(0) = 7528: offset(1) = 7529: offset(2) = 7530
offset2(0) = 7531: offset2(1) = 7532: offset2(2) = 7533: offset2(3) = 7534
offset2(4) = 7535
Case Is = 4
inits = "4) "
offset(0) = 7536: offset(1) = 7537: offset(2) = 7538
offset2(0) = 7539: offset2(1) = 7540: offset2(2) = 7541: offset2(3) = 7542
offset2(4) = 7543
Case Is = 5
Console.WriteLine()
Console.WriteLine("SPIDER CHAMPION")
inits = ""
offset(0) = 8157: offset(1) = 8158: offset(2) = 8159
offset2(0) = 7412: offset2(1) = 7413: offset2(2) = 7414: offset2(3) = 7415
offset2(4) = 7417: offset2(5) = 7418
End Select 'init
FileGet(1, alpha(0), offset(0))
FileGet(1, alpha(1), offset(1))
FileGet(1, alpha(2), offset(2))
FileGet(1, score(0), offset2(0))
FileGet(1, score(1), offset2(1))
FileGet(1, score(2), offset2(2))
FileGet(1, score(3), offset2(3))
FileGet(1, score(4), offset2(4))
prescore = Chr(alpha(0)) & Chr(alpha(1)) + Chr(alpha(2))
If I = 5 Then
FileGet(1, score(5), offset2(5))
Dim outstring As String: outstring = score(2)
Select Case (score(2))
Case Is = 1
outstring = "JAN"
Case Is = 2
outstring = "FEB"
Case Is = 3
outstring = "MAR"
Case Is = 4
outstring = "APR"
Case Is = 5
outstring = "MAY"
Case Is = 6
outstring = "JUN"
Case Is = 7
outstring = "JUL"
Case Is = 8
outstring = "AUG"
Case Is = 9
outstring = "SEP"
Case Is = 10
outstring = "OCT"
Case Is = 11
outstring = "NOV"
Case Is = 12
outstring = "DEC"
End Select 'switch month output

Dim minline As String: minline = " AM"
' Same 12-hour conversion as in ss_12: 15 prints as 3 PM, 12 stays 12 PM, 0 becomes 12 AM.
If score(4) >= 12 Then
If score(4) > 12 Then score(4) = score(4) - 12
minline = " PM"
ElseIf score(4) = 0 Then
score(4) = 12
End If
Dim minchar As String: minchar = ""
If score(5) < 10 Then
minchar = "0"
End If
Console.WriteLine(inits & prescore)
Console.WriteLine(score(3) & " " & outstring & _
", " & (score(0) * 256 + score(1)) & " " & _
score(4) & ":" & minchar & score(5) & minline)
Continue For
End If


Dim newnum As String
' Same five-pair decoding as ss_12, giving up to ten decimal digits per score.
newnum = FormatNumber(Hex(score(0)) * 100000000 + _
Hex(score(1)) * 1000000 + Hex(score(2)) * 10000 + _
Hex(score(3)) * 100 + Hex(score(4)), 0)
While Len(newnum) <= 12
newnum = " " & newnum
End While
Console.WriteLine(inits & prescore & "   " & newnum)
Next I
End Sub


''' <summary>
''' Five rows with no timestamp row: the grand champion, then four ranked scores, each three
''' initials bytes followed by five score bytes.
''' </summary>
Sub hd_l1()
Dim alpha(2) As Byte
Dim score(4) As Byte
Dim inits As String
Dim prescore As String
Dim offset(2) As Integer
Dim offset2(4) As Integer
inits = ""
For I = 0 To 4

Select Case (I)
Case Is = 0
Console.WriteLine("GRAND CHAMPION")
inits = ""
offset(0) = 7279: offset(1) = 7280: offset(2) = 7281
offset2(0) = 7282: offset2(1) = 7283: offset2(2) = 7284
offset2(3) = 7285: offset2(4) = 7286
Case Is = 1
Console.WriteLine()
Console.WriteLine("HIGHEST SCORES")
inits = "1) "
offset(0) = 7245: offset(1) = 7246: offset(2) = 7247
offset2(0) = 7248: offset2(1) = 7249: offset2(2) = 7250
offset2(3) = 7251: offset2(4) = 7252
Case Is = 2
inits = "2) "
offset(0) = 7253: offset(1) = 7254: offset(2) = 7255
offset2(0) = 7256: offset2(1) = 7257: offset2(2) = 7258
offset2(3) = 7259: offset2(4) = 7260
Case Is = 3
inits = "3) "
offset(0) = 7261: offset(1) = 7262: offset(2) = 7263
offset2(0) = 7264: offset2(1) = 7265: offset2(2) = 7266
offset2(3) = 7267: offset2(4) = 7268
Case Is = 4
inits = "4) "
offset(0) = 7269: offset(1) = 7270: offset(2) = 7271
offset2(0) = 7272: offset2(1) = 7273: offset2(2) = 7274
offset2(3) = 7275: offset2(4) = 7276
End Select 'init

FileGet(1, alpha(0), offset(0))
FileGet(1, alpha(1), offset(1))
FileGet(1, alpha(2), offset(2))
FileGet(1, score(0), offset2(0))
FileGet(1, score(1), offset2(1))
FileGet(1, score(2), offset2(2))
FileGet(1, score(3), offset2(3))
FileGet(1, score(4), offset2(4))
Dim newnum As String
' The score is built before the initials are read into text, which changes nothing because both
' come from bytes already read.
newnum = FormatNumber(Hex(score(0)) * 100000000 + _
Hex(score(1)) * 1000000 + Hex(score(2)) * 10000 + _
Hex(score(3)) * 100 + Hex(score(4)), 0)
prescore = Chr(alpha(0)) & Chr(alpha(1)) + Chr(alpha(2))
' Pads to at least 13 characters, as in the longer tables above.
While Len(newnum) <= 12
newnum = " " & newnum
End While
Console.WriteLine(inits & prescore & "   " & newnum)
Next I
End Sub


''' <summary>
''' Reads the same positions as hd_l1 and only the first heading differs, so a change to one layout
''' may need the same change here.
''' </summary>
Sub che_cho()
Dim alpha(2) As Byte
Dim score(4) As Byte
Dim inits As String
Dim prescore As String
Dim offset(2) As Integer
Dim offset2(4) As Integer
inits = ""
For I = 0 To 4

Select Case (I)
Case Is = 0
Console.WriteLine("ROAD-TRIP KING")
inits = ""
offset(0) = 7279: offset(1) = 7280: offset(2) = 7281
offset2(0) = 7282: offset2(1) = 7283: offset2(2) = 7284
offset2(3) = 7285: offset2(4) = 7286
Case Is = 1
Console.WriteLine()
Console.WriteLine("HIGHEST SCORES")
inits = "1) "
offset(0) = 7245: offset(1) = 7246: offset(2) = 7247
offset2(0) = 7248: offset2(1) = 7249: offset2(2) = 7250
offset2(3) = 7251: offset2(4) = 7252
Case Is = 2
inits = "2) "
offset(0) = 7253: offset(1) = 7254: offset(2) = 7255
offset2(0) = 7256: offset2(1) = 7257: offset2(2) = 7258
offset2(3) = 7259: offset2(4) = 7260
Case Is = 3
inits = "3) "
offset(0) = 7261: offset(1) = 7262: offset(2) = 7263
offset2(0) = 7264: offset2(1) = 7265: offset2(2) = 7266
offset2(3) = 7267: offset2(4) = 7268
Case Is = 4
inits = "4) "
offset(0) = 7269: offset(1) = 7270: offset(2) = 7271
offset2(0) = 7272: offset2(1) = 7273: offset2(2) = 7274
offset2(3) = 7275: offset2(4) = 7276
End Select 'init

FileGet(1, alpha(0), offset(0))
FileGet(1, alpha(1), offset(1))
FileGet(1, alpha(2), offset(2))
FileGet(1, score(0), offset2(0))
FileGet(1, score(1), offset2(1))
FileGet(1, score(2), offset2(2))
FileGet(1, score(3), offset2(3))
FileGet(1, score(4), offset2(4))
Dim newnum As String
newnum = FormatNumber(Hex(score(0)) * 100000000 + _
Hex(score(1)) * 1000000 + Hex(score(2)) * 10000 + _
Hex(score(3)) * 100 + Hex(score(4)), 0)
prescore = Chr(alpha(0)) & Chr(alpha(1)) + Chr(alpha(2))
While Len(newnum) <= 12
newnum = " " & newnum
End While
Console.WriteLine(inits & prescore & "   " & newnum)
Next I
End Sub

''' <summary>
''' Four ranked rows with four score bytes each, so up to eight digits. Scores sit together at 1808
''' to 1823 and the initials follow them at 1824 to 1835, so the two position arrays step by 4 and 3
''' per row.
''' </summary>
Sub bcats_l2()
Dim alpha(2) As Byte
Dim score(3) As Byte
Dim inits As String
Dim prescore As String
Dim offset(2) As Integer
Dim offset2(3) As Integer
inits = ""
For I = 0 To 3

Select Case (I)
Case Is = 0
Console.WriteLine("BADDEST CATS")
' The numbering starts at row 0 because this table has no separate champion row.
inits = "1) "
offset(0) = 1824: offset(1) = 1825: offset(2) = 1826
offset2(0) = 1808: offset2(1) = 1809: offset2(2) = 1810
offset2(3) = 1811
Case Is = 1
inits = "2) "
offset(0) = 1827: offset(1) = 1828: offset(2) = 1829
offset2(0) = 1812: offset2(1) = 1813: offset2(2) = 1814
offset2(3) = 1815
Case Is = 2
inits = "3) "
offset(0) = 1830: offset(1) = 1831: offset(2) = 1832
offset2(0) = 1816: offset2(1) = 1817: offset2(2) = 1818
offset2(3) = 1819
Case Is = 3
inits = "4) "
offset(0) = 1833: offset(1) = 1834: offset(2) = 1835
offset2(0) = 1820: offset2(1) = 1821: offset2(2) = 1822
offset2(3) = 1823
End Select 'init

FileGet(1, alpha(0), offset(0))
FileGet(1, alpha(1), offset(1))
FileGet(1, alpha(2), offset(2))
FileGet(1, score(0), offset2(0))
FileGet(1, score(1), offset2(1))
FileGet(1, score(2), offset2(2))
FileGet(1, score(3), offset2(3))
Dim newnum As String
' Four pairs weighted by powers of 100: bytes 12 34 56 78 give 12*1000000 + 34*10000 + 56*100 + 78
' = 12345678, printed with group separators.
newnum = FormatNumber(Hex(score(0)) * 1000000 + _
Hex(score(1)) * 10000 + Hex(score(2)) * 100 + _
Hex(score(3)), 0)
prescore = Chr(alpha(0)) & Chr(alpha(1)) + Chr(alpha(2))
' Pads to at least 10 characters, three fewer than the ten-digit tables because scores here are
' shorter.
While Len(newnum) <= 9
newnum = " " & newnum
End While
Console.WriteLine(inits & prescore & "   " & newnum)
Next I
End Sub

''' <summary>
''' Reads the same positions and formats the same way as bcats_l2; only the heading text differs.
''' </summary>
Sub bcats_f1()
Dim alpha(2) As Byte
Dim score(3) As Byte
Dim inits As String
Dim prescore As String
Dim offset(2) As Integer
Dim offset2(3) As Integer
inits = ""
For I = 0 To 3

Select Case (I)
Case Is = 0
Console.WriteLine("PLUS HAUT SCORES")
inits = "1) "
offset(0) = 1824: offset(1) = 1825: offset(2) = 1826
offset2(0) = 1808: offset2(1) = 1809: offset2(2) = 1810
offset2(3) = 1811
Case Is = 1
inits = "2) "
offset(0) = 1827: offset(1) = 1828: offset(2) = 1829
offset2(0) = 1812: offset2(1) = 1813: offset2(2) = 1814
offset2(3) = 1815
Case Is = 2
inits = "3) "
offset(0) = 1830: offset(1) = 1831: offset(2) = 1832
offset2(0) = 1816: offset2(1) = 1817: offset2(2) = 1818
offset2(3) = 1819
Case Is = 3
inits = "4) "
offset(0) = 1833: offset(1) = 1834: offset(2) = 1835
offset2(0) = 1820: offset2(1) = 1821: offset2(2) = 1822
offset2(3) = 1823
End Select 'init

FileGet(1, alpha(0), offset(0))
FileGet(1, alpha(1), offset(1))
FileGet(1, alpha(2), offset(2))
FileGet(1, score(0), offset2(0))
FileGet(1, score(1), offset2(1))
FileGet(1, score(2), offset2(2))
FileGet(1, score(3), offset2(3))
Dim newnum As String
' Decoded exactly as in bcats_l2, so a change to the byte layout has to be made in both routines.
newnum = FormatNumber(Hex(score(0)) * 1000000 + _
Hex(score(1)) * 10000 + Hex(score(2)) * 100 + _
Hex(score(3)), 0)
prescore = Chr(alpha(0)) & Chr(alpha(1)) + Chr(alpha(2))
While Len(newnum) <= 9
newnum = " " & newnum
End While
Console.WriteLine(inits & prescore & "   " & newnum)
Next I
End Sub
End Module
