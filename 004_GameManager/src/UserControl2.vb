''' <summary>
''' One list of a group, shown as "System\List", with a button that has Form3's timer remove it.
''' </summary>
Public Class UserControl2
    Inherits UserControl

    Public lbltxt As New Label With {.Location = New Point(8, 8), .AutoSize = True}
    Public WithEvents cmdDelete As New Button With {.Location = New Point(420, 3), .Size = New Size(70, 24), .Text = "Remove"}

    Public Sub New()
        Size = New Size(500, 32)
        BorderStyle = BorderStyle.FixedSingle
        Controls.AddRange(New Control() {lbltxt, cmdDelete})
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        ControlToDeleteGroup = Me
    End Sub

End Class
