''' <summary>
''' Runs a backglass file in the program the system opens it with, from the file's folder, and
''' stops that program again.
''' </summary>
Public Class SwfPlayerProcess

    Public PlayerProcess As Process

    Public Sub Run(ByVal fileName As String, ByVal folder As String)
        Dim info As New ProcessStartInfo(IO.Path.Combine(folder, fileName)) With {.WorkingDirectory = folder, .UseShellExecute = True}
        PlayerProcess = Process.Start(info)
    End Sub

    Public Sub Shutdown()
        Try
            If PlayerProcess IsNot Nothing AndAlso Not PlayerProcess.HasExited Then PlayerProcess.Kill()
        Catch ex As Exception
        End Try
        PlayerProcess = Nothing
    End Sub

End Class
