' Launches pinballx.exe in its batch video-creation mode for the system selected in Form1's
' dropdown. It first hands any unsaved edits to Form1 to confirm and save, then checks that
' ffmpeg.exe is in the startup folder. The command is written to tmplaunch.bat and run directly as
' a child process. The dialog waits for that process to exit and then closes.
Imports System.IO
Public Class FormVideo

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdGo_Click(sender As Object, e As EventArgs) Handles cmdGo.Click
        ' At least one of the four output checkboxes must be ticked, or the click does nothing and
        ' the dialog stays open.
        If chkp.Checked = False And chkd.Checked = False And chkb.Checked = False And chkt.Checked = False Then Exit Sub
        If ChangesMade = True Or ChangesMadeNotComplete = True Then
            ' Either Form1 prompt returning False cancels the launch, and the system is not
            ' reloaded.
            If Form1.LoseChangeMade(False) = False Then Exit Sub
            If Form1.CheckAndSaveChanges(False) = False Then Exit Sub
            Form1.LoadSystem(Form1.ArrSystemNames(Form1.DropSystem.SelectedIndex).ToString, Form1.DropSystem.Items(Form1.DropSystem.SelectedIndex).ToString, Form1.ArrCustomSystemNames(Form1.DropSystem.SelectedIndex).ToString, False)
        End If

        If File.Exists(ApplicationStartupPath & "\ffmpeg.exe") = False Then
            MsgBox("ffmpeg.exe not found. To use this feature please place ffmpeg.exe in the application folder.", MsgBoxStyle.Exclamation, "ffmpeg.exe not found.")
            Me.Close()
            Exit Sub
        End If

        ' Create tmplaunch.bat to easily find out exactly what is happening in case of error
        Dim SkipValue As Boolean = False
        ' The flag sent is the inverse of the checkbox, so an unticked chkSkip passes True.
        If chkSkip.Checked = False Then SkipValue = True

        Dim SysName As String = Form1.ArrSystemNames(Form1.DropSystem.SelectedIndex).ToString
        Dim CustomSysName As String = Form1.DropSystem.Items(Form1.DropSystem.SelectedIndex).ToString

        ' The comparison ignores case, so a display name that differs from the system name only by
        ' case is sent as an empty custom name.
        If LCase(SysName) = LCase(CustomSysName) Then CustomSysName = ""

        ' Quotes in a name would break out of the quoted command line arguments
        SysName = Replace(SysName, Chr(34), "")
        CustomSysName = Replace(CustomSysName, Chr(34), "")

        Dim sw As StreamWriter = File.CreateText(ApplicationStartupPath & "\tmplaunch.bat")
        ' The first two characters are the drive, for example "C:", so the batch switches drive
        ' before the cd.
        sw.WriteLine(Mid(ApplicationStartupPath, 1, 2))
        sw.WriteLine("cd " & Chr(34) & ApplicationStartupPath & "" & Chr(34))
        ' Each flag is a letter plus lowercase True or False, for example " ptrue bfalse dtrue
        ' tfalse".
        sw.WriteLine("" & Chr(34) & ApplicationStartupPath & "\pinballx.exe" & Chr(34) & " -createvideosall " & Chr(34) & "game" & Chr(34) & " " & Chr(34) & "description" & Chr(34) & " " & Chr(34) & SysName & Chr(34) & " " & SkipValue.ToString & " " & Chr(34) & CustomSysName & Chr(34) & " p" & chkp.Checked.ToString.ToLower & " b" & chkb.Checked.ToString.ToLower & " d" & chkd.Checked.ToString.ToLower & " t" & chkt.Checked.ToString.ToLower)
        sw.Flush()
        sw.Close()
        sw.Dispose()


        Dim p As New Process
        p.StartInfo.WorkingDirectory = ApplicationStartupPath
        p.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        ' This must stay identical to the batch line so that running tmplaunch.bat reproduces this
        ' launch.
        p.StartInfo.Arguments = "-createvideosall " & Chr(34) & "game" & Chr(34) & " " & Chr(34) & "description" & Chr(34) & " " & Chr(34) & SysName & Chr(34) & " " & SkipValue.ToString & " " & Chr(34) & CustomSysName & Chr(34) & " p" & chkp.Checked.ToString.ToLower & " b" & chkb.Checked.ToString.ToLower & " d" & chkd.Checked.ToString.ToLower & " t" & chkt.Checked.ToString.ToLower
        p.StartInfo.FileName = "pinballx.exe"
        Try
            p.Start()
            ' This blocks the dialog until the frontend exits. A failed start is reported and the
            ' dialog still closes.
            p.WaitForExit()
        Catch ex As Exception
            MsgBox("pinballx.exe could not be started: " & ex.Message, MsgBoxStyle.Exclamation, "Create videos")
        End Try
        ' Errors during cleanup are ignored so that the dialog always reaches Close.
        Try
            p.Dispose()
        Catch ex As Exception
        End Try
        Try
            p = Nothing
        Catch ex As Exception
        End Try

        Me.Close()
    End Sub

    Private Sub chkb_CheckedChanged(sender As Object, e As EventArgs) Handles chkb.CheckedChanged
    End Sub
End Class
