''' <summary>
''' Edits an automatic list: the .ini file whose [filter] section holds the search criteria
''' (System=, Description= and any other keys). Delete removes the file and sets Deleted.
''' </summary>
Public Class Form4
    Inherits Form

    Public Deleted As Boolean
    Private IniPath As String
    Public txtFilter As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .Location = New Point(8, 8), .Size = New Size(464, 250), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Public WithEvents cmdSave As New Button With {.Text = "Save", .Location = New Point(8, 266), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Public WithEvents cmdDelete As New Button With {.Text = "Delete List", .Location = New Point(90, 266), .Width = 90, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Public WithEvents cmdClose As New Button With {.Text = "Close", .Location = New Point(397, 266), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}

    Public Sub New()
        Text = "Automatic List"
        ClientSize = New Size(480, 298)
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange(New Control() {txtFilter, cmdSave, cmdDelete, cmdClose})
        CancelButton = cmdClose
    End Sub

    Public Sub LoadForm(ByVal Path As String)
        IniPath = Path
        Deleted = False
        Text = "Automatic List - " & IO.Path.GetFileNameWithoutExtension(Path)
        txtFilter.Text = IO.File.ReadAllText(Path)
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        IO.File.WriteAllText(IniPath, txtFilter.Text)
        Close()
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        If MsgBox("Delete the list " & IO.Path.GetFileNameWithoutExtension(IniPath) & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Delete list") <> MsgBoxResult.Yes Then Exit Sub
        IO.File.Delete(IniPath)
        Deleted = True
        Close()
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Close()
    End Sub

End Class
