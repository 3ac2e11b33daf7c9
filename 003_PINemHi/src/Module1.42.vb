' Reads fixed-position byte tables from a file already open as file number 1 and prints a five-row
' score table to the console. Each routine has the same steps but its own byte positions. Row 0 is
' printed under "GRAND CHAMPION" and rows 1–4 are numbered under a second heading. Each row is
' three name bytes turned into characters, plus a score. The score is five bytes decoded as packed
' two-digit decimal pairs, formatted with digit grouping and right-aligned to 13 characters. No
' state is shared between routines, so they can be called in any order once the file is open.
Partial Module Module1

    ''' <summary>
    ''' Each entry is 8 consecutive bytes: five score bytes followed by three name bytes. The
    ''' entries start at 6344 and follow every 8 positions, with the champion first.
    ''' </summary>
    Public Sub afm_f32()
        Dim I As Integer
        Dim Score(2) As Byte
        Dim Star(4) As Byte
        Dim DNames As String
        Dim DScore As String
        Dim R(4) As Integer
        Dim S(2) As Integer
        Dim TNum As String = ""
' Only the I = 0 and I = 1 branches print a heading, and the I = 1 branch first writes a blank
' line to separate the champion from the ranked rows.
For I = 0 To 4
If I = 0 Then
Console.WriteLine("GRAND CHAMPION")
TNum = ""
S(0) = 6349 : S(1) = 6350 : S(2) = 6351
R(0) = 6344 : R(1) = 6345 : R(2) = 6346 : R(3) = 6347 : R(4) = 6348 
End If

If I = 1 Then
Console.WriteLine()
Console.WriteLine("HIGHEST SCORES")
TNum = "1) "
S(0) = 6357 : S(1) = 6358 : S(2) = 6359
R(0) = 6352 : R(1) = 6353 : R(2) = 6354 : R(3) = 6355 : R(4) = 6356
End If

If I = 2 Then
TNum = "2) "
S(0) = 6365 : S(1) = 6366 : S(2) = 6367
R(0) = 6360 : R(1) = 6361 : R(2) = 6362 : R(3) = 6363 : R(4) = 6364
End If

If I = 3 Then
TNum = "3) "
S(0) = 6373 : S(1) = 6374 : S(2) = 6375
R(0) = 6368 : R(1) = 6369 : R(2) = 6370 : R(3) = 6371 : R(4) = 6372
End If

If I = 4 Then
TNum = "4) "
S(0) = 6381 : S(1) = 6382 : S(2) = 6383
R(0) = 6376 : R(1) = 6377 : R(2) = 6378 : R(3) = 6379 : R(4) = 6380
End If

