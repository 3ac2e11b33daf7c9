' Reads single bytes at fixed positions from the file already open as number 1 and prints a
' high-score and champion report to the console. Each sub walks sixteen entries in a fixed order:
' first it sets the byte positions for the entry, then it reads three initials bytes and the data
' bytes, then it formats the line by entry type. Scores and counts are stored as packed decimal,
' two digits per byte, and are decoded through Hex. Because Option Strict is off, the resulting
' hex text converts to a number when it is multiplied. The king timestamps use plain binary bytes
' instead. The two subs share one layout; mm_10 uses each position 8 lower than mm_109c.
Option Strict Off
Option Explicit On

Partial Module Module1
	
	''' <summary>
	''' File number 1 must already be open before this is called, because every read below targets
	''' it. Each FileGet into a Byte reads one byte from the position given.
	''' </summary>
	Sub mm_109c()
		
		Dim Score(2) As Integer
		Dim Info(5) As Integer
		Dim S(2) As Byte
		Dim Sbuf As String = ""
		Dim Initials As String
		Dim I(5) As Byte
		Dim Ibuf As String
		' loc is the position of the crown-count byte and is only set for entries 12 to 15.
		Dim loc As Integer
		Dim num As Byte
		Dim zone As String
		Dim MIN1, AMPM As String
		Dim j As String
		Dim i_Renamed As Integer
		
		' Entry order is 0 grand champion, 1 to 4 highest scores, 5 to 10 category champions, 11
		' madness champion and 12 to 15 kings. A group's header is printed only on its first
		' entry.
		For i_Renamed = 0 To 15
			If i_Renamed = 0 Then
				Console.WriteLine("GRAND CHAMPION")
				Sbuf = ""
				Score(0) = 7500
				Score(1) = 7501
				Score(2) = 7502
				Info(0) = 7503
				Info(1) = 7504
				Info(2) = 7505
				Info(3) = 7506
				Info(4) = 7507
			End If
			If i_Renamed = 1 Then
				Console.WriteLine()
				Console.WriteLine("HIGHEST SCORES")
				Sbuf = "1) "
				Score(0) = 7466
				Score(1) = 7467
				Score(2) = 7468
				Info(0) = 7469
				Info(1) = 7470
				Info(2) = 7471
				Info(3) = 7472
				Info(4) = 7473
			End If
			If i_Renamed = 2 Then
				Sbuf = "2) "
				Score(0) = 7474
				Score(1) = 7475
				Score(2) = 7476
				Info(0) = 7477
				Info(1) = 7478
				Info(2) = 7479
				Info(3) = 7480
				Info(4) = 7481
			End If
			If i_Renamed = 3 Then
				Sbuf = "3) "
				Score(0) = 7482
				Score(1) = 7483
				Score(2) = 7484
				Info(0) = 7485
				Info(1) = 7486
				Info(2) = 7487
				Info(3) = 7488
				Info(4) = 7489
			End If
			If i_Renamed = 4 Then
				Sbuf = "4) "
				Score(0) = 7490
				Score(1) = 7491
				Score(2) = 7492
				Info(0) = 7493
				Info(1) = 7494
				Info(2) = 7495
				Info(3) = 7496
				Info(4) = 7497
			End If
			' Entries 5 to 10 set only Info(0) and Info(1). Info(2) to Info(4) keep the previous
			' entry's positions, so the reads below still run, but those bytes go unused.
			If i_Renamed = 5 Then
				Console.WriteLine()
				Console.WriteLine("CASTLE CHAMPION")
				Sbuf = ""
				Score(0) = 8074
				Score(1) = 8075
				Score(2) = 8076
				Info(0) = 8077
				Info(1) = 8078
			End If
			If i_Renamed = 6 Then
				Console.WriteLine()
				Console.WriteLine("JOUST CHAMPION")
				Sbuf = ""
				Score(0) = 8084
				Score(1) = 8085
				Score(2) = 8086
				Info(0) = 8087
				Info(1) = 8088
			End If
			If i_Renamed = 7 Then
				Console.WriteLine()
				Console.WriteLine("CATAPULT CHAMPION")
				Sbuf = ""
				Score(0) = 8094
				Score(1) = 8095
				Score(2) = 8096
				Info(0) = 8097
				Info(1) = 8098
			End If
			If i_Renamed = 8 Then
				Console.WriteLine()
				Console.WriteLine("PEASANT CHAMPION")
				Sbuf = ""
				Score(0) = 8104
				Score(1) = 8105
				Score(2) = 8106
				Info(0) = 8107
				Info(1) = 8108
			End If
			If i_Renamed = 9 Then
				Console.WriteLine()
				Console.WriteLine("DAMSEL CHAMPION")
				Sbuf = ""
				Score(0) = 8114
				Score(1) = 8115
				Score(2) = 8116
				Info(0) = 8117
				Info(1) = 8118
			End If
			If i_Renamed = 10 Then
				Console.WriteLine()
				Console.WriteLine("TROLL CHAMPION")
				Sbuf = ""
				Score(0) = 8124
				Score(1) = 8125
				Score(2) = 8126
				Info(0) = 8127
				Info(1) = 8128
			End If
			If i_Renamed = 11 Then
				Console.WriteLine()
				Console.WriteLine("MADNESS CHAMPION")
				Sbuf = ""
				Score(0) = 8134
				Score(1) = 8135
				Score(2) = 8136
				Info(0) = 8137
				Info(1) = 8138
				Info(2) = 8139
				Info(3) = 8140
				Info(4) = 8141
			End If
			If i_Renamed = 12 Then
				Console.WriteLine()
				Console.WriteLine("KING OF THE REALM")
				Sbuf = "1) "
				Score(0) = 8144
				Score(1) = 8145
				Score(2) = 8146
				' For king entries Info holds, in order, the year high byte, year low byte, month,
				' day, hour and minute. One position between hour and minute is skipped, for
				' example 7460 then 7462.
				Info(0) = 7457
				Info(1) = 7458
				Info(2) = 7459
				Info(3) = 7460
				Info(4) = 7462
				Info(5) = 7463
				loc = 8151
			End If
			If i_Renamed = 13 Then
				Sbuf = "2) "
				Score(0) = 8152
				Score(1) = 8153
				Score(2) = 8154
				Info(0) = 7359
				Info(1) = 7360
				Info(2) = 7361
				Info(3) = 7362
				Info(4) = 7364
				Info(5) = 7365
				loc = 8159
			End If
			If i_Renamed = 14 Then
				Sbuf = "3) "
				Score(0) = 8160
				Score(1) = 8161
				Score(2) = 8162
				Info(0) = 7366
				Info(1) = 7367
				Info(2) = 7368
				Info(3) = 7369
				Info(4) = 7371
				Info(5) = 7372
				loc = 8167
			End If
			If i_Renamed = 15 Then
				Sbuf = "4) "
				Score(0) = 8168
				Score(1) = 8169
				Score(2) = 8170
				Info(0) = 7373
				Info(1) = 7374
				Info(2) = 7375
				Info(3) = 7376
				Info(4) = 7378
				Info(5) = 7379
				loc = 8175
			End If
			
			' These eight reads run for every entry. I(5) and the crown count are read only for
			' kings, further down.
			FileGet(1, S(0), Score(0))
			FileGet(1, S(1), Score(1))
			FileGet(1, S(2), Score(2))
			FileGet(1, I(0), Info(0))
			FileGet(1, I(1), Info(1))
			FileGet(1, I(2), Info(2))
			FileGet(1, I(3), Info(3))
			FileGet(1, I(4), Info(4))
			' Each initials byte becomes one character through Chr.
			Initials = Chr(S(0)) & Chr(S(1)) & Chr(S(2))
			
			If i_Renamed = 5 Then
				' Hex turns a packed byte into its two digits as text, and the multiply converts
				' that text to a number: bytes &H01 and &H23 give 1*100+23 = 123. Arithmetic binds
				' tighter than &, so the sum is computed before it is concatenated. A nibble above
				' 9 yields text such as "1A", which cannot convert to a number and raises an
				' exception.
				Console.WriteLine(Sbuf & Initials & " - " & Hex(I(0)) * 100 + Hex(I(1)))
				Console.WriteLine("CASTLES DESTROYED")
			End If
			If i_Renamed = 6 Then
				Console.WriteLine(Sbuf & Initials & " - " & Hex(I(0)) * 100 + Hex(I(1)))
				Console.WriteLine("JOUST VICTORIES")
			End If
			If i_Renamed = 7 Then
				Console.WriteLine(Sbuf & Initials & " - " & Hex(I(0)) * 100 + Hex(I(1)))
				Console.WriteLine("CATAPULT SLAMS")
			End If
			If i_Renamed = 8 Then
				Console.WriteLine(Sbuf & Initials & " - " & Hex(I(0)) * 100 + Hex(I(1)))
				Console.WriteLine("PEASANT REVOLTS")
			End If
			If i_Renamed = 9 Then
				Console.WriteLine(Sbuf & Initials & " - " & Hex(I(0)) * 100 + Hex(I(1)))
				Console.WriteLine("DAMSELS SAVED")
			End If
			If i_Renamed = 10 Then
				Console.WriteLine(Sbuf & Initials & " - " & Hex(I(0)) * 100 + Hex(I(1)))
				Console.WriteLine("TROLLS DESTROYED")
			End If
			If i_Renamed = 12 Or i_Renamed = 13 Or i_Renamed = 14 Or i_Renamed = 15 Then
				
				' Only king entries need the minute byte and the crown count.
				FileGet(1, I(5), Info(5))
				FileGet(1, num, loc)
				' Ibuf starts as the month number as text, so a month outside 1 to 12 prints as
				' its digits.
				Ibuf = I(2)
				Select Case I(2)
					Case 1
						Ibuf = "JAN"
					Case 2
						Ibuf = "FEB"
					Case 3
						Ibuf = "MAR"
					Case 4
						Ibuf = "APR"
					Case 5
						Ibuf = "MAY"
					Case 6
						Ibuf = "JUN"
					Case 7
						Ibuf = "JUL"
					Case 8
						Ibuf = "AUG"
					Case 9
						Ibuf = "SEP"
					Case 10
						Ibuf = "OCT"
					Case 11
						Ibuf = "NOV"
					Case 12
						Ibuf = "DEC"
				End Select
				' Hours 12 to 23 print as 12 PM and 1 to 11 PM, hour 0 as 12 AM.
				If I(4) >= 12 Then
					If I(4) > 12 Then I(4) = I(4) - 12
					AMPM = " PM"
				Else
					If I(4) = 0 Then I(4) = 12
					AMPM = " AM"
				End If
				' Minutes below 10 get a leading zero, so 5 prints as "05".
				If I(5) < 10 Then
					MIN1 = "0"
				Else
					MIN1 = ""
				End If
				' Case 0 leaves zone unassigned, which is harmless because the check below skips
				' printing when num is 0. Any count above 3 takes "th".
				Select Case num
					Case 0
					Case 1
						zone = num & "st"
					Case 2
						zone = num & "nd"
					Case 3
						zone = num & "rd"
					Case Else
						zone = num & "th"
				End Select
				' A king slot whose crown count is zero prints nothing at all.
				If num <> 0 Then
					Console.WriteLine(Sbuf & Initials)
					Console.WriteLine("CROWNED FOR THE " & zone & " TIME")
					' The year is big-endian binary, not packed decimal: bytes 1 and 2 give
					' 1*256+2 = 258. With day 5, month 3, hour 14 and minute 7, the line reads "5
					' MAR, 258 2:07 PM".
					Console.WriteLine(I(3) & " " & Ibuf & ", " & I(0) * 256 + I(1) & " " & I(4) & ":" & MIN1 & I(5) & AMPM)
				End If
			End If
			
			' These entries hold a five-byte packed-decimal score of up to ten digits.
			If i_Renamed = 0 Or i_Renamed = 1 Or i_Renamed = 2 Or i_Renamed = 3 Or i_Renamed = 4 Or i_Renamed = 11 Then
				' Each byte contributes two digits at its own power of 100. Bytes 00 12 34 56 78
				' give 12*1000000+34*10000+56*100+78 = 12345678. FormatNumber with 0 decimals then
				' adds group separators for the current culture.
				j = FormatNumber(Hex(I(0)) * 100000000 + Hex(I(1)) * 1000000 + Hex(I(2)) * 10000 + Hex(I(3)) * 100 + Hex(I(4)), 0)
				' Left-padding to at least 13 characters right-aligns the scores. Longer strings
				' are left unchanged.
				Do Until Len(j) > 12
					j = " " & j
				Loop 
				Console.WriteLine(Sbuf & Initials & "   " & j)
			End If
			
		Next i_Renamed
		
	End Sub
	
	''' <summary>
	''' Same flow and formatting as mm_109c, reading the same layout with every position 8 lower.
	''' File number 1 must be open before the call.
	''' </summary>
	Sub mm_10()
		
		Dim Score(2) As Integer
		Dim Info(5) As Integer
		Dim S(2) As Byte
		Dim Sbuf As String = ""
		Dim Initials As String
		Dim I(5) As Byte
		Dim Ibuf As String
		Dim loc As Integer
		Dim num As Byte
		Dim zone As String
		Dim MIN1, AMPM As String
		Dim j As String
		Dim i_Renamed As Integer
		
		' The loop follows the same sixteen-entry order and group headers as mm_109c.
		For i_Renamed = 0 To 15
			If i_Renamed = 0 Then
				Console.WriteLine("GRAND CHAMPION")
				Sbuf = ""
				Score(0) = 7492
				Score(1) = 7493
				Score(2) = 7494
				Info(0) = 7495
				Info(1) = 7496
				Info(2) = 7497
				Info(3) = 7498
				Info(4) = 7499
			End If
			If i_Renamed = 1 Then
				Console.WriteLine()
				Console.WriteLine("HIGHEST SCORES")
				Sbuf = "1) "
				Score(0) = 7458
				Score(1) = 7459
				Score(2) = 7460
				Info(0) = 7461
				Info(1) = 7462
				Info(2) = 7463
				Info(3) = 7464
				Info(4) = 7465
			End If
			If i_Renamed = 2 Then
				Sbuf = "2) "
				Score(0) = 7466
				Score(1) = 7467
				Score(2) = 7468
				Info(0) = 7469
				Info(1) = 7470
				Info(2) = 7471
				Info(3) = 7472
				Info(4) = 7473
			End If
			If i_Renamed = 3 Then
				Sbuf = "3) "
				Score(0) = 7474
				Score(1) = 7475
				Score(2) = 7476
				Info(0) = 7477
				Info(1) = 7478
				Info(2) = 7479
				Info(3) = 7480
				Info(4) = 7481
			End If
			If i_Renamed = 4 Then
				Sbuf = "4) "
				Score(0) = 7482
				Score(1) = 7483
				Score(2) = 7484
				Info(0) = 7485
				Info(1) = 7486
				Info(2) = 7487
				Info(3) = 7488
				Info(4) = 7489
			End If
			' As in mm_109c, the category entries set only two positions. The remaining reads
			' reuse the previous entry's positions, and their bytes are ignored.
			If i_Renamed = 5 Then
				Console.WriteLine()
				Console.WriteLine("CASTLE CHAMPION")
				Sbuf = ""
				Score(0) = 8066
				Score(1) = 8067
				Score(2) = 8068
				Info(0) = 8069
				Info(1) = 8070
			End If
			If i_Renamed = 6 Then
				Console.WriteLine()
				Console.WriteLine("JOUST CHAMPION")
				Sbuf = ""
				Score(0) = 8076
				Score(1) = 8077
				Score(2) = 8078
				Info(0) = 8079
				Info(1) = 8080
			End If
			If i_Renamed = 7 Then
				Console.WriteLine()
				Console.WriteLine("CATAPULT CHAMPION")
				Sbuf = ""
				Score(0) = 8086
				Score(1) = 8087
				Score(2) = 8088
				Info(0) = 8089
				Info(1) = 8090
			End If
			If i_Renamed = 8 Then
				Console.WriteLine()
				Console.WriteLine("PEASANT CHAMPION")
				Sbuf = ""
				Score(0) = 8096
				Score(1) = 8097
				Score(2) = 8098
				Info(0) = 8099
				Info(1) = 8100
			End If
			If i_Renamed = 9 Then
				Console.WriteLine()
				Console.WriteLine("DAMSEL CHAMPION")
				Sbuf = ""
				Score(0) = 8106
				Score(1) = 8107
				Score(2) = 8108
				Info(0) = 8109
				Info(1) = 8110
			End If
			If i_Renamed = 10 Then
				Console.WriteLine()
				Console.WriteLine("TROLL CHAMPION")
				Sbuf = ""
				Score(0) = 8116
				Score(1) = 8117
				Score(2) = 8118
				Info(0) = 8119
				Info(1) = 8120
			End If
			If i_Renamed = 11 Then
				Console.WriteLine()
				Console.WriteLine("MADNESS CHAMPION")
				Sbuf = ""
				Score(0) = 8126
				Score(1) = 8127
				Score(2) = 8128
				Info(0) = 8129
				Info(1) = 8130
				Info(2) = 8131
				Info(3) = 8132
				Info(4) = 8133
			End If
			If i_Renamed = 12 Then
				Console.WriteLine()
				Console.WriteLine("KING OF THE REALM")
				Sbuf = "1) "
				Score(0) = 8136
				Score(1) = 8137
				Score(2) = 8138
				' Year high, year low, month, day, hour and minute, with one position skipped
				' between hour and minute (7452 then 7454).
				Info(0) = 7449
				Info(1) = 7450
				Info(2) = 7451
				Info(3) = 7452
				Info(4) = 7454
				Info(5) = 7455
				loc = 8143
			End If
			If i_Renamed = 13 Then
				Sbuf = "2) "
				Score(0) = 8144
				Score(1) = 8145
				Score(2) = 8146
				Info(0) = 7351
				Info(1) = 7352
				Info(2) = 7353
				Info(3) = 7354
				Info(4) = 7356
				Info(5) = 7357
				loc = 8151
			End If
			If i_Renamed = 14 Then
				Sbuf = "3) "
				Score(0) = 8152
				Score(1) = 8153
				Score(2) = 8154
				Info(0) = 7358
				Info(1) = 7359
				Info(2) = 7360
				Info(3) = 7361
				Info(4) = 7363
				Info(5) = 7364
				loc = 8159
			End If
			If i_Renamed = 15 Then
				Sbuf = "4) "
				Score(0) = 8160
				Score(1) = 8161
				Score(2) = 8162
				Info(0) = 7365
				Info(1) = 7366
				Info(2) = 7367
				Info(3) = 7368
				Info(4) = 7370
				Info(5) = 7371
				loc = 8167
			End If
			
			' Initials and the first five data bytes are read for every entry. The minute byte and
			' the crown count are read only in the king branch.
			FileGet(1, S(0), Score(0))
			FileGet(1, S(1), Score(1))
			FileGet(1, S(2), Score(2))
			FileGet(1, I(0), Info(0))
			FileGet(1, I(1), Info(1))
			FileGet(1, I(2), Info(2))
			FileGet(1, I(3), Info(3))
			FileGet(1, I(4), Info(4))
			Initials = Chr(S(0)) & Chr(S(1)) & Chr(S(2))
			
			If i_Renamed = 5 Then
				' Two packed bytes decode as Hex(high)*100+Hex(low). For example, &H00 and &H45
				' print as 45.
				Console.WriteLine(Sbuf & Initials & " - " & Hex(I(0)) * 100 + Hex(I(1)))
				Console.WriteLine("CASTLES DESTROYED")
			End If
			If i_Renamed = 6 Then
				Console.WriteLine(Sbuf & Initials & " - " & Hex(I(0)) * 100 + Hex(I(1)))
				Console.WriteLine("JOUST VICTORIES")
			End If
			If i_Renamed = 7 Then
				Console.WriteLine(Sbuf & Initials & " - " & Hex(I(0)) * 100 + Hex(I(1)))
				Console.WriteLine("CATAPULT SLAMS")
			End If
			If i_Renamed = 8 Then
				Console.WriteLine(Sbuf & Initials & " - " & Hex(I(0)) * 100 + Hex(I(1)))
				Console.WriteLine("PEASANT REVOLTS")
			End If
			If i_Renamed = 9 Then
				Console.WriteLine(Sbuf & Initials & " - " & Hex(I(0)) * 100 + Hex(I(1)))
				Console.WriteLine("DAMSELS SAVED")
			End If
			If i_Renamed = 10 Then
				Console.WriteLine(Sbuf & Initials & " - " & Hex(I(0)) * 100 + Hex(I(1)))
				Console.WriteLine("TROLLS DESTROYED")
			End If
			If i_Renamed = 12 Or i_Renamed = 13 Or i_Renamed = 14 Or i_Renamed = 15 Then
				
				FileGet(1, I(5), Info(5))
				FileGet(1, num, loc)
				' An unknown month value falls through the Select and prints as a number.
				Ibuf = I(2)
				Select Case I(2)
					Case 1
						Ibuf = "JAN"
					Case 2
						Ibuf = "FEB"
					Case 3
						Ibuf = "MAR"
					Case 4
						Ibuf = "APR"
					Case 5
						Ibuf = "MAY"
					Case 6
						Ibuf = "JUN"
					Case 7
						Ibuf = "JUL"
					Case 8
						Ibuf = "AUG"
					Case 9
						Ibuf = "SEP"
					Case 10
						Ibuf = "OCT"
					Case 11
						Ibuf = "NOV"
					Case 12
						Ibuf = "DEC"
				End Select
				' The 12-hour conversion works like this: hour 23 prints as 11 PM, 12 as 12 PM and
				' 0 as 12 AM.
				If I(4) >= 12 Then
					If I(4) > 12 Then I(4) = I(4) - 12
					AMPM = " PM"
				Else
					If I(4) = 0 Then I(4) = 12
					AMPM = " AM"
				End If
				If I(5) < 10 Then
					MIN1 = "0"
				Else
					MIN1 = ""
				End If
				' The ordinal suffix comes from the crown count. A count of 0 sets no text and is
				' filtered out below.
				Select Case num
					Case 0
					Case 1
						zone = num & "st"
					Case 2
						zone = num & "nd"
					Case 3
						zone = num & "rd"
					Case Else
						zone = num & "th"
				End Select
				If num <> 0 Then
					Console.WriteLine(Sbuf & Initials)
					Console.WriteLine("CROWNED FOR THE " & zone & " TIME")
					' The day, month name, binary big-endian year, hour, zero-padded minute and
					' AM/PM are printed on one line.
					Console.WriteLine(I(3) & " " & Ibuf & ", " & I(0) * 256 + I(1) & " " & I(4) & ":" & MIN1 & I(5) & AMPM)
				End If
			End If
			
			If i_Renamed = 0 Or i_Renamed = 1 Or i_Renamed = 2 Or i_Renamed = 3 Or i_Renamed = 4 Or i_Renamed = 11 Then
				' The five packed bytes are weighted 10^8, 10^6, 10^4, 10^2 and 1, then formatted
				' with no decimals and with group separators.
				j = FormatNumber(Hex(I(0)) * 100000000 + Hex(I(1)) * 1000000 + Hex(I(2)) * 10000 + Hex(I(3)) * 100 + Hex(I(4)), 0)
				' Padding stops once the length exceeds 12, giving a fixed 13-character column.
				Do Until Len(j) > 12
					j = " " & j
				Loop 
				Console.WriteLine(Sbuf & Initials & "   " & j)
			End If
			
		Next i_Renamed
		
	End Sub
End Module
