''' <summary>
''' Joystick and game-pad buttons, the second input of every action. Stand-in: no joystick API is
''' available on this platform, so no device is found and no button is ever down.
''' </summary>
Public NotInheritable Class AbortMonitor

    ''' <summary>The button number of each action.</summary>
    Public NotInheritable Class InputAction
        Public Shared MovePrevious As Integer = -1
        Public Shared MoveNext As Integer = -1
        Public Shared JumpPrevious As Integer = -1
        Public Shared JumpNext As Integer = -1
        Public Shared SelectItem As Integer = -1
        Public Shared Launch As Integer = -1
        Public Shared ExitMenu As Integer = -1
        Public Shared [Exit] As Integer = -1
        Public Shared Instructions As Integer = -1
        Public Shared Rotate As Integer = -1
        Public Shared Data As Integer = -1
        Public Shared Left As Integer = -1
        Public Shared Up As Integer = -1
        Public Shared Down As Integer = -1
        Public Shared Enter As Integer = -1
        Public Shared Execute As Integer = -1
        Public Shared Cancel As Integer = -1
        ' Buttons handed to the table player: left and right flipper, two more, start game, add
        ' credit and plunger.
        Public Shared a As Integer = -1
        Public Shared b As Integer = -1
        Public Shared c As Integer = -1
        Public Shared d As Integer = -1
        Public Shared f As Integer = -1
        Public Shared l As Integer = -1
        Public Shared m As Integer = -1
    End Class

    Public Shared Sub Poll()
    End Sub

    ''' <summary>True when the button (any button when none is given) was pressed.</summary>
    Public Shared Function IsTriggered(Optional ByVal button As Integer = -1) As Boolean
        Return False
    End Function

    Public Shared Function Input_Check(ByVal button As Integer) As Boolean
        Return IsTriggered(button)
    End Function

    Public Shared Function IsActive(ByVal button As Integer) As Boolean
        Return False
    End Function

End Class