' With a Byte variable, FileGet reads exactly one byte at the given 1-based position of file
' number 1. The caller must have opened that file, otherwise this call raises an error.
FileGet(1, Score(0), S(0))
FileGet(1, Score(1), S(1))
FileGet(1, Score(2), S(2))
FileGet(1, Star(0), R(0))
FileGet(1, Star(1), R(1))
FileGet(1, Star(2), R(2))
FileGet(1, Star(3), R(3))
FileGet(1, Star(4), R(4))
' Each name byte becomes one character through Chr, so the name is always exactly three characters
' long, whatever the bytes hold.
DNames = Chr(Score(0)) & Chr(Score(1)) & Chr(Score(2))
' Each byte's Hex text is read back as a decimal number, so every byte supplies two decimal
' digits. For example, bytes 00 01 23 45 67 give 0*100000000 + 1*1000000 + 23*10000 + 45*100 + 67
' = 1234567, formatted as "1,234,567". A byte with a hex digit above 9 makes its text non-numeric,
' and the conversion then throws.
DScore = FormatNumber(Hex(Star(0)) * 100000000 + Hex(Star(1)) * 1000000 + Hex(Star(2)) * 10000 + Hex(Star(3)) * 100 + Hex(Star(4)), 0)
' Spaces are prepended until the text reaches 13 characters, which right-aligns the scores. The
' largest decodable value, 9,999,999,999, is already 13 characters and gets no padding.
Do Until Len(DScore) > 12
DScore = " " & DScore
Loop
' The row is the rank prefix (empty for the champion), the three-character name, three spaces and
' the padded score.
Console.WriteLine(TNum & DNames & "   " & DScore)
Next I
End Sub
''' <summary>
''' The champion uses the same 8-byte entry at 6344 as afm_f32. The ranked rows are stored
''' differently: their scores are contiguous 5-byte blocks from 6353, and their names are contiguous
''' 3-byte blocks from 6373. Position 6352 is not read.
''' </summary>
Public Sub afm_f20()
        Dim I As Integer
        Dim Score(2) As Byte
        Dim Star(4) As Byte
        Dim DNames As String
        Dim DScore As String
        Dim R(4) As Integer
        Dim S(2) As Integer
        Dim TNum As String = ""
For I = 0 To 4
If I = 0 Then
Console.WriteLine("GRAND CHAMPION")
TNum = ""
S(0) = 6349 : S(1) = 6350 : S(2) = 6351
R(0) = 6344 : R(1) = 6345 : R(2) = 6346 : R(3) = 6347 : R(4) = 6348 
End If

If I = 1 Then
Console.WriteLine()
Console.WriteLine("HIGHEST SCORES")
TNum = "1) "
' Ranked score blocks advance by 5 and name blocks by 3, so each row's score and name indexes move
' separately.
S(0) = 6373 : S(1) = 6374 : S(2) = 6375
R(0) = 6353 : R(1) = 6354 : R(2) = 6355 : R(3) = 6356 : R(4) = 6357
End If

If I = 2 Then
TNum = "2) "
S(0) = 6376 : S(1) = 6377 : S(2) = 6378
R(0) = 6358 : R(1) = 6359 : R(2) = 6360 : R(3) = 6361 : R(4) = 6362
End If

If I = 3 Then
TNum = "3) "
S(0) = 6379 : S(1) = 6380 : S(2) = 6381
R(0) = 6363 : R(1) = 6364 : R(2) = 6365 : R(3) = 6366 : R(4) = 6367
End If

If I = 4 Then
TNum = "4) "
S(0) = 6382 : S(1) = 6383 : S(2) = 6384
R(0) = 6368 : R(1) = 6369 : R(2) = 6370 : R(3) = 6371 : R(4) = 6372
End If

FileGet(1, Score(0), S(0))
FileGet(1, Score(1), S(1))
FileGet(1, Score(2), S(2))
FileGet(1, Star(0), R(0))
FileGet(1, Star(1), R(1))
FileGet(1, Star(2), R(2))
FileGet(1, Star(3), R(3))
FileGet(1, Star(4), R(4))
DNames = Chr(Score(0)) & Chr(Score(1)) & Chr(Score(2))
DScore = FormatNumber(Hex(Star(0)) * 100000000 + Hex(Star(1)) * 1000000 + Hex(Star(2)) * 10000 + Hex(Star(3)) * 100 + Hex(Star(4)), 0)
            Do Until Len(DScore) > 12
                DScore = " " & DScore
            Loop
Console.WriteLine(TNum & DNames & "   " & DScore)
Next I
End Sub
''' <summary>
''' This uses the same score-then-name 8-byte layout as afm_f32, with the champion at 6377 and
''' ranked entries following every 8 positions from 6385.
''' </summary>
Public Sub fh_f91()
        Dim I As Integer
        Dim Score(2) As Byte
        Dim Star(4) As Byte
        Dim DNames As String
        Dim DScore As String
        Dim R(4) As Integer
        Dim S(2) As Integer
        Dim TNum As String = ""
For I = 0 To 4
If I = 0 Then
Console.WriteLine("GRAND CHAMPION")
TNum = ""
S(0) = 6382 : S(1) = 6383 : S(2) = 6384
R(0) = 6377 : R(1) = 6378 : R(2) = 6379 : R(3) = 6380 : R(4) = 6381
End If

If I = 1 Then
Console.WriteLine()
Console.WriteLine("HIGHEST SCORES")
TNum = "1) "
S(0) = 6390 : S(1) = 6391 : S(2) = 6392
R(0) = 6385 : R(1) = 6386 : R(2) = 6387 : R(3) = 6388 : R(4) = 6389
End If

If I = 2 Then
TNum = "2) "
S(0) = 6398 : S(1) = 6399 : S(2) = 6400
R(0) = 6393 : R(1) = 6394 : R(2) = 6395 : R(3) = 6396 : R(4) = 6397
End If

If I = 3 Then
TNum = "3) "
S(0) = 6406 : S(1) = 6407 : S(2) = 6408
R(0) = 6401 : R(1) = 6402 : R(2) = 6403 : R(3) = 6404 : R(4) = 6405
End If

If I = 4 Then
TNum = "4) "
S(0) = 6414 : S(1) = 6415 : S(2) = 6416
R(0) = 6409 : R(1) = 6410 : R(2) = 6411 : R(3) = 6412 : R(4) = 6413
End If

' The reads and decoding below are identical to afm_f32; only the positions set above differ.
FileGet(1, Score(0), S(0))
FileGet(1, Score(1), S(1))
FileGet(1, Score(2), S(2))
FileGet(1, Star(0), R(0))
FileGet(1, Star(1), R(1))
FileGet(1, Star(2), R(2))
FileGet(1, Star(3), R(3))
FileGet(1, Star(4), R(4))
DNames = Chr(Score(0)) & Chr(Score(1)) & Chr(Score(2))
DScore = FormatNumber(Hex(Star(0)) * 100000000 + Hex(Star(1)) * 1000000 + Hex(Star(2)) * 10000 + Hex(Star(3)) * 100 + Hex(Star(4)), 0)
            Do Until Len(DScore) > 12
                DScore = " " & DScore
            Loop
Console.WriteLine(TNum & DNames & "   " & DScore)
Next I
End Sub
''' <summary>
''' Each entry stores its three name bytes before its five score bytes. The ranked entries run every
''' 8 positions from 7266, and the champion entry comes after them at 7300. The second heading reads
''' "SHIPS CREW" instead of "HIGHEST SCORES".
''' </summary>
Public Sub pop_pa3()
        Dim I As Integer
        Dim Score(2) As Byte
        Dim Star(4) As Byte
        Dim DNames As String
        Dim DScore As String
        Dim R(4) As Integer
        Dim S(2) As Integer
        Dim TNum As String = ""
