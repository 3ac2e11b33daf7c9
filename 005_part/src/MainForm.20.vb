Partial Public Class MainForm

    ''' <summary>
    ''' Lets the window messages that are waiting run now.
    ''' </summary>
    Public Sub PumpMessages()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A pumped delay: waits the given milliseconds while window messages keep running.
    ''' </summary>
    Private Sub DelayForm1(ByVal milliseconds As Integer)
        Dim start As Integer = Environment.TickCount
        Do While Environment.TickCount - start < milliseconds
            PumpMessages()
            System.Threading.Thread.Sleep(1)
        Loop
    End Sub

End Class
