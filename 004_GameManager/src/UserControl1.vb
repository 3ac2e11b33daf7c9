''' <summary>
''' One game of the list: its fields, wheel picture, missing-media line and the buttons that start
''' the Module1 jobs for it. Only changes made while the row stands in a list panel count as edits;
''' values set before it is placed, and copies made by CreateCopy, leave the change flags alone.
''' </summary>
Public Class UserControl1
    Inherits UserControl

    Public NewlyAddedItem As Boolean
    Public AlternateEXE As String = ""
    Public SendKeysOnStart As String = ""
    Public SendKeysOnExit As String = ""
    Private Copying As Boolean

    Public WithEvents PictureBox1 As New PictureBox With {.Location = New Point(4, 4), .Size = New Size(120, 64), .SizeMode = PictureBoxSizeMode.Zoom}
    Public WithEvents txtDesc As New TextBox With {.Location = New Point(130, 18), .Width = 260}
    Public WithEvents cmdDesc As New Button With {.Location = New Point(392, 17), .Size = New Size(26, 22), .Text = "..."}
    Public WithEvents txtGame As New TextBox With {.Location = New Point(424, 18), .Width = 150}
    Public WithEvents cmdGame As New Button With {.Location = New Point(576, 17), .Size = New Size(26, 22), .Text = "..."}
    Public WithEvents txtManu As New TextBox With {.Location = New Point(608, 18), .Width = 110}
    Public WithEvents txtYear As New TextBox With {.Location = New Point(722, 18), .Width = 50}
    Public WithEvents txtType As New TextBox With {.Location = New Point(776, 18), .Width = 40}
    Public WithEvents DropRating As New ComboBox With {.Location = New Point(820, 18), .Width = 55, .DropDownStyle = ComboBoxStyle.DropDownList}
    Public WithEvents cmdROM As New Button With {.Location = New Point(130, 44), .Size = New Size(110, 24), .Text = "ROM", .Visible = False}
    Public WithEvents DropGrid As New ComboBox With {.Location = New Point(130, 45), .Width = 110, .DropDownStyle = ComboBoxStyle.DropDownList, .Visible = False}
    Public WithEvents DropImport As New ComboBox With {.Location = New Point(245, 45), .Width = 110, .DropDownStyle = ComboBoxStyle.DropDownList}
    Public WithEvents cmdImport As New Button With {.Location = New Point(358, 44), .Size = New Size(55, 24), .Text = "Import"}
    Public WithEvents cmdImportTable As New Button With {.Location = New Point(416, 44), .Size = New Size(85, 24), .Text = "Import Table"}
    Public WithEvents cmdImportB2S As New Button With {.Location = New Point(503, 44), .Size = New Size(80, 24), .Text = "Import B2S"}
    Public WithEvents CmdImpRom As New Button With {.Location = New Point(585, 44), .Size = New Size(80, 24), .Text = "Import ROM"}
    Public WithEvents cmdLaunch As New Button With {.Location = New Point(667, 44), .Size = New Size(55, 24), .Text = "Launch"}
    Public WithEvents cmdVideo As New Button With {.Location = New Point(724, 44), .Size = New Size(50, 24), .Text = "Video"}
    Public WithEvents cmdDelete As New Button With {.Location = New Point(776, 44), .Size = New Size(55, 24), .Text = "Delete"}
    Public WithEvents chkEnabled As New CheckBox With {.Location = New Point(130, 72), .Width = 75, .Text = "Enabled"}
    Public WithEvents chkHideBackGlass As New CheckBox With {.Location = New Point(208, 72), .Width = 110, .Text = "Hide Backglass"}
    Public WithEvents chkHideDMD As New CheckBox With {.Location = New Point(320, 72), .Width = 85, .Text = "Hide DMD"}
    Public WithEvents chkHideTopper As New CheckBox With {.Location = New Point(408, 72), .Width = 95, .Text = "Hide Topper"}
    Public lblMissing As New Label With {.Location = New Point(508, 76), .AutoSize = True}

    Public Sub New()
        Size = New Size(880, 98)
        BorderStyle = BorderStyle.FixedSingle
        Dim Captions() As String = {"Description", "Table / ROM file", "Manufacturer", "Year", "Type", "Rating"}
        Dim Boxes() As Control = {txtDesc, txtGame, txtManu, txtYear, txtType, DropRating}
        For I As Integer = 0 To UBound(Boxes)
            Controls.Add(New Label With {.Location = New Point(Boxes(I).Left, 3), .AutoSize = True, .Text = Captions(I)})
        Next
        ' Index 0 is rating 0, index 1 is -1 and index n above 1 is n - 1, as LoadSystem and
        ' SaveSystem map them.
        DropRating.Items.AddRange(New Object() {"0", "-1", "1", "2", "3", "4", "5"})
        DropRating.SelectedIndex = 0
        DropImport.Items.AddRange(New Object() {"- All Online -", "DMD", "Topper", "FullDMD", "Real DMD", "Backglass", "Playfield", "Wheel", "Audio", "Launch Audio", "Instructions", "Flyer"})
        DropImport.SelectedIndex = 0
        Controls.AddRange(New Control() {PictureBox1, txtDesc, cmdDesc, txtGame, cmdGame, txtManu, txtYear, txtType, DropRating, cmdROM, DropGrid, DropImport, cmdImport, cmdImportTable, cmdImportB2S, CmdImpRom, cmdLaunch, cmdVideo, cmdDelete, chkEnabled, chkHideBackGlass, chkHideDMD, chkHideTopper, lblMissing})
    End Sub

    ''' <summary>
    ''' Copies this row's state into Target under the given name, as MakeUserControl1Copy does.
    ''' </summary>
    Public Sub CreateCopy(ByVal Target As UserControl1, ByVal NewName As String)
        Target.Copying = True
        MakeUserControl1Copy(Target, Me, NewName)
        Target.Copying = False
    End Sub

    Private Sub Edited(sender As Object, e As EventArgs) Handles txtDesc.TextChanged, txtGame.TextChanged, txtManu.TextChanged, txtYear.TextChanged, txtType.TextChanged, cmdROM.TextChanged, DropRating.SelectedIndexChanged, DropGrid.SelectedIndexChanged, chkEnabled.CheckedChanged, chkHideBackGlass.CheckedChanged, chkHideDMD.CheckedChanged, chkHideTopper.CheckedChanged
        If Copying OrElse Parent Is Nothing OrElse Parent.Name <> "PanelList" Then Exit Sub
        ChangesMade = True
        NewlyAddedItem = True
        If txtDesc.Text = "" Or txtGame.Text = "" Then ChangesMadeNotComplete = True
    End Sub

    Private Sub Fields_Leave(sender As Object, e As EventArgs) Handles txtDesc.Leave, txtGame.Leave
        ValidateGame(txtGame.Text, txtDesc.Text, Me)
    End Sub

    Private Sub cmdDesc_Click(sender As Object, e As EventArgs) Handles cmdDesc.Click
        LoadDescriptions_(Me)
    End Sub

    Private Sub cmdGame_Click(sender As Object, e As EventArgs) Handles cmdGame.Click
        Form2.loadform(False, False, False, False, False)
        Form2.ShowDialog()
        If SelecteFile <> "" Then txtGame.Text = SelecteFile
    End Sub

    Private Sub cmdROM_Click(sender As Object, e As EventArgs) Handles cmdROM.Click
        LoadRom(Me)
    End Sub

    Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click
        ImportFile_(Me, False, False)
    End Sub

    Private Sub cmdImportTable_Click(sender As Object, e As EventArgs) Handles cmdImportTable.Click
        ImportTableOrB2s(Me, False, False)
    End Sub

    Private Sub cmdImportB2S_Click(sender As Object, e As EventArgs) Handles cmdImportB2S.Click
        ImportTableOrB2s(Me, True, False)
    End Sub

    Private Sub CmdImpRom_Click(sender As Object, e As EventArgs) Handles CmdImpRom.Click
        ImportTableOrB2s(Me, False, True)
    End Sub

    Private Sub cmdLaunch_Click(sender As Object, e As EventArgs) Handles cmdLaunch.Click
        LaunchFile(Me)
    End Sub

    Private Sub cmdVideo_Click(sender As Object, e As EventArgs) Handles cmdVideo.Click
        CreateVideos(Me)
    End Sub

    ''' <summary>
    ''' Form1's timer removes the row and its hidden copy.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        ControlToDeleteName = Name
        ControlToDelete = Me
        ChangesMade = True
    End Sub

    Private Sub UserControl1_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        PublicMouseWheel(e)
    End Sub

End Class