For I = 0 To 4
If I = 0 Then
Console.WriteLine("GRAND CHAMPION")
TNum = ""
' The champion's name starts at 7300, so it lies above the ranked rows (7266–7297) in the file.
S(0) = 7300 : S(1) = 7301 : S(2) = 7302
R(0) = 7303 : R(1) = 7304 : R(2) = 7305 : R(3) = 7306 : R(4) = 7307
End If

If I = 1 Then
Console.WriteLine()
Console.WriteLine("SHIPS CREW")
TNum = "1) "
S(0) = 7266 : S(1) = 7267 : S(2) = 7268
R(0) = 7269 : R(1) = 7270 : R(2) = 7271 : R(3) = 7272 : R(4) = 7273
End If

If I = 2 Then
TNum = "2) "
S(0) = 7274 : S(1) = 7275 : S(2) = 7276
R(0) = 7277 : R(1) = 7278 : R(2) = 7279 : R(3) = 7280 : R(4) = 7281
End If

If I = 3 Then
TNum = "3) "
S(0) = 7282 : S(1) = 7283 : S(2) = 7284
R(0) = 7285 : R(1) = 7286 : R(2) = 7287 : R(3) = 7288 : R(4) = 7289
End If

If I = 4 Then
TNum = "4) "
S(0) = 7290 : S(1) = 7291 : S(2) = 7292
R(0) = 7293 : R(1) = 7294 : R(2) = 7295 : R(3) = 7296 : R(4) = 7297
End If

FileGet(1, Score(0), S(0))
FileGet(1, Score(1), S(1))
FileGet(1, Score(2), S(2))
FileGet(1, Star(0), R(0))
FileGet(1, Star(1), R(1))
FileGet(1, Star(2), R(2))
FileGet(1, Star(3), R(3))
FileGet(1, Star(4), R(4))
DNames = Chr(Score(0)) & Chr(Score(1)) & Chr(Score(2))
DScore = FormatNumber(Hex(Star(0)) * 100000000 + Hex(Star(1)) * 1000000 + Hex(Star(2)) * 10000 + Hex(Star(3)) * 100 + Hex(Star(4)), 0)
            Do Until Len(DScore) > 12
                DScore = " " & DScore
            Loop
