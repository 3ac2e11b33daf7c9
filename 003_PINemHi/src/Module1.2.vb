' Prints fixed notes to the console about which games are supported, with one routine per hiscore
' table style.
Partial Module Module1


    Public Sub supported_games_FP()
        Dim diz(50) As String
        Dim c, d As Integer
        c = 0
        d = 0
        'LIST OF SUPPORTED GAMES

        diz(d) = "*** All the Games that use the standard TOP 10 Hiscore Table are supported ***"
        d = d + 1

        ' Printing stops at the first unfilled slot, because VB treats Nothing as equal to "", so
        ' entries must stay contiguous from index zero.
        Do Until diz(c) = ""
            Console.WriteLine(diz(c))
            c = c + 1
        Loop
    End Sub

    Public Sub supported_games_ROMLESS()
        Dim diz(1000) As String
        Dim c, d As Integer
        c = 0
        d = 0
        'LIST OF SUPPORTED GAMES

        diz(d) = "*** All the Games that use the standard TOP 5 Hiscore Table are supported ***"
        d = d + 1
        ' Each added line goes in the slot after the previous one, so the loop below still reaches
        ' it.
        diz(d) = "Some games will also show the special scores (for instance combo champion)"
        d = d + 1

        Do Until diz(c) = ""
            Console.WriteLine(diz(c))
            c = c + 1
        Loop
    End Sub

End Module
