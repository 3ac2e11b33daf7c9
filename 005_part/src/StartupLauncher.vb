''' <summary>
''' Starts what runs once the front end has closed; this build configures nothing to run.
''' </summary>
Public NotInheritable Class StartupLauncher

    Public Shared Sub Start()
    End Sub

End Class