Console.WriteLine(TNum & DNames & "   " & DScore)
Next I
End Sub
''' <summary>
''' This uses the same name-then-score layout as pop_pa3, with ranked entries every 8 positions from
''' 7476 and the champion after them at 7510.
''' </summary>
Public Sub ss_01()
        Dim I As Integer
        Dim Score(2) As Byte
        Dim Star(4) As Byte
        Dim DNames As String
        Dim DScore As String
        Dim R(4) As Integer
        Dim S(2) As Integer
        Dim TNum As String = ""
For I = 0 To 4
If I = 0 Then
Console.WriteLine("GRAND CHAMPION")
TNum = ""
S(0) = 7510 : S(1) = 7511 : S(2) = 7512
R(0) = 7513 : R(1) = 7514 : R(2) = 7515 : R(3) = 7516 : R(4) = 7517
End If

If I = 1 Then
Console.WriteLine()
Console.WriteLine("HIGHEST SCORES")
TNum = "1) "
S(0) = 7476 : S(1) = 7477 : S(2) = 7478
R(0) = 7479 : R(1) = 7480 : R(2) = 7481 : R(3) = 7482 : R(4) = 7483
End If

If I = 2 Then
TNum = "2) "
S(0) = 7484 : S(1) = 7485 : S(2) = 7486
R(0) = 7487 : R(1) = 7488 : R(2) = 7489 : R(3) = 7490 : R(4) = 7491
End If

If I = 3 Then
TNum = "3) "
S(0) = 7492 : S(1) = 7493 : S(2) = 7494
R(0) = 7495 : R(1) = 7496 : R(2) = 7497 : R(3) = 7498 : R(4) = 7499
End If

If I = 4 Then
TNum = "4) "
S(0) = 7500 : S(1) = 7501 : S(2) = 7502
R(0) = 7503 : R(1) = 7504 : R(2) = 7505 : R(3) = 7506 : R(4) = 7507
End If

FileGet(1, Score(0), S(0))
FileGet(1, Score(1), S(1))
FileGet(1, Score(2), S(2))
FileGet(1, Star(0), R(0))
FileGet(1, Star(1), R(1))
FileGet(1, Star(2), R(2))
FileGet(1, Star(3), R(3))
FileGet(1, Star(4), R(4))
' The score is decoded before the name here, which has no effect, because neither value depends on
' the other.
DScore = FormatNumber(Hex(Star(0)) * 100000000 + Hex(Star(1)) * 1000000 + Hex(Star(2)) * 10000 + Hex(Star(3)) * 100 + Hex(Star(4)), 0)
DNames = Chr(Score(0)) & Chr(Score(1)) & Chr(Score(2))
            Do Until Len(DScore) > 12
                DScore = " " & DScore
            Loop
Console.WriteLine(TNum & DNames & "   " & DScore)
Next I
End Sub
''' <summary>
''' This uses the same score-then-name 8-byte layout as afm_f32, with the champion at 6363 and
''' ranked entries every 8 positions from 6371.
''' </summary>
Public Sub tz_f86()
        Dim I As Integer
        Dim Score(2) As Byte
        Dim Star(4) As Byte
        Dim DNames As String
        Dim DScore As String
        Dim R(4) As Integer
        Dim S(2) As Integer
        Dim TNum As String = ""
For I = 0 To 4
If I = 0 Then
Console.WriteLine("GRAND CHAMPION")
TNum = ""
S(0) = 6368 : S(1) = 6369 : S(2) = 6370
R(0) = 6363 : R(1) = 6364 : R(2) = 6365 : R(3) = 6366 : R(4) = 6367
End If

If I = 1 Then
Console.WriteLine()
Console.WriteLine("HIGHEST SCORES")
TNum = "1) "
S(0) = 6376 : S(1) = 6377 : S(2) = 6378
R(0) = 6371 : R(1) = 6372 : R(2) = 6373 : R(3) = 6374 : R(4) = 6375
End If

