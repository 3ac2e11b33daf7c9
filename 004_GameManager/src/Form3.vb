' Edits groups of game databases: each group is an XML file under Databases\groups that holds a
' name and a list of "System\Database" entries, shown as UserControl2 rows in PanelList.
' AddSystems fills DropSystem with every available database and keeps ArrSystemNames and
' ArrCustomSystemNames index-aligned with it. LoadGroups fills DropGroup with group names and puts
' each file path at the same index in ArrGroupFileNames. Selecting a group reloads its rows and
' takes its databases out of DropSystem. Adding a row in cmdAdd_Click, or deleting one through
' ControlToDeleteGroup in Timer1_Tick, rewrites the file through SaveSelectedGroup and re-syncs
' the dropdown. The form also loads and saves per-system game lists in the shared GameList array,
' and has file, folder and archive helpers.
Imports System.IO

Public Class Form3

    ''' <summary>
    ''' Display system name for each DropSystem entry, at the same index as that entry; every
    ''' removal from DropSystem.Items removes the same index here so the two stay aligned.
    ''' </summary>
    Public ArrSystemNames As New ArrayList
    Public ArrFolderSystemNames As New ArrayList
    ''' <summary>
    ''' INI section key per DropSystem entry, aligned like ArrSystemNames: "VisualPinball",
    ''' "FuturePinball" or "System_n" for a system read from the INI.
    ''' </summary>
    Public ArrCustomSystemNames As New ArrayList
    ''' <summary>
    ''' Full path of each group file, at the same index as its name in DropGroup; looked up by
    ''' DropGroup.SelectedIndex when a group is loaded, saved or deleted.
    ''' </summary>
    Public ArrGroupFileNames As New ArrayList
    ''' <summary>
    ''' Set in Form1_Load and ends with a backslash.
    ''' </summary>
    Public DatabaseGroupPath As String

    ''' <summary>
    ''' Rebuilds DropSystem from scratch, so every database is offered again until LoadSelectedGroup
    ''' or Timer1_Tick strips out the ones the current group holds. Each entry reads "System \
    ''' Database", and later code splits on that backslash.
    ''' </summary>
    Public Sub AddSystems()
        ' All three lists are cleared together so their indexes stay aligned.
        DropSystem.Items.Clear()
        ArrSystemNames.Clear()
        ArrCustomSystemNames.Clear()

        Dim FoundXML As Boolean = False
        ' One entry per XML file; Directory.GetFiles throws if the folder is missing.
        For Each F As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\VISUAL PINBALL", "*.xml")
            DropSystem.Items.Add("Visual Pinball \ " & Path.GetFileNameWithoutExtension(F))
            ArrSystemNames.Add("Visual Pinball")
            ArrCustomSystemNames.Add("VisualPinball")
            FoundXML = True
        Next
        ' With no XML files the system still gets one entry named after itself, "Visual Pinball \
        ' Visual Pinball".
        If Not FoundXML Then
            DropSystem.Items.Add("Visual Pinball \ Visual Pinball")
            ArrSystemNames.Add("Visual Pinball")
            ArrCustomSystemNames.Add("VisualPinball")
        End If

        FoundXML = False
        For Each F As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\Future PINBALL", "*.xml")
            DropSystem.Items.Add("Future Pinball \ " & Path.GetFileNameWithoutExtension(F))
            ArrSystemNames.Add("Future Pinball")
            ArrCustomSystemNames.Add("FuturePinball")
            FoundXML = True
        Next
        If Not FoundXML Then
            DropSystem.Items.Add("Future Pinball \ Future Pinball")
            ArrSystemNames.Add("Future Pinball")
            ArrCustomSystemNames.Add("FuturePinball")
        End If

        ' Reads sections System_1 to System_40. Sections with an empty Name, or without a folder
        ' under Databases, add nothing.
        For i As Integer = 1 To 40
            ' X is the system name and also the name of its folder under Databases.
            Dim X As String = INI.ReadString("System_" & (i).ToString, "Name", "")
            If X <> "" Then
                If Directory.Exists(ApplicationStartupPath & "\Databases\" & X & "\") Then
                    For Each F As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\" & X, "*.xml")
                        DropSystem.Items.Add(X & " \ " & Path.GetFileNameWithoutExtension(F))
                        ArrSystemNames.Add(X)
                        ' The key records which section this entry came from, e.g. "System_7" for
                        ' i = 7.
                        ArrCustomSystemNames.Add("System_" & (i).ToString)
                    Next

                    ' UBound of an empty array is -1, so the placeholder entry is added only when
                    ' the folder holds no XML files.
                    If UBound(Directory.GetFiles(ApplicationStartupPath & "\DATABASES\" & X, "*.xml")) < 0 Then
                        DropSystem.Items.Add(X & " \ " & X)
                        ArrSystemNames.Add(X)
                        ArrCustomSystemNames.Add("System_" & (i).ToString)
                    End If

                End If
            End If
        Next
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DatabaseGroupPath = ApplicationStartupPath & "\Databases\groups\"

        'Load list of DB's from INI file
        AddSystems()
        ' Both lists are filled before anything is selected, because selecting fires the
        ' SelectedIndexChanged handlers that read them.
        LoadGroups()

        ' Setting index 0 on an empty list throws, hence the empty Catch. Selecting a group fires
        ' DropGroup_SelectedIndexChanged, which loads its rows and rebuilds DropSystem again.
        Try
            DropSystem.SelectedIndex = 0
        Catch
        End Try
        Try
            DropGroup.SelectedIndex = 0
        Catch
        End Try

        Resizeform()
    End Sub

    ''' <summary>
    ''' Takes each group's display name from the first line of its file that has "&lt;group", then
    ''' "name", "=" and a quoted value in that order. Matching ignores case, but the name keeps its
    ''' case. Files without such a line are skipped, so DropGroup and ArrGroupFileNames always gain
    ''' entries together. Example: &lt;Group Name="Tables 1"&gt; gives "Tables 1".
    ''' </summary>
    Public Sub LoadGroups()
        Dim StreamR As StreamReader
        Dim FileLine As String
        Dim StartPos, EndPos As Integer

        DropGroup.Items.Clear()
        ArrGroupFileNames.Clear()

        For Each F As String In Directory.GetFiles(DatabaseGroupPath, "*.xml")

            StreamR = File.OpenText(F)

            Do While Not StreamR.EndOfStream

                FileLine = StreamR.ReadLine

                StartPos = InStr(LCase(FileLine), "<group")
                If StartPos > 0 Then
                    StartPos = InStr(StartPos, LCase(FileLine), "name")
                    If StartPos > 0 Then
                        StartPos = InStr(StartPos, LCase(FileLine), "=")
                        If StartPos > 0 Then
                            StartPos = InStr(StartPos, LCase(FileLine), Chr(34))
                            If StartPos > 0 Then
                                ' Steps past the opening quote; EndPos is then the closing quote.
                                StartPos = StartPos + 1
                                EndPos = InStr(StartPos, LCase(FileLine), Chr(34))
                                If EndPos > 0 Then
                                    DropGroup.Items.Add(Mid(FileLine, StartPos, EndPos - StartPos))
                                    ArrGroupFileNames.Add(F)
                                    ' Only the first matching line counts; the rest of the file is
                                    ' not read.
                                    Exit Do
                                End If
                            End If
                        End If
                    End If
                End If

            Loop

            StreamR.Close()
            StreamR.Dispose()
            StreamR = Nothing
        Next

        ' Adding and deleting both need a group to act on.
        If DropGroup.Items.Count < 1 Then
            cmdAdd.Enabled = False
            cmdDelete.Enabled = False
        Else
            cmdAdd.Enabled = True
            cmdDelete.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Reads a flag either written by SaveSystem (Boolean.ToString gives "True" or "False") or
    ''' typed by hand. The test ignores case, so "YES" gives True; empty or unknown text gives
    ''' False.
    ''' </summary>
    Private Function IsON(ByVal strng As String) As Boolean
        Select Case LCase(strng)
            Case "true", "on", "yes", "1"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Writes the game rows in PanelList to Databases\Sys\File.xml, overwriting any existing file.
    ''' Rows are copied into GameList, sorted by description and written as &lt;game&gt; elements,
    ''' with text escaped through EncodeXML. The hide flags are written as True or False, which IsON
    ''' reads back in LoadSystem.
    ''' </summary>
    Public Sub SaveSystem(ByVal Sys As String, ByVal File As String)
        Dim S As StreamWriter = IO.File.CreateText(ApplicationStartupPath & "\Databases\" & Sys & "\" & File & ".xml")

        ' GameList is first sized for every row, then trimmed to the rows actually copied.
        ReDim GameList(PanelList.Controls.Count - 1)
        Dim x As Integer = -1

        For Each Game As UserControl1 In PanelList.Controls
            ' A row without both a description and a game name is left out; LoseChangeMade warns
            ' about such rows.
            If Game.txtDesc.Text <> "" AndAlso Game.txtGame.Text <> "" Then
                x += 1
                GameList(x).GameName = Game.txtDesc.Text
                GameList(x).RomName = Game.txtGame.Text
                GameList(x).Manufacturer = Game.txtManu.Text
                GameList(x).year = Game.txtYear.Text
                GameList(x).Type = Game.txtType.Text
                GameList(x).HideBackglass = Game.chkHideBackGlass.Checked
                GameList(x).HideDMD = Game.chkHideDMD.Checked
                GameList(x).HideTopper = Game.chkHideTopper.Checked
            End If
        Next
        ' x is the last filled index. When no row qualifies it stays -1, the array becomes empty,
        ' and only <menu> and </menu> are written.
        ReDim Preserve GameList(x)

        SortGameList()


        S.WriteLine("<menu>")
        For i = 0 To UBound(GameList)
            S.WriteLine(vbTab & "<game name=""" & EncodeXML(GameList(i).RomName) & """>")
            S.WriteLine(vbTab & vbTab & "<description>" & EncodeXML(GameList(i).GameName) & "</description>")
            S.WriteLine(vbTab & vbTab & "<manufacturer>" & EncodeXML(GameList(i).Manufacturer) & "</manufacturer>")
            S.WriteLine(vbTab & vbTab & "<year>" & EncodeXML(GameList(i).year) & "</year>")
            S.WriteLine(vbTab & vbTab & "<type>" & EncodeXML(GameList(i).Type) & "</type>")
            S.WriteLine(vbTab & vbTab & "<hidedmd>" & GameList(i).HideDMD.ToString & "</hidedmd>")
            S.WriteLine(vbTab & vbTab & "<hidetopper>" & GameList(i).HideTopper.ToString & "</hidetopper>")
            S.WriteLine(vbTab & vbTab & "<hidebackglass>" & GameList(i).HideBackglass.ToString & "</hidebackglass>")
            S.WriteLine(vbTab & "</game>")
        Next
        S.WriteLine("</menu>")

        S.Flush()
        S.Close()

    End Sub

    ''' <summary>
    ''' Sorts GameList by GameName. Each key is the trimmed name, two spaces, a marker and the
    ''' original index. The keys are sorted as strings, and each slot is refilled from a copy using
    ''' the index after the marker. Example: names "Zeta" and "Alpha" give "Zeta  ||--||0" and
    ''' "Alpha  ||--||1"; after sorting, GameList(0) is the old entry 1.
    ''' </summary>
    Private Sub SortGameList()
        Dim up As Integer = UBound(Gamelist)
        Dim s As String() = New String(up) {}
        For i As Integer = 0 To up
            ' Concatenating with " " before Trim turns a Nothing name into an empty string;
            ' calling Trim on Nothing directly would throw.
            s(i) = (" " & GameList(i).GameName).Trim & "  ||--||" & i.ToString
        Next
        Array.Sort(s)
        Dim Temp() As _GameList = New _GameList(up) {}
        ' The copy is needed because GameList is overwritten in place while entries are still read
        ' from their old positions.
        Array.Copy(GameList, Temp, up + 1)
        For i As Integer = 0 To up
            ' The text after the marker is the original index, converted implicitly to Integer for
            ' the lookup.
            GameList(i) = Temp(Split(s(i), "||--||")(1))
        Next
    End Sub

    'Load games from XML file
    Public Sub LoadSystem(ByVal Sys As String, ByVal File As String, ByVal IniSysName As String)

        ' Fills GameList from Databases\Sys\File.xml and builds one UserControl1 row per game in
        ' PanelList. Parsing goes line by line: a <game name="..."> line starts a new entry, and
        ' each field tag must sit on one line with its value and closing tag. A missing file
        ' leaves the panel empty.
        ClearPanel()
        ' Larger than any count the loop below allows; trimmed to the real count after reading.
        ReDim GameList(30000)
        Dim DBName As String = ApplicationStartupPath & "\Databases\" & Sys & "\" & File & ".xml"

        If IO.File.Exists(DBName) Then
            Dim StreamR As StreamReader = IO.File.OpenText(DBName)

            Dim Xgame As Integer = -1
            Dim StartPos As Integer = 0
            Dim EndPos As Integer = 0
            Dim FileLine As String = ""
            Dim LCaseLine As String = ""

            Do While Not StreamR.EndOfStream

                FileLine = StreamR.ReadLine

                Try
                    LCaseLine = LCase(FileLine)

                    StartPos = InStr(LCaseLine, "<game name=""")
                    If StartPos > 0 Then

                        ' Reading stops on the 334th <game> line, so at most 333 games (indexes 0
                        ' to 332) are loaded.
                        If Xgame > 331 Then
                            Exit Do
                        End If

                        Xgame = Xgame + 1

                        ' Takes the value between the first pair of quotes; <game name="Attack
                        ' (1980)"> gives Attack (1980).
                        StartPos = InStr(StartPos, FileLine, """") + 1
                        EndPos = InStr(StartPos, FileLine, """")
                        GameList(Xgame).RomName = DecodeXML(Mid(FileLine, StartPos, EndPos - StartPos))
                        GameList(Xgame).System = IniSysName
                        'Default hide all to true, if XML is enabled we will turn these off to show them.
                        GameList(Xgame).HideBackglass = True
                        GameList(Xgame).HideDMD = True
                        GameList(Xgame).HideTopper = True

                        ' The stripped form drops a "(...)" or "[...]" tail when that bracket
                        ' comes after the second character. "Attack (1980)" becomes "Attack", but
                        ' "(A) Game" stays whole.
                        GameList(Xgame).StrippedRomName = GameList(Xgame).RomName
                        If InStr(GameList(Xgame).StrippedRomName, "(") > 2 Then
                            GameList(Xgame).StrippedRomName = Trim(Mid(GameList(Xgame).StrippedRomName, 1, InStr(GameList(Xgame).StrippedRomName, "(") - 1))
                        End If
                        If InStr(GameList(Xgame).StrippedRomName, "[") > 2 Then
                            GameList(Xgame).StrippedRomName = Trim(Mid(GameList(Xgame).StrippedRomName, 1, InStr(GameList(Xgame).StrippedRomName, "[") - 1))
                        End If

                        ' Starts with an empty flyer array rather than Nothing.
                        GameList(Xgame).Flyer = New String() {}
                    End If

                    ' Tags are found in the lower-cased copy, but values are cut from the original
                    ' line so they keep their case. A field line before any <game> line uses index
                    ' -1; that throws, and the empty Catch skips the line.
                    StartPos = InStr(LCaseLine, "<description>")
                    If StartPos > 0 Then
                        ' The value runs from after the first ">" to the next "<";
                        ' <description>Attack</description> gives Attack.
                        StartPos = InStr(StartPos, FileLine, ">") + 1
                        EndPos = InStr(StartPos, FileLine, "<")
                        GameList(Xgame).GameName = DecodeXML(Mid(FileLine, StartPos, EndPos - StartPos))

                        GameList(Xgame).StrippedGameName = GameList(Xgame).GameName
                        If InStr(GameList(Xgame).StrippedGameName, "(") > 2 Then
                            GameList(Xgame).StrippedGameName = Trim(Mid(GameList(Xgame).StrippedGameName, 1, InStr(GameList(Xgame).StrippedGameName, "(") - 1))
                        End If
                        If InStr(GameList(Xgame).StrippedGameName, "[") > 2 Then
                            GameList(Xgame).StrippedGameName = Trim(Mid(GameList(Xgame).StrippedGameName, 1, InStr(GameList(Xgame).StrippedGameName, "[") - 1))
                        End If
                    End If

                    StartPos = InStr(LCaseLine, "<manufacturer>")
                    If StartPos > 0 Then
                        StartPos = InStr(StartPos, FileLine, ">") + 1
                        EndPos = InStr(StartPos, FileLine, "<")
                        GameList(Xgame).Manufacturer = DecodeXML(Mid(FileLine, StartPos, EndPos - StartPos))
                    End If

                    StartPos = InStr(LCaseLine, "<year>")
                    If StartPos > 0 Then
                        StartPos = InStr(StartPos, FileLine, ">") + 1
                        EndPos = InStr(StartPos, FileLine, "<")
                        GameList(Xgame).year = DecodeXML(Mid(FileLine, StartPos, EndPos - StartPos))
                    End If

                    StartPos = InStr(LCaseLine, "<hidedmd>")
                    If StartPos > 0 Then
                        StartPos = InStr(StartPos, FileLine, ">") + 1
                        EndPos = InStr(StartPos, FileLine, "<")
                        GameList(Xgame).HideDMD = IsON(DecodeXML(Mid(FileLine, StartPos, EndPos - StartPos)))
                    End If
                    StartPos = InStr(LCaseLine, "<hidetopper>")
                    If StartPos > 0 Then
                        StartPos = InStr(StartPos, FileLine, ">") + 1
                        EndPos = InStr(StartPos, FileLine, "<")
                        GameList(Xgame).HideTopper = IsON(DecodeXML(Mid(FileLine, StartPos, EndPos - StartPos)))
                    End If
                    StartPos = InStr(LCaseLine, "<hidebackglass>")
                    If StartPos > 0 Then
                        StartPos = InStr(StartPos, FileLine, ">") + 1
                        EndPos = InStr(StartPos, FileLine, "<")
                        GameList(Xgame).HideBackglass = IsON(DecodeXML(Mid(FileLine, StartPos, EndPos - StartPos)))
                    End If

                    StartPos = InStr(LCaseLine, "<type>")
                    If StartPos > 0 Then
                        StartPos = InStr(StartPos, FileLine, ">") + 1
                        EndPos = InStr(StartPos, FileLine, "<")
                        GameList(Xgame).Type = DecodeXML(Mid(FileLine, StartPos, EndPos - StartPos))
                    End If

                Catch
                End Try

            Loop

            StreamR.Close()

            ' Xgame is the last filled index; with no games it is -1 and GameList becomes empty.
            ReDim Preserve GameList(Xgame)

            ' Sorting happens before images and rows are built, so the panel shows games in
            ' description order.
            SortGameList()

            Dim WheelPath As String = ApplicationStartupPath & "\media\" & Sys & "\wheel images\"
            Dim Y As Integer
            For x = 0 To UBound(GameList)

                ' Looks for a PNG wheel image first by ROM name and its stripped form, then by
                ' description. An empty result means none was found.
                GameList(x).Wheel = FindFile(WheelPath, GameList(x).RomName, GameList(x).StrippedRomName, ".png")
                If GameList(x).Wheel = "" Then
                    GameList(x).Wheel = FindFile(WheelPath, GameList(x).GameName, GameList(x).StrippedGameName, ".png")
                End If

            Next

            PanelList.SuspendLayout()
            Y = 12
            For ItemIndex As Integer = 0 To UBound(GameList)
                Dim Item As New UserControl1
                Item.txtDesc.Text = GameList(ItemIndex).GameName
                Item.txtGame.Text = GameList(ItemIndex).RomName
                Item.txtManu.Text = GameList(ItemIndex).Manufacturer
                Item.txtType.Text = GameList(ItemIndex).Type
                Item.txtYear.Text = GameList(ItemIndex).year
                If GameList(ItemIndex).Wheel <> "" AndAlso IO.File.Exists(GameList(ItemIndex).Wheel) Then
                    Try
                        Dim bitM As New Bitmap(GameList(ItemIndex).Wheel)
                        ' The thumbnail is the image scaled by 1/4.2, so 420x168 becomes 100x40.
                        Dim bm2 As New Bitmap(CInt(bitM.Width / 4.2), CInt(bitM.Height / 4.2))
                        Dim gr As Graphics = Graphics.FromImage(bm2)
                        gr.DrawImage(bitM, New Rectangle(0, 0, bm2.Width, bm2.Height))

                        ' bm2 stays in use as the picture box image; only the source bitmap and
                        ' the Graphics are disposed.
                        Item.PictureBox1.Image = bm2

                        gr.Dispose()
                        bitM.Dispose()
                        bitM = Nothing
                    Catch
                    End Try
                End If

                Item.chkHideDMD.Checked = GameList(ItemIndex).HideDMD
                Item.chkHideTopper.Checked = GameList(ItemIndex).HideTopper
                Item.chkHideBackGlass.Checked = GameList(ItemIndex).HideBackglass

                Item.Left = 10

                ' Rows are widened to the panel width less 38 pixels, but never narrowed.
                If Item.Width < PanelList.Width - 38 Then
                    Item.Width = PanelList.Width - 38
                End If

                ' Xgame is the last index, so each row loses one pixel of height once there are
                ' 312 games, and two once there are 326.
                If Xgame > 310 Then
                    If Xgame > 324 Then
                        Item.Height = Item.Height - 2
                    Else
                        Item.Height = Item.Height - 1
                    End If
                End If


                'Add
                ValidateGame(GameList(ItemIndex).RomName, GameList(ItemIndex).GameName, Item)

                ' The first row sits at 12. Each later row starts one pixel above the previous
                ' row's bottom, so neighbours overlap by a pixel.
                Item.Top = Y
                PanelList.Controls.Add(Item)

                Y = Y + Item.Height
                Y = Y - 1

            Next

            PanelList.ResumeLayout()
            ' The freshly loaded list counts as unchanged.
            ChangesMade = False
        End If
    End Sub

    ''' <summary>
    ''' Appends a row for the selected DropSystem entry below the existing rows and returns it.
    ''' Returns Nothing when there are no groups, or when the group already holds that database
    ''' (compared without case). The new row's Top is 12 plus the heights of all existing rows.
    ''' </summary>
    Public Function AddItem() As UserControl2
        If DropGroup.Items.Count < 1 Then Return Nothing

        Dim X As Integer
        PanelList.SuspendLayout()

        X = 12
        For Each E As UserControl2 In PanelList.Controls
            ' Compares the row label with "LastSysSection\Database", where LastSysSection is the
            ' system name stored at the last dropdown selection change.
            If LCase(E.lbltxt.Text) = LCase(LastSysSection & "\" & Trim(Split(DropSystem.Items(DropSystem.SelectedIndex).ToString, "\")(1))) Then
                PanelList.ResumeLayout()
                Return Nothing
            End If
            ' Brings the first row into view before the heights are summed, so the new Top is
            ' measured from the top of the list.
            If X = 12 Then PanelList.ScrollControlIntoView(E)
            X += E.Height
        Next

        Dim Item As New UserControl2

        'Add
        Item.Left = 0
        Item.Top = X
        Item.Left = 10
        ' The label is "System\Database" with the spaces around the separator removed, so "Visual
        ' Pinball \ Tables" gives "Visual Pinball\Tables". SaveSelectedGroup writes this text.
        Item.lbltxt.Text = Trim(Split(DropSystem.Items(DropSystem.SelectedIndex).ToString, "\")(0)) & "\" & Trim(Split(DropSystem.Items(DropSystem.SelectedIndex).ToString, "\")(1))
        PanelList.Controls.Add(Item)

        PanelList.ResumeLayout()

        PanelList.ScrollControlIntoView(Item)


        Return Item
    End Function

    ''' <summary>
    ''' Removes and disposes every control in PanelList, with layout suspended. The passes repeat so
    ''' that any control still in the collection after one pass is handled by a later one.
    ''' </summary>
    Public Sub ClearPanel()
        PanelList.SuspendLayout()
        For Each GDTA As Control In PanelList.Controls
            For Each Control As Control In PanelList.Controls
                PanelList.Controls.Remove(Control)
                Control.Dispose()
                Control = Nothing
            Next
        Next

        For Each GDTA As Control In PanelList.Controls
            For Each Control As Control In PanelList.Controls
                PanelList.Controls.Remove(Control)
                Control.Dispose()
                Control = Nothing
            Next
        Next


        For Each Control As Control In PanelList.Controls
            PanelList.Controls.Remove(Control)
            Control.Dispose()
            Control = Nothing
        Next
        PanelList.ResumeLayout()
    End Sub

    Private Sub Resizeform()
    End Sub

    Private Sub Form1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus

    End Sub
    ''' <summary>
    ''' LastWindowState is shared state. Layout is redone only when the window state actually
    ''' changes and the form is not minimized.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If LastWindowState <> Me.WindowState Then
            LastWindowState = Me.WindowState
            If LastWindowState <> FormWindowState.Minimized Then
                Resizeform()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Covers drag resizing, which does not change WindowState.
    ''' </summary>
    Private Sub Form1_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        Resizeform()
    End Sub

    ''' <summary>
    ''' Both XML text helpers pass the text straight to Form1Ref.
    ''' </summary>
    Private Function DecodeXML(ByVal S As String) As String
        Return Form1Ref.DecodeXML(S)
    End Function

    Private Function EncodeXML(ByVal S As String) As String
        Return Form1Ref.EncodeXML(S)
    End Function

    ''' <summary>
    ''' Decides whether unsaved game-list edits may be dropped. With NoMsg it just returns the
    ''' answer kept from the last call in the Static NoMsgLose. Otherwise, if ChangesMadeNotComplete
    ''' is set and a row lacks a description or game name, it asks the user. Cancel returns False
    ''' and leaves the flag set; OK clears the flag and returns True. With nothing pending it
    ''' returns True.
    ''' </summary>
    Public Function LoseChangeMade(ByVal NoMsg As Boolean) As Boolean
        Static NoMsgLose As Boolean
        If NoMsg Then Return NoMsgLose
        If ChangesMadeNotComplete Then
            For Each Game As UserControl1 In PanelList.Controls
                If Game.txtDesc.Text = "" Or Game.txtGame.Text = "" Then
                    If MsgBox("Recent changes will not be saved if you continue." & vbNewLine & vbNewLine & _
                        "Both a name and description is required to save a game list item." & vbNewLine & vbNewLine & _
                        "Do you wish to continue and lose changes?", MsgBoxStyle.OkCancel, "Confirm lose changes.") = MsgBoxResult.Cancel Then
                        NoMsgLose = False
                        Return False
                    Else
                        ChangesMadeNotComplete = False
                        NoMsgLose = True
                        Return True
                    End If
                End If
            Next
        End If

        ChangesMadeNotComplete = False
        NoMsgLose = True
        Return True
    End Function

    ''' <summary>
    ''' Copies the selection into shared state. The same index reads both parallel arrays, which is
    ''' why every removal keeps them aligned with the items. An index of -1, from a cleared or
    ''' emptied list, is ignored.
    ''' </summary>
    Private Sub DropSystem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropSystem.SelectedIndexChanged
        If DropSystem.SelectedIndex < 0 Then Exit Sub
        LastSys = DropSystem.Items(DropSystem.SelectedIndex).ToString
        LastSysSection = ArrSystemNames(DropSystem.SelectedIndex).ToString
        LastSysIniSection = ArrCustomSystemNames(DropSystem.SelectedIndex).ToString
        LastSysIndex = DropSystem.SelectedIndex
        ChangesMadeNotComplete = False
    End Sub

    Private Sub PanelList_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelList.Paint

    End Sub

    ''' <summary>
    ''' Adds the selected database to the group and saves the group file, then removes the entry
    ''' from DropSystem so it cannot be added twice.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        If DropSystem.Items.Count <= 0 Then Exit Sub
        AddItem()
        SaveSelectedGroup()

        ' The index is captured before any removal, because removing the item changes the
        ' selection.
        Dim SelIndex As Integer = DropSystem.SelectedIndex
        ArrSystemNames.RemoveAt(SelIndex)
        ArrCustomSystemNames.RemoveAt(SelIndex)
        DropSystem.Items.RemoveAt(SelIndex)

        ' Selecting index 0 fires DropSystem_SelectedIndexChanged, which refreshes the shared
        ' LastSys values.
        If DropSystem.Items.Count > 0 Then DropSystem.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Polls shared state. cmdAdd is disabled when no databases are left, and enabled when some are
    ''' and at least one group exists. A pending row deletion left in ControlToDeleteGroup is
    ''' carried out here.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal eArgs As System.EventArgs) Handles Timer1.Tick
        If DropSystem.Items.Count < 1 Then
            If cmdAdd.Enabled Then cmdAdd.Enabled = False
        ElseIf DropGroup.Items.Count > 0 Then
            If Not cmdAdd.Enabled Then cmdAdd.Enabled = True
        End If

        ' For a deletion, the control is removed and disposed and DropSystem is rebuilt in full.
        ' Each remaining row is restacked from 12 and its database taken out of the dropdown
        ' again. Finally the group file is rewritten without the deleted row.
        If Not ControlToDeleteGroup Is Nothing Then
            PanelList.SuspendLayout()
            PanelList.Controls.Remove(ControlToDeleteGroup)
            ControlToDeleteGroup.Dispose()
            ControlToDeleteGroup = Nothing
            AddSystems()
            Dim X As Integer = 12
            For Each E As UserControl2 In PanelList.Controls
                If X = 12 Then PanelList.ScrollControlIntoView(E)
                For Z As Integer = 0 To DropSystem.Items.Count - 1
                    For I As Integer = 0 To DropSystem.Items.Count - 1
                        Dim A As String() = Split(LCase(DropSystem.Items(I).ToString), "\")
                        ' Both sides are lower-cased and the dropdown parts trimmed, so "Visual
                        ' Pinball \ Tables" matches the label "Visual Pinball\Tables".
                        If Trim(A(0)) & "\" & Trim(A(1)) = LCase(E.lbltxt.Text) Then
                            ArrSystemNames.RemoveAt(I)
                            ArrCustomSystemNames.RemoveAt(I)
                            DropSystem.Items.RemoveAt(I)
                            Exit For
                        End If
                    Next
                Next
                E.Top = X
                X += E.Height
            Next
            PanelList.ResumeLayout()

            SaveSelectedGroup()

            If DropSystem.Items.Count > 0 Then DropSystem.SelectedIndex = 0

        End If
    End Sub

    Private Sub OpenFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk

    End Sub

    Public Function ReplaceAllCase(ByVal s As String, ByVal find As String, ByVal rep As String) As String
        Dim X As Integer = 0
        ' Each pass replaces one match, ignoring case, and the search goes on after the inserted
        ' text. Example: ("Abc abc", "ABC", "x") gives "x abc", then "x x". The loop stops after
        ' 5001 passes even if matches remain.
        Dim Start As Integer = InStr(LCase(s), LCase(find))
        ' The length check matters because InStr reports an empty search text as found at the
        ' start, which would loop without end.
        Do While Start > 0 AndAlso Len(find) > 0
            X += 1

            s = Microsoft.VisualBasic.Left(s, Start - 1) & rep & Mid(s, Start + Len(find))
            ' The search resumes after the inserted text, so a replacement that contains the
            ' search text is not matched again.
            Start = InStr(Start + Len(rep), LCase(s), LCase(find))

            If X > 5000 Then Exit Do
        Loop
        ReplaceAllCase = s
    End Function

    ''' <summary>
    ''' Wraps the path in a DirectoryInfo and calls the recursive overload.
    ''' </summary>
    Public Function GetAllFileSystemInfos(path As String, _
                                    dirPattern As String, _
                                    filePattern As String, _
                                    Optional incdirs As Boolean = True) _
                                    As FileSystemInfo()
        Return GetAllFileSystemInfos(New DirectoryInfo(path), dirPattern, filePattern, incdirs)
    End Function

    ''' <summary>
    ''' Collects, depth first, the files in dirInfo that match filePattern and the subdirectories
    ''' that match dirPattern, then repeats for every subdirectory while incdirs is True. A Nothing
    ''' pattern leaves that kind of entry out, and an empty one means "*.*". filePattern may hold
    ''' several patterns split on ";", such as "*.png;*.jpg". In each folder, its files come first,
    ''' then each matching subdirectory followed by that subdirectory's contents.
    ''' </summary>
    Public Function GetAllFileSystemInfos(dirInfo As DirectoryInfo, _
                                    dirPattern As String, _
                                    filePattern As String, _
                                    Optional incdirs As Boolean = True) _
                                    As FileSystemInfo()
        ' A dirPattern containing "system volume" (any case) returns Nothing. A folder whose path
        ' contains it still has its own files listed, but its subfolders are not searched.
        If LCase(dirPattern) Like "*ystem volume*" Then Exit Function
        If LCase(dirInfo.FullName) Like "*ystem volume*" Then incdirs = False
        Dim isDirPattern As Boolean = (dirPattern IsNot Nothing)
        Dim isFilePattern As Boolean = (filePattern IsNot Nothing)
        If isDirPattern AndAlso dirPattern.Length = 0 Then dirPattern = "*.*"
        If isFilePattern AndAlso filePattern.Length = 0 Then filePattern = "*.*"
        Dim files As New ArrayList
        Dim dirs As New ArrayList
        If isFilePattern Then
            For Each pattern As String In filePattern.Split(";"c)
                files.AddRange(dirInfo.GetFiles(pattern))
            Next
        End If
        If isDirPattern Then
            ' Matching subdirectories are kept by full path so the loop below can add them in
            ' listing order.
            For Each subDirInfo As DirectoryInfo In dirInfo.GetDirectories(dirPattern)
                dirs.Add(subDirInfo.FullName)
            Next
        End If
        For Each subDirInfo As DirectoryInfo In dirInfo.GetDirectories()
            If dirs.Contains(subDirInfo.FullName) Then
                files.Add(subDirInfo)
            End If
            If incdirs Then
                ' Recursive calls pass True, so incdirs False only stops the descent below the
                ' folder where it was False.
                files.AddRange(GetAllFileSystemInfos(subDirInfo, dirPattern, filePattern, True))
            End If
        Next
        ' The ArrayList holds both FileInfo and DirectoryInfo items; the typed ToArray returns
        ' them as one FileSystemInfo array.
        Return DirectCast(files.ToArray(GetType(FileSystemInfo)), FileSystemInfo())
    End Function

    ''' <summary>
    ''' Deletes a folder tree and ignores any error on a single file or folder. File attributes are
    ''' reset to Normal so read-only files can be deleted, and subfolders are deleted recursively.
    ''' The folder itself is removed only when no subfolders remain, and Directory.Delete is
    ''' non-recursive, so a folder that still holds files stays.
    ''' </summary>
    Private Sub DeleteDirectory(ByVal Dir As String)
        If Not SafeDirectoryExists(Dir) Then Exit Sub

        For Each File As String In Directory.GetFiles(Dir)
            Try
                IO.File.SetAttributes(File, FileAttributes.Normal)
            Catch
            End Try
            Try
                IO.File.Delete(File)
            Catch

            End Try
        Next

        Try
            For Each Direct As String In Directory.GetDirectories(Dir)
                DeleteDirectory(Direct)

                Try
                    ' After each recursive call the current subfolders are listed again and
                    ' deleted, which picks up any that remain.
                    For Each Direct2 As String In Directory.GetDirectories(Dir)
                        DeleteDirectory(Direct2)
                    Next
                Catch
                End Try

            Next
        Catch
        End Try

        Try
            If UBound(Directory.GetDirectories(Dir)) < 0 Then
                Try
                    Directory.Delete(Dir)
                Catch
                End Try
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Runs 7za.exe from the application folder on SrcFile, with the extract folder as working
    ''' directory so output lands there. "e" extracts every file into that one folder; "x" keeps the
    ''' stored paths. -bd turns off the progress indicator and -y answers yes to every prompt.
    ''' Returns True once the process has exited, whatever its exit code; returns False only if
    ''' starting it throws.
    ''' </summary>
    Private Function Extract7ZIP(ByVal SrcFile As String, ByVal ExtractFolder As String, ByVal DontExtractPaths As Boolean) As Boolean
        Dim proc As New Process
        Try
            proc.StartInfo.WorkingDirectory = ExtractFolder
            If DontExtractPaths Then
                proc.StartInfo.Arguments = "e -bd -y " & Chr(34) & SrcFile & Chr(34)
            Else
                proc.StartInfo.Arguments = "x -bd -y " & Chr(34) & SrcFile & Chr(34)
            End If

            proc.StartInfo.FileName = ApplicationStartupPath & "\7za.exe"
            proc.StartInfo.CreateNoWindow = True
            proc.StartInfo.UseShellExecute = True
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            proc.Start()
            proc.WaitForExit()
            Return True

        Catch
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Shows the selected group's databases as UserControl2 rows stacked from 12, and rebuilds
    ''' DropSystem without them. Only lines containing &lt;database&gt;...&lt;/database&gt; produce
    ''' rows. The label keeps the case used in the file, while matching against DropSystem ignores
    ''' case.
    ''' </summary>
    Public Sub LoadSelectedGroup()

        ClearPanel()
        AddSystems()

        Dim X As Integer = 12

        ' DropGroup.SelectedIndex must point at a loaded group, since it indexes
        ' ArrGroupFileNames.
        Dim Stream As StreamReader = File.OpenText(ArrGroupFileNames(DropGroup.SelectedIndex).ToString)
        Dim Line As String = Stream.ReadToEnd
        ' Group files are written with WriteLine (CRLF on Windows, LF on Linux); a trailing CR is ignored.
        Dim items() As String = Split(Line, vbLf)
        Dim StartPos, EndPos As Integer

        Stream.Close()

        For Each R As String In items

            StartPos = InStr(LCase(R), "<database>")
            If StartPos > 0 Then
                ' StartPos moves to the ">" of the opening tag and EndPos to the next "<". The
                ' EndPos > StartPos test rejects a line with no "<" after the tag, where InStr
                ' returns 0.
                StartPos = InStr(StartPos, LCase(R), ">")
                EndPos = InStr(StartPos, LCase(R), "<")
                If EndPos > StartPos Then
                    ' Example: for a tab followed by <database>Visual Pinball\Tables</database>,
                    ' the ">" is at 11, so the text starts at 12 and EndPos is 33, giving 21
                    ' characters.
                    StartPos += 1

                    Dim Item As New UserControl2

                    'Add
                    Item.Left = 0
                    Item.Top = X
                    Item.Left = 10

                    ' Takes this database's entries out of the dropdown so it cannot be offered
                    ' for adding again; the repeated passes remove entries that have the same
                    ' text.
                    For Z As Integer = 0 To DropSystem.Items.Count - 1
                        For I As Integer = 0 To DropSystem.Items.Count - 1
                            Dim A As String() = Split(LCase(DropSystem.Items(I).ToString), "\")
                            If Trim(A(0)) & "\" & Trim(A(1)) = LCase(Mid(R, StartPos, EndPos - StartPos)) Then
                                ArrSystemNames.RemoveAt(I)
                                ArrCustomSystemNames.RemoveAt(I)
                                DropSystem.Items.RemoveAt(I)
                                Exit For
                            End If
                        Next
                    Next

                    Item.lbltxt.Text = Mid(R, StartPos, EndPos - StartPos)

                    PanelList.Controls.Add(Item)

                    X += Item.Height
                End If
            End If

        Next

        ' Selecting index 0 refreshes the shared LastSys values for the first database still
        ' offered.
        If DropSystem.Items.Count > 0 Then DropSystem.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Overwrites the selected group's file with its name and one &lt;database&gt; line per row, in
    ''' PanelList.Controls order. Any error, such as having no group selected, is swallowed.
    ''' </summary>
    Public Sub SaveSelectedGroup()
        Try
            Dim S As StreamWriter = IO.File.CreateText(ArrGroupFileNames(DropGroup.SelectedIndex).ToString)
            S.WriteLine("<group name=""" & DropGroup.Items(DropGroup.SelectedIndex).ToString & """>")

            For Each E As UserControl2 In PanelList.Controls
                S.WriteLine(vbTab & "<database>" & E.lbltxt.Text & "</database>")
            Next

            S.WriteLine("</group>")
            S.Flush()
            S.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a new group name, asking again while a file of that name exists. It then writes an
    ''' empty group file, reloads the group list and selects the new group. An empty answer, which
    ''' is also what Cancel returns, ends without creating anything.
    ''' </summary>
    Private Sub cmdNewList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewList.Click
        Try

            Dim NewGroup As String = InputBox("Enter group name", "Enter group name")
            If NewGroup = "" Then Exit Sub

            ' The file name is the group name with unusable characters turned into "-", while the
            ' file keeps the original name inside. So "A:B" and "A?B" both map to A-B.xml, and the
            ' second one hits the exists prompt.
            Dim FileName As String = ReplaceInvalidFileChars(NewGroup)

            Do While IO.File.Exists(DatabaseGroupPath & "\" & FileName & ".xml")
                MsgBox("Group already exists", MsgBoxStyle.Exclamation, "Group already exists")
                NewGroup = InputBox("Enter group name", "Enter group name", NewGroup)
                If NewGroup = "" Then Exit Sub
                FileName = ReplaceInvalidFileChars(NewGroup)
            Loop

            Dim S As StreamWriter = IO.File.CreateText(DatabaseGroupPath & "\" & FileName & ".xml")
            S.WriteLine("<group name=""" & NewGroup & """>")
            S.WriteLine("</group>")

            S.Flush()
            S.Close()

            LoadGroups()

            Try
                ' Index 0 first ensures a selection even if the search below finds no exact match.
                DropGroup.SelectedIndex = 0
            Catch
            End Try

            For i As Integer = 0 To DropGroup.Items.Count - 1
                ' Compared exactly, case included, with the name LoadGroups read from the file.
                If DropGroup.Items(i).ToString = NewGroup Then
                    DropGroup.SelectedIndex = i
                    Exit For
                End If
            Next

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Replaces each character that cannot appear in a file name with "-", so "Pin:Ball?" becomes
    ''' "Pin-Ball-". The platform's list is extended with common reserved characters, which are
    ''' replaced even where the platform list lacks them.
    ''' </summary>
    Public Function ReplaceInvalidFileChars(ByVal InputString As String) As String
        Dim InvalidChars As String = New String(Path.GetInvalidFileNameChars) & "\/:*?<>|" & Chr(34) & Chr(8) & Chr(0)
        For i As Integer = 1 To Len(InvalidChars)
            InputString = Replace(InputString, Mid(InvalidChars, i, 1), "-")
        Next
        Return InputString
    End Function

    Private Sub PanelTop_Paint(sender As Object, e As PaintEventArgs) Handles PanelTop.Paint

    End Sub

    ''' <summary>
    ''' After confirmation, restores the full DropSystem list, deletes the group file, clears the
    ''' rows and reloads the groups. Selecting index 0 then loads the first remaining group.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Try
            ' And evaluates both sides, so the prompt text is built even with no selection; the
            ' indexer then throws and the outer Catch ends the handler.
            If DropGroup.SelectedIndex >= 0 And MsgBox("Are you sure you want to delete the " & DropGroup.Items(DropGroup.SelectedIndex).ToString & " group?", MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, "Are you sure?") = MsgBoxResult.Ok Then
                AddSystems()
                IO.File.Delete(ArrGroupFileNames(DropGroup.SelectedIndex).ToString)
                ClearPanel()
                LoadGroups()
                Try
                    DropGroup.SelectedIndex = 0
                Catch
                End Try
                Try
                    DropSystem.SelectedIndex = 0
                Catch
                End Try
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Each change of group discards the shown rows and rebuilds them, and DropSystem, from the
    ''' group's file.
    ''' </summary>
    Private Sub DropGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DropGroup.SelectedIndexChanged
        ClearPanel()
        LoadSelectedGroup()
    End Sub

    Private Sub Form3_MouseWheel(sender As Object, e As MouseEventArgs) Handles MyBase.MouseWheel
        ' Wheel scrolling is handed to the shared PublicMouseWheel.
        PublicMouseWheel(e)
    End Sub
End Class
