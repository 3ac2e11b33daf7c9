''' <summary>
''' The monitors of the machine, in the order of Screen.AllScreens.
''' </summary>
Public NotInheritable Class DisplayInfo

    ''' <summary>One monitor: a and Bounds are its rectangle on the desktop.</summary>
    Public Class MonitorEntry
        Public a As Rectangle
        Public Primary As Boolean

        Public ReadOnly Property Bounds As Rectangle
            Get
                Return a
            End Get
        End Property
    End Class

    Public Shared ReadOnly Property Monitors As MonitorEntry()
        Get
            Dim screens As Screen() = Screen.AllScreens
            Dim entries As MonitorEntry() = New MonitorEntry(screens.Length - 1) {}
            For index As Integer = 0 To screens.Length - 1
                entries(index) = New MonitorEntry With {.a = screens(index).Bounds, .Primary = screens(index).Primary}
            Next
            Return entries
        End Get
    End Property

    Public Shared ReadOnly Property Displays As MonitorEntry()
        Get
            Return Monitors
        End Get
    End Property

    ' Typed Object because one (unreachable) caller reads a.a as if a were a single monitor.
    Public Shared ReadOnly Property a As Object
        Get
            Return Monitors
        End Get
    End Property

    ''' <summary>The monitors as one set: MainScreen is the primary monitor's rectangle.</summary>
    Public Class MonitorSet
        Public ReadOnly Property MainScreen As Rectangle
            Get
                Return Screen.PrimaryScreen.Bounds
            End Get
        End Property
    End Class

    Public Shared ReadOnly Property Forms2 As MonitorSet
        Get
            Return New MonitorSet
        End Get
    End Property

End Class