If I = 2 Then
TNum = "2) "
S(0) = 6384 : S(1) = 6385 : S(2) = 6386
R(0) = 6379 : R(1) = 6380 : R(2) = 6381 : R(3) = 6382 : R(4) = 6383
End If

If I = 3 Then
TNum = "3) "
S(0) = 6392 : S(1) = 6393 : S(2) = 6394
R(0) = 6387 : R(1) = 6388 : R(2) = 6389 : R(3) = 6390 : R(4) = 6391
End If

If I = 4 Then
TNum = "4) "
S(0) = 6400 : S(1) = 6401 : S(2) = 6402
R(0) = 6395 : R(1) = 6396 : R(2) = 6397 : R(3) = 6398 : R(4) = 6399
End If

FileGet(1, Score(0), S(0))
FileGet(1, Score(1), S(1))
FileGet(1, Score(2), S(2))
FileGet(1, Star(0), R(0))
FileGet(1, Star(1), R(1))
FileGet(1, Star(2), R(2))
FileGet(1, Star(3), R(3))
FileGet(1, Star(4), R(4))
DNames = Chr(Score(0)) & Chr(Score(1)) & Chr(Score(2))
DScore = FormatNumber(Hex(Star(0)) * 100000000 + Hex(Star(1)) * 1000000 + Hex(Star(2)) * 10000 + Hex(Star(3)) * 100 + Hex(Star(4)), 0)
            Do Until Len(DScore) > 12
                DScore = " " & DScore
            Loop
Console.WriteLine(TNum & DNames & "   " & DScore)
Next I
End Sub
''' <summary>
''' This uses the same score-then-name 8-byte layout as afm_f32, with the champion at 6348 and
''' ranked entries every 8 positions from 6356.
''' </summary>
Public Sub wcs_f62()
        Dim I As Integer
        Dim Score(2) As Byte
        Dim Star(4) As Byte
        Dim DNames As String
        Dim DScore As String
        Dim R(4) As Integer
        Dim S(2) As Integer
        Dim TNum As String = ""
For I = 0 To 4
If I = 0 Then
Console.WriteLine("GRAND CHAMPION")
TNum = ""
S(0) = 6353 : S(1) = 6354 : S(2) = 6355
R(0) = 6348 : R(1) = 6349 : R(2) = 6350 : R(3) = 6351 : R(4) = 6352
End If

If I = 1 Then
Console.WriteLine()
Console.WriteLine("HIGHEST SCORES")
TNum = "1) "
S(0) = 6361 : S(1) = 6362 : S(2) = 6363
R(0) = 6356 : R(1) = 6357 : R(2) = 6358 : R(3) = 6359 : R(4) = 6360
End If

If I = 2 Then
TNum = "2) "
S(0) = 6369 : S(1) = 6370 : S(2) = 6371
R(0) = 6364 : R(1) = 6365 : R(2) = 6366 : R(3) = 6367 : R(4) = 6368
End If

If I = 3 Then
TNum = "3) "
S(0) = 6377 : S(1) = 6378 : S(2) = 6379
R(0) = 6372 : R(1) = 6373 : R(2) = 6374 : R(3) = 6375 : R(4) = 6376
End If

If I = 4 Then
TNum = "4) "
S(0) = 6385 : S(1) = 6386 : S(2) = 6387
R(0) = 6380 : R(1) = 6381 : R(2) = 6382 : R(3) = 6383 : R(4) = 6384
End If

FileGet(1, Score(0), S(0))
FileGet(1, Score(1), S(1))
FileGet(1, Score(2), S(2))
FileGet(1, Star(0), R(0))
FileGet(1, Star(1), R(1))
FileGet(1, Star(2), R(2))
FileGet(1, Star(3), R(3))
FileGet(1, Star(4), R(4))
DNames = Chr(Score(0)) & Chr(Score(1)) & Chr(Score(2))
DScore = FormatNumber(Hex(Star(0)) * 100000000 + Hex(Star(1)) * 1000000 + Hex(Star(2)) * 10000 + Hex(Star(3)) * 100 + Hex(Star(4)), 0)
            Do Until Len(DScore) > 12
                DScore = " " & DScore
            Loop
Console.WriteLine(TNum & DNames & "   " & DScore)
Next I
End Sub
End Module
