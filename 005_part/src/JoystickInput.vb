''' <summary>
''' The joysticks attached to the machine. Stand-in: no joystick API is available on this
''' platform, so the list stays empty.
''' </summary>
Public NotInheritable Class JoystickInput

    Public Shared Devices As String() = New String() {}

    Public Shared Sub joyShowList()
    End Sub

    Public Shared Sub InitJoy()
    End Sub

End Class
