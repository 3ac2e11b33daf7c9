''' <summary>
''' Joystick button states of the current frame and the latched presses.
''' </summary>
Public Class ProcessManager

    Public Shared ButtonStates As Boolean() = New Boolean() {}
    Public Shared ButtonLatch As Boolean() = New Boolean() {}

End Class
