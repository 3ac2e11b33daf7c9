''' <summary>
''' Keyboard and taskbar options.
''' </summary>
Public NotInheritable Class Keyboard

    ''' <summary>Keeps the taskbar hidden when the front end exits.</summary>
    Public Shared KeepTaskbarHidden As Boolean

End Class
