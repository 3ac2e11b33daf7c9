Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' System folder name for each DropSystem entry, kept at the same index as the dropdown item.
    ''' </summary>
    Public ArrSystemNames As New ArrayList
    ''' <summary>
    ''' Companion value for each DropSystem entry at the same index; it is passed as the third
    ''' argument to LoadSystem.
    ''' </summary>
    Public ArrCustomSystemNames As New ArrayList

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Creates a new empty game list for a chosen system: it guards unsaved changes, lets the user
    ''' pick a system folder, asks for a list name that is not already taken, writes the starter
    ''' file, then reloads the dropdown and selects the new list.
    ''' </summary>
    Private Sub cmdNewList_Click(sender As System.Object, e As System.EventArgs) Handles cmdNewList.Click

        'Check for any unsaved changes
        If Me.LoseChangeMade(False) = False Then
            Exit Sub
        End If
        If Me.CheckAndSaveChanges(False) = False Then
            Exit Sub
        End If
        'Select blank XML file to load
        Form2.loadform(True)
        ' The dialog leaves the chosen system folder name in SelecteFile, and an empty value means
        ' the user closed it without choosing.
        Form2.ShowDialog()
        If SelecteFile = "" Then Exit Sub

        'Prompt for file name
        Dim NewListName As String = InputBox("Enter list name", "Enter list name")

        ' Any I/O failure below, such as an unwritable folder or an invalid character in the name,
        ' lands in the single Catch and shows one generic error.
        Try
            If NewListName = "" Then
                'Cancel
                Exit Sub
            End If
            'Check file doesn't already exist
            Do While (System.IO.File.Exists(ApplicationStartupPath & "\DATABASES\" & SelecteFile & "\" & NewListName & ".xml") = True Or System.IO.File.Exists(ApplicationStartupPath & "\DATABASES\" & SelecteFile & "\" & NewListName & ".ini") = True) And NewListName <> ""
                CalviroVB.MsgBox("File already exists.")
                NewListName = InputBox("Enter list name", "Enter list name")
            Loop

            If NewListName = "" Then
                'Cancel
                Exit Sub
            End If

            'Check whether the selected system is "All Systems"
            If SelecteFile = "All Systems" Then
                ' The "All Systems" folder may not exist yet; a failure to create it is swallowed
                ' here and surfaces later as the CreateText error.
                Try
                    If Not System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\" & SelecteFile) Then System.IO.Directory.CreateDirectory(ApplicationStartupPath & "\DATABASES\" & SelecteFile)
                Catch
                End Try
                Dim outputFile As System.IO.StreamWriter
                ' "All Systems" lists are always filter lists: an .ini with a [filter] section
                ' naming the system and an empty description.
                outputFile = System.IO.File.CreateText(ApplicationStartupPath & "\DATABASES\" & SelecteFile & "\" & NewListName & ".ini")
                outputFile.WriteLine("[filter]")
                outputFile.WriteLine("System=" & SelecteFile)
                outputFile.WriteLine("Description=")
                outputFile.Flush()
                outputFile.Close()
                outputFile.Dispose()
            Else
                ' For a real system the user chooses the type. Yes writes the same .ini filter
                ' file; No writes an .xml list with an empty menu element.
                If CalviroVB.MsgBox("Do you want to create an automatic list based on search criteria you specify?", CalviroVB.MsgBoxStyle.YesNo Or CalviroVB.MsgBoxStyle.Question, "Create automatic list?") = CalviroVB.MsgBoxResult.Yes Then
                    Dim outputFile As System.IO.StreamWriter
                    outputFile = System.IO.File.CreateText(ApplicationStartupPath & "\DATABASES\" & SelecteFile & "\" & NewListName & ".ini")
                    outputFile.WriteLine("[filter]")
                    outputFile.WriteLine("System=" & SelecteFile)
                    outputFile.WriteLine("Description=")
                    outputFile.Flush()
                    outputFile.Close()
                    outputFile.Dispose()
                Else
                    Dim outputFile As System.IO.StreamWriter
                    outputFile = System.IO.File.CreateText(ApplicationStartupPath & "\DATABASES\" & SelecteFile & "\" & NewListName & ".xml")
                    outputFile.WriteLine("<menu>")
                    outputFile.WriteLine("</menu>")
                    outputFile.Flush()
                    outputFile.Close()
                End If
            End If
            ' AddSystems rebuilds DropSystem and the parallel name arrays, so the new file only
            ' appears after this call.
            AddSystems()

            'Select new list
            For i = 0 To DropSystem.Items.Count - 1
                ' The first dropdown entry whose text equals the new name is selected; a
                ' same-named list in another system could match first.
                If DropSystem.Items.Item(i).ToString = NewListName Then
                    DropSystem.SelectedIndex = i
                    Exit For
                End If
            Next

        Catch
            CalviroVB.MsgBox("Error creating list")
        End Try

    End Sub

    Private Sub cmdGroups_Click(sender As System.Object, e As System.EventArgs) Handles cmdGroups.Click

        ' The dialog is modal, so the lines after it run only once it closes.
        Form3.ShowDialog()
        ' Form3 sets the shared list globals to its own "System \ List" entries.
        LastSys = DropSystem.Items(DropSystem.SelectedIndex).ToString
        ' Overrides the globals from the dropdown's current index so they match the list still
        ' shown; it needs an item selected.
        LastSysSection = ArrSystemNames(DropSystem.SelectedIndex).ToString
        LastSysIniSection = ArrCustomSystemNames(DropSystem.SelectedIndex).ToString
        LastSysIndex = DropSystem.SelectedIndex

    End Sub

    Private Sub PanelTop_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelTop.Paint

    End Sub

    ''' <summary>
    ''' Imports ratings into every list. Each list is loaded in turn, each game is matched against
    ''' IPDBList by a normalised name, the rating is rescaled, and the list file is rewritten only
    ''' if something changed. The visible list is reloaded at the end.
    ''' </summary>
    Private Sub cmdRatings_Click(sender As Object, e As EventArgs) Handles cmdRatings.Click

        If Me.LoseChangeMade(False) = False Then
            Exit Sub
        End If
        If Me.CheckAndSaveChanges(False) = False Then
            Exit Sub
        End If

        ' The confirmation comes after the save guards, so cancelling here leaves any already
        ' saved edits on disk.
        If CalviroVB.MsgBox("Are you sure you want to import game ratings for all your game lists?" & vbNewLine &
                            "Doing so may replace ratings you have set yourself.", CalviroVB.MsgBoxStyle.YesNo,
                            "Import Game Ratings") <> CalviroVB.MsgBoxResult.Yes Then
            Exit Sub
        End If

        For i = 0 To DropSystem.Items.Count - 1
            ' The three arrays share indexes with the dropdown. The True flag is passed for these
            ' bulk loads, while the final reload passes False. GameList is refilled for list i.
            LoadSystem(ArrSystemNames(i).ToString, DropSystem.Items(i).ToString, ArrCustomSystemNames(i).ToString, True)
            Dim changesmade As Boolean = False
            For i0 = 0 To CalviroVB.Ubound(GameList)
                ' The name is stripped of punctuation and spaces and lowercased before the exact
                ' comparison, e.g. "Mr. & Mrs. (Bally)" becomes "mrmrsbally".
                Dim MatchString As String = LCase(CalviroVB.Replace(ReplaceInvalidChars(GameList(i0).GameName), " ", ""))
                For i1 = 0 To CalviroVB.Ubound(IPDBList)
                    If IPDBList(i1).MatchString = MatchString Then
                        ' Only the first matching entry is used; if its rating is empty the game
                        ' keeps its current rating and later matches are not tried.
                        If IPDBList(i1).Rating = "" Then
                            Exit For
                        End If
                        ' The rating is rounded to an integer, reduced by 4, then clamped to 1 to
                        ' 5. For example, 7.6 rounds to 8 and gives 4, 3 gives -1 and is clamped
                        ' to 1, and 10 gives 6 and is clamped to 5.
                        GameList(i0).Rating = CInt(cSafeDbl(IPDBList(i1).Rating)) - 4
                        If GameList(i0).Rating < 1 Then GameList(i0).Rating = 1
                        If GameList(i0).Rating > 5 Then GameList(i0).Rating = 5
                        changesmade = True
                        Exit For
                    End If
                Next
            Next
            ' Lists with no matched rating are left on disk untouched.
            If changesmade = True Then

                'Write changes to file
                Dim outputFile As System.IO.StreamWriter
                ' CreateText overwrites the whole list file, so every field of every game must be
                ' written back below, not only the rating.
                outputFile = System.IO.File.CreateText(ApplicationStartupPath & "\Databases\" & ArrSystemNames(i).ToString & "\" & DropSystem.Items(i).ToString & ".xml")
                'Write header
                outputFile.WriteLine("<menu>")

                'Write Games
                For Cnt = 0 To CalviroVB.Ubound(GameList)
                    ' Text fields pass through EncodeXML so that names containing characters such
                    ' as & or quotes stay valid XML, while Boolean and numeric fields are written
                    ' with ToString.
                    outputFile.WriteLine(vbTab & "<game name=" & Chr(34) & EncodeXML(GameList(Cnt).RomName) & Chr(34) & ">")
                    outputFile.WriteLine(vbTab & vbTab & "<description>" & EncodeXML(GameList(Cnt).GameName) & "</description>")
                    outputFile.WriteLine(vbTab & vbTab & "<rom>" & EncodeXML(GameList(Cnt).ROM) & "</rom>")
                    outputFile.WriteLine(vbTab & vbTab & "<manufacturer>" & EncodeXML(GameList(Cnt).Manufacturer) & "</manufacturer>")
                    outputFile.WriteLine(vbTab & vbTab & "<year>" & EncodeXML(GameList(Cnt).year) & "</year>")
                    outputFile.WriteLine(vbTab & vbTab & "<type>" & EncodeXML(GameList(Cnt).Type) & "</type>")
                    outputFile.WriteLine(vbTab & vbTab & "<hidedmd>" & GameList(Cnt).HideDMD.ToString & "</hidedmd>")
                    outputFile.WriteLine(vbTab & vbTab & "<hidetopper>" & GameList(Cnt).HideTopper.ToString & "</hidetopper>")
                    outputFile.WriteLine(vbTab & vbTab & "<hidebackglass>" & GameList(Cnt).HideBackglass.ToString & "</hidebackglass>")
                    outputFile.WriteLine(vbTab & vbTab & "<enabled>" & GameList(Cnt).Enabled.ToString & "</enabled>")
                    outputFile.WriteLine(vbTab & vbTab & "<rating>" & GameList(Cnt).Rating.ToString & "</rating>")
                    ' Optional elements are written only when they have a value, so empty settings
                    ' leave no tag in the file.
                    If GameList(Cnt).Grid <> "" Then outputFile.WriteLine(vbTab & vbTab & "<gridposition>" & EncodeXML(GameList(Cnt).Grid) & "</gridposition>")
                    If GameList(Cnt).AlternateExe <> "" Then outputFile.WriteLine(vbTab & vbTab & "<alternateexe>" & EncodeXML(GameList(Cnt).AlternateExe) & "</alternateexe>")
                    If GameList(Cnt).SendKeysOnStart <> "" Then outputFile.WriteLine(vbTab & vbTab & "<sendkeysonstart>" & EncodeXML(GameList(Cnt).SendKeysOnStart) & "</sendkeysonstart>")
                    If GameList(Cnt).SendKeysOnExit <> "" Then outputFile.WriteLine(vbTab & vbTab & "<sendkeysonexit>" & EncodeXML(GameList(Cnt).SendKeysOnExit) & "</sendkeysonexit>")
                    outputFile.WriteLine(vbTab & "</game>")
                Next
                'Footer
                outputFile.WriteLine("</menu>")
                ' Close releases the file before the next list is loaded and possibly written.
                outputFile.Flush()
                outputFile.Close()
            End If

        Next

        'Reload current list
        LoadSystem(ArrSystemNames(DropSystem.SelectedIndex).ToString, DropSystem.Items(DropSystem.SelectedIndex).ToString, ArrCustomSystemNames(DropSystem.SelectedIndex).ToString, False)

    End Sub

    ''' <summary>
    ''' Removes each listed punctuation, symbol and space character from the string; letters, digits
    ''' and case are untouched. For example, "Mr. &amp; Mrs. (Bally)" becomes "MrMrsBally". It is
    ''' used to build the match key for rating lookup.
    ''' </summary>
    Public Function ReplaceInvalidChars(ReplaceString As String) As String
        Dim Result As String = ReplaceString
        Result = CalviroVB.Replace(Result, ".", "")
        Result = CalviroVB.Replace(Result, "/", "")
        Result = CalviroVB.Replace(Result, "\", "")
        Result = CalviroVB.Replace(Result, " ", "")
        Result = CalviroVB.Replace(Result, "[", "")
        Result = CalviroVB.Replace(Result, "]", "")
        Result = CalviroVB.Replace(Result, "(", "")
        Result = CalviroVB.Replace(Result, ")", "")
        Result = CalviroVB.Replace(Result, "!", "")
        Result = CalviroVB.Replace(Result, "@", "")
        Result = CalviroVB.Replace(Result, "?", "")
        Result = CalviroVB.Replace(Result, "|", "")
        Result = CalviroVB.Replace(Result, "'", "")
        Result = CalviroVB.Replace(Result, "*", "")
        Result = CalviroVB.Replace(Result, ">", "")
        Result = CalviroVB.Replace(Result, "<", "")
        Result = CalviroVB.Replace(Result, "`", "")
        Result = CalviroVB.Replace(Result, "¬", "")
        Result = CalviroVB.Replace(Result, Chr(34), "")
        Result = CalviroVB.Replace(Result, "£", "")
        Result = CalviroVB.Replace(Result, "$", "")
        Result = CalviroVB.Replace(Result, "%", "")
        Result = CalviroVB.Replace(Result, "^", "")
        Result = CalviroVB.Replace(Result, "&", "")
        Result = CalviroVB.Replace(Result, "-", "")
        Result = CalviroVB.Replace(Result, "+", "")
        Result = CalviroVB.Replace(Result, "=", "")
        Result = CalviroVB.Replace(Result, "}", "")
        Result = CalviroVB.Replace(Result, "{", "")
        Result = CalviroVB.Replace(Result, "#", "")
        Result = CalviroVB.Replace(Result, "~", "")
        Result = CalviroVB.Replace(Result, ";", "")
        Result = CalviroVB.Replace(Result, ":", "")
        Result = CalviroVB.Replace(Result, ",", "")
        Result = CalviroVB.Replace(Result, "|", "")
        Return Result
    End Function

    Private Sub chkonlineSearch_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkonlineSearch.CheckedChanged
        ' The setting is saved as "true" before the checks below. If a check fails, setting
        ' Checked to False raises this handler again, and its Else branch writes "false" back.
        If chkonlineSearch.Checked = True Then
            INI.Write("GameListManager", "OnlineMode", "true")
            INI.Flush()
            'Check to see if this session has already been authenticated
            If Reg.GetValueString(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "U", "").ToString = "" Then
                chkonlineSearch.Checked = False
                EnableOnlineMode = False
            Else
                'Check to see if the user has enabled online mode
                Dim Crypto As New SYC
                Crypto.SetServiceProvider(SYC.SymmProvEnum.DES)
                Try
                    ' Decryption acts as a check of the stored password, taken as the part before
                    ' the "|||EE" separator. An exception sends control to the Catch, which turns
                    ' online mode off.
                    Crypto.Decrypt(CalviroVB.Split(Reg.GetValueString(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "pass", "").ToString, "|||EE")(0), "<ENCRYPTION_KEY>")
                    ' A stored login also needs the Login/Enabled INI setting, which counts as on
                    ' when the key is missing.
                    If IsON(INI.ReadString("Login", "Enabled", "True")) Then
                        chkonlineSearch.Checked = True
                        EnableOnlineMode = True
                    Else
                        chkonlineSearch.Checked = False
                        EnableOnlineMode = False
                    End If
                Catch
                    chkonlineSearch.Checked = False
                    EnableOnlineMode = False
                End Try
            End If
            If EnableOnlineMode = False Then
                CalviroVB.MsgBox("Please configure GameEx Online in the settings application to use the online media search and download feature.")
            End If
        Else
            EnableOnlineMode = False
            INI.Write("GameListManager", "OnlineMode", "false")
            INI.Flush()
        End If
        ' The download-all button always mirrors the final checkbox state, including after a
        ' refused activation.
        If chkonlineSearch.Checked = True Then
            cmdImportAll.Enabled = True
        Else
            cmdImportAll.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Downloads media for every entry row in the list, one row after another, and stops early when
    ''' the bandwidth flag is raised or the form is closed.
    ''' </summary>
    Private Sub cmdImportAll_Click(sender As Object, e As EventArgs) Handles cmdImportAll.Click

        If CalviroVB.MsgBox("Do you wish to download all media for the selected system from the PinballX download service?" & vbNewLine & vbNewLine &
                            "The procedure will skip existing files and may take some time.", CalviroVB.MsgBoxStyle.YesNo, "Download all online") <> CalviroVB.MsgBoxResult.Yes Then Exit Sub

        If Form1Ref.LoseChangeMade(False) = False Then
            Exit Sub
        End If
        ' Downloads must start from saved data. Choosing No clears the flag and carries on without
        ' saving, so those edits are not written by this handler.
        If ChangesMade = True Then
            Dim Res As CalviroVB.MsgBoxResult = CalviroVB.MsgBox("Your changes need to be saved before continuing." & vbNewLine & vbNewLine &
                                                       "Do you wish to save changes?", CalviroVB.MsgBoxStyle.YesNoCancel, "Confirm save changes")
            If Res = CalviroVB.MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf Res = CalviroVB.MsgBoxResult.Yes Then
                Form1Ref.SaveSystem(LastSysSection, LastSys)
            End If
            ChangesMade = False
        End If

        Try
            For Each x As UserControl1 In PanelList.Controls.OfType(Of UserControl1)()
                ' Index 0 of each row's import dropdown is selected before ImportFile_ is called
                ' for that row.
                x.DropImport.SelectedIndex = 0
                ImportFile_(x, False, True)
                If BandWidthExceeded = True Then
                    'Bandwidth limit exceeded
                    Exit For
                End If
                ' DoEvents keeps the window responsive between rows, which is also what lets the
                ' user close the form mid-run.
                Application.DoEvents()

                'Form was closed
                If Me.Created = False Then
                    Exit Sub
                End If

            Next
        Catch
            CalviroVB.MsgBox("Error downloading media")
        End Try

        ' The panels are restored only when the form still exists, whether the loop finished, hit
        ' the bandwidth limit or failed.
        If Me.Created = True Then
            PanelDownloading.Visible = False
            PanelList.Visible = True
            PanelTop.Enabled = True
            PanelList.Enabled = True
        End If

    End Sub

    Private Sub cmdvideos_Click(sender As Object, e As EventArgs) Handles cmdvideos.Click

        FormVideo.ShowDialog()

    End Sub

    ''' <summary>
    ''' Wheel events over the top panel and the list panel both go to the same shared scroll
    ''' handler, so scrolling behaves the same over either panel.
    ''' </summary>
    Private Sub PanelTop_MouseWheel(sender As Object, e As MouseEventArgs) Handles PanelTop.MouseWheel
        PublicMouseWheel(e)
    End Sub

    Private Sub PanelList_MouseWheel(sender As Object, e As MouseEventArgs) Handles PanelList.MouseWheel
        PublicMouseWheel(e)
    End Sub
End Class
