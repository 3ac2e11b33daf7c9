' Starts external programs through the shell and either hands back the running Process or blocks
' until it exits. LaunchProcess logs the command line first, and LaunchProcessQuiet is a Shared
' copy without logging. EnsureDirectory creates folder paths and normalises separators except on
' network paths.
Partial Public Class MainForm : Inherits Form

    ''' <summary>
    ''' Failed starts are swallowed: Nothing is returned instead of an exception. With
    ''' wait True the call blocks until the program exits and returns an object already disposed.
    ''' </summary>
    Private Function LaunchProcess(ByVal path As String, ByVal file As String, ByVal hide As Boolean, ByVal args As String, ByVal wait As Boolean) As Process
        Dim cmdProcess As New Process()
        cmdProcess.StartInfo.WorkingDirectory = path
        cmdProcess.StartInfo.FileName = file
        cmdProcess.StartInfo.Arguments = args
        ' Shell execution lets file be a document or a program that the shell resolves, not only
        ' an executable.
        cmdProcess.StartInfo.UseShellExecute = True
        WriteLog(path & "\" & file & " " & args)
        If hide Then cmdProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

        Try
            cmdProcess.Start()
            If wait Then
                ' If the shell hands the file to an already running program, no process is
                ' attached, so WaitForExit throws and the outer Catch returns Nothing.
                cmdProcess.WaitForExit()
                Try : cmdProcess.Dispose() : Catch : End Try
            Else
                Return cmdProcess
            End If
        Catch
            Return Nothing
        End Try
        Return cmdProcess
    End Function

    Private Shared Function LaunchProcessQuiet(ByVal path As String, ByVal file As String, ByVal hide As Boolean, ByVal args As String, ByVal wait As Boolean) As Process
        Dim cmdProcess As New Process()
        cmdProcess.StartInfo.WorkingDirectory = path
        cmdProcess.StartInfo.FileName = file
        cmdProcess.StartInfo.Arguments = args
        cmdProcess.StartInfo.UseShellExecute = True
        If hide Then cmdProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

        Try
            cmdProcess.Start()
            If wait Then
                cmdProcess.WaitForExit()
                Try : cmdProcess.Dispose() : Catch : End Try
            Else
                Return cmdProcess
            End If
        Catch
            Return Nothing
        End Try
        Return cmdProcess
    End Function

    Private Sub EnsureDirectory(ByVal path As String)
        If Mid(path, 1, 2) = "\\" Then
            System.IO.Directory.CreateDirectory(path)
        Else
            ' CreateDirectory builds every missing parent and does nothing if the folder exists;
            ' for example, "C:\Media\Videos" becomes "C:/Media/Videos", while "\\server\share"
            ' keeps its backslashes.
            System.IO.Directory.CreateDirectory(Replace(path, "\", "/"))
        End If
    End Sub

End Class
