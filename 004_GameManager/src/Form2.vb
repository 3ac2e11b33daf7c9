''' <summary>
''' A selection dialog that fills one list box according to the mode flags passed to loadform, then
''' closes with the user's choice left in the shared SelecteFile (plus SelecteFileFullPath and
''' ClearFile in some cases). loadform checks its flags in a fixed order: online, description, ROM,
''' flyer, instructions, system list, and otherwise the current system's table folder. So loadform
''' must run before the form is shown: it sets _ForDescription, resets SelecteFile and ClearFile,
''' and builds the list. The OK button and double-click then read that mode to decide whether to
''' return the selected index as text or the item text itself.
''' </summary>
Public Class Form2
    ''' <summary>
    ''' Set by loadform and read by the OK and double-click handlers. When True, the selection is
    ''' returned as the list index rather than the item text.
    ''' </summary>
    Dim _ForDescription As Boolean
    ''' <summary>
    ''' Starts as an empty array (UBound is -1), so double-click skips the full-path lookup until a
    ''' folder listing has resized and filled it.
    ''' </summary>
    Public FullPaths(-1) As String

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs)

    End Sub

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Cancel: leaves SelecteFile empty and closes.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        SelecteFile = ""
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If _ForDescription Then
            Try
                ' Returns the position, not the text; picking the third game gives "2". With
                ' nothing selected, SelectedIndex is -1, so "-1" is returned.
                SelecteFile = ListBox1.SelectedIndex.ToString
            Catch
            End Try
        Else
            Try
                ' With nothing selected, Items(-1) throws, the error is swallowed, and SelecteFile
                ' keeps the empty value set by loadform.
                SelecteFile = ListBox1.Items(ListBox1.SelectedIndex).ToString
            Catch
            End Try
        End If

        Me.Close()
    End Sub

    Private Sub Form2_Shown(sender As Object, e As EventArgs) Handles Me.Shown

    End Sub

    ''' <summary>
    ''' Shorthand for the system-list mode; every other flag is False.
    ''' </summary>
    Function loadform(ForNewList As Boolean) As Boolean
        Return loadform(ForNewList, False, False, False, False)
    End Function

    ''' <summary>
    ''' Leaves ForOnline and Auto False.
    ''' </summary>
    Function loadform(ForNewList As Boolean, ForFlyer As Boolean, ForInstructions As Boolean, ForDescription As Boolean, ForROM As Boolean) As Boolean
        Return loadform(ForNewList, ForFlyer, ForInstructions, ForDescription, ForROM, False, False)
    End Function

    Function loadform(ForNewList As Boolean, ForFlyer As Boolean, ForInstructions As Boolean, ForDescription As Boolean, ForROM As Boolean, ForOnline As Boolean, Auto As Boolean) As Boolean
        ' Keeps its value between calls. The folder-listing branch compares it with the configured
        ' table path to skip reloading an unchanged folder. Every other branch clears it, so the
        ' next folder listing always reloads.
        Static LastPath As String
        Dim FileName As String
        Dim MyStart As String

        ' The clear button (Button3) is offered only when picking a ROM, whatever other flag is
        ' set.
        If ForROM Then
            Me.Button3.Visible = True
        Else
            Me.Button3.Visible = False
        End If

        ClearFile = False

        _ForDescription = ForDescription
        SelecteFile = ""
        Dim FilesList() As String = Nothing
        Dim SystemNumber As String = ""
        ' Becomes True after the first fallback from a " lite" folder. From then on, .f4v and .mp4
        ' results are dropped.
        Dim LiteRetry As Boolean = False

' Jump target for the lite-folder retry. The online branch below clears the list again, so the
' retry starts fresh.
SearchAgain:
        If ForOnline Then
            ' User name and a DES-encrypted password are read from the current user's registry.
            ' Only the part before the "|||EE" separator is decrypted.
            Dim User As String = Reg.GetValueString(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "U", "").ToString
            Dim Crypto As New SYC
            Crypto.SetServiceProvider(SYC.SymmProvEnum.DES)
            Dim Password As String = ""
            Try
                Password = Crypto.Decrypt(Split(Reg.GetValueString(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "pass", "").ToString, "|||EE")(0), "ENCRYPTION_KEY_PLACEHOLDER")
            Catch
                ' If the stored password is missing or cannot be decrypted, the dialog returns
                ' True with an empty list and no search is made.
                Return True
            End Try

            Me.Text = "Select Online File"
            LastPath = ""
            ListBox1.Items.Clear()
            Dim Response As String = ""
            Threading.Thread.Sleep(50)
            Dim FoundResult As Boolean = False

            GlobalWC.Headers("Content-Type") = "application/x-www-form-urlencoded"
            ' Credentials, target folder, allowed extensions and search text are posted as
            ' form-encoded fields.
            Dim PostData As String = "user=" & UrlEncode(User)
            PostData &= "&password=" & UrlEncode(Password)
            PostData &= "&folder=" & UrlEncode(LastOnlineFolder)
            PostData &= "&extensions=" & UrlEncode(OnlineExtensions)
            ' For MAME or arcade systems, the first search uses the game's short name and the
            ' fallback uses the description. For all other systems the order is reversed.
            If (LCase(LastSysFolderName) = "mame" OrElse LCase(LastSysIniSection) = "mame" OrElse LCase(LastSysSection) = "mame") Or LCase(LastSysFolderName) = "arcade" OrElse LCase(LastSysIniSection) = "arcade" OrElse LCase(LastSysSection) = "arcade" Then
                PostData &= "&search=" & UrlEncode(SelectedGameName)
            Else
                PostData &= "&search=" & UrlEncode(SelectedGameDescription)
            End If

            Dim SearchFailed As Boolean = False
            BandWidthExceeded = False
            ' The first search runs only when a description exists. A failed request sets
            ' SearchFailed, which also blocks the fallback search.
            If SelectedGameDescription <> "" Then
                Try
                    Response = GlobalWC.UploadString("https://online.vendor.example/Media_Search_PinballX.aspx", PostData)
                Catch
                    SearchFailed = True
                End Try
                ' A bandwidth error closes the dialog, sets BandWidthExceeded and returns False
                ' rather than the usual True.
                If InStr(LCase(Response), LCase("ERROR: Bandwidth exceeded")) > 0 Then
                    If MsgBox("Your download limit has been exceeded for the day." & vbNewLine & vbNewLine & "Please try again tomorrow or sign up for a package." & vbNewLine & vbNewLine & "Do you want to sign up for a package?", MsgBoxStyle.YesNo, "Bandwidth Exceeded") = MsgBoxResult.Yes Then
                        Try
                            Process.Start(New ProcessStartInfo("http://www.vendor.example/forums/store/") With {.UseShellExecute = True})
                        Catch
                        End Try
                    End If
                    Try
                        Me.Close()
                    Catch
                    End Try
                    BandWidthExceeded = True
                    Return False
                End If
                ' Each response line of the form "RESULT:name" contributes the text after the
                ' prefix; "RESULT:Table.png" adds "Table.png".
                For Each ResultLine As String In Split(Response, vbNewLine)
                    If ResultLine.StartsWith("RESULT:") Then
                        If Not (LiteRetry And (LCase(IO.Path.GetExtension(Split(ResultLine, "RESULT:")(1))) = ".f4v" OrElse LCase(IO.Path.GetExtension(Split(ResultLine, "RESULT:")(1))) = ".mp4")) Then
                            ListBox1.Items.Add(Split(ResultLine, "RESULT:")(1))
                            ' In Auto mode the first accepted result becomes the selection
                            ' immediately, and the method returns without waiting for the user.
                            If Auto Then
                                SelecteFile = ListBox1.Items(0).ToString
                                Return True
                            End If
                        End If
                        ' In this first loop, FoundResult is set for every RESULT line, even one
                        ' filtered out as video during a lite retry.
                        FoundResult = True
                    End If
                Next
            End If

            If SelectedGameName <> "" AndAlso (Not FoundResult And Not SearchFailed) Then
                ' Before trying the alternate search text, a " lite" folder is swapped for its
                ' non-lite form and the whole search repeats. "Videos Lite" becomes "images"; any
                ' other "X lite" loses the suffix. The folder name is lowercased in both cases.
                ' The retry cannot repeat, because " lite" is gone afterwards.
                If InStr(LCase(LastOnlineFolder), " lite") > 0 Then
                    LastOnlineFolder = Replace(LCase(LastOnlineFolder), "videos lite", "images")
                    LastOnlineFolder = Replace(LCase(LastOnlineFolder), " lite", "")
                    LiteRetry = True
                    GoTo SearchAgain
                End If

                GlobalWC.Headers("Content-Type") = "application/x-www-form-urlencoded"
                PostData = "user=" & UrlEncode(User)
                PostData &= "&password=" & UrlEncode(Password)
                PostData &= "&folder=" & UrlEncode(LastOnlineFolder)
                PostData &= "&extensions=" & UrlEncode(OnlineExtensions)
                If (LCase(LastSysFolderName) = "mame" OrElse LCase(LastSysIniSection) = "mame" OrElse LCase(LastSysSection) = "mame") Or LCase(LastSysFolderName) = "arcade" OrElse LCase(LastSysIniSection) = "arcade" OrElse LCase(LastSysSection) = "arcade" Then
                    PostData &= "&search=" & UrlEncode(SelectedGameDescription)
                Else
                    PostData &= "&search=" & UrlEncode(SelectedGameName)
                End If

                Try
                    Response = GlobalWC.UploadString("https://online.vendor.example/Media_Search_PinballX.aspx", PostData)
                    ' Same bandwidth handling as the first search. Here any request error is
                    ' swallowed by the surrounding Try.
                    If InStr(LCase(Response), LCase("ERROR: Bandwidth exceeded")) > 0 Then
                        If MsgBox("Your download limit has been exceeded for the day." & vbNewLine & vbNewLine & "Please try again tomorrow or sign up for a package." & vbNewLine & vbNewLine & "Do you want to sign up for a package?", MsgBoxStyle.YesNo, "Bandwidth Exceeded") = MsgBoxResult.Yes Then
                            Try
                                Process.Start(New ProcessStartInfo("http://www.vendor.example/forums/store/") With {.UseShellExecute = True})
                            Catch
                            End Try
                        End If
                        Try
                            Me.Close()
                        Catch
                        End Try
                        BandWidthExceeded = True
                        Return False
                    End If
                    For Each ResultLine As String In Split(Response, vbNewLine)
                        If ResultLine.StartsWith("RESULT:") Then
                            If Not (LiteRetry And (LCase(IO.Path.GetExtension(Split(ResultLine, "RESULT:")(1))) = ".f4v" OrElse LCase(IO.Path.GetExtension(Split(ResultLine, "RESULT:")(1))) = ".mp4")) Then
                                ListBox1.Items.Add(Split(ResultLine, "RESULT:")(1))
                                If Auto Then
                                    SelecteFile = ListBox1.Items(0).ToString
                                    Return True
                                End If
                                ' Unlike the first loop, FoundResult is set here only for results
                                ' that pass the video filter.
                                FoundResult = True
                            End If
                        End If
                    Next
                Catch
                End Try
            End If

            Return True

        ElseIf ForDescription Then
            Me.Text = "Select Game"
            LastPath = ""
            ListBox1.Items.Clear()
            ' One entry per IPDB record in the same order, formatted "Name (Manufacturer Year)".
            ' That way a returned index maps straight back into IPDBList.
            Dim arr1(UBound(IPDBList)) As String
            For i As Integer = 0 To UBound(IPDBList)
                arr1(i) = IPDBList(i).Name & " (" & IPDBList(i).Manufacturer & " " & IPDBList(i).Year & ")"
            Next
            ListBox1.Items.AddRange(arr1)
            ListBox1.Focus()
            Return True
        ElseIf ForROM Then
            Me.Text = "Select PinMAME ROM"
            LastPath = ""
            ListBox1.Items.Clear()
            ' ROM names are shown exactly as held in VPinMAMEList, unsorted and unfiltered.
            ListBox1.Items.AddRange(VPinMAMEList)

            Return True
        ElseIf ForFlyer Then
            Me.Text = "Select Flyer"
            LastPath = ""
            ListBox1.Items.Clear()
            ' Flyer names come from the png and jpg files in the front flyer folder, with
            ' extensions stripped and the list sorted.
            FilesList = GetAllFiles(ApplicationStartupPath & "\MEDIA\Flyer Images\front", "*.*", "*.png;*.jpg", False, False)
            For i As Integer = 0 To UBound(FilesList)
                FilesList(i) = IO.Path.GetFileNameWithoutExtension(FilesList(i))
            Next
            Array.Sort(FilesList)

            Dim NewList(30000) As String
            Dim AddToList As Boolean = True
            Dim CurrentNum As Integer = -1
            For i As Integer = 0 To UBound(FilesList)
                AddToList = True
                If InStr(FilesList(i), " ") > 0 Then
                    If IsNumeric(Split(FilesList(i), " ")(UBound(Split(FilesList(i), " ")))) Then
                        AddToList = False
                    End If
                End If
                If AddToList Then
                    CurrentNum += 1
                    NewList(CurrentNum) = FilesList(i)
                End If
            Next
            ListBox1.Items.AddRange(FilesList)


            Return True

        ElseIf ForInstructions Then
            Me.Text = "Select Instructions"
            LastPath = ""
            ListBox1.Items.Clear()
            ' Instruction cards are listed from png and swf files, with extensions stripped and
            ' the list sorted before filtering.
            FilesList = GetAllFiles(ApplicationStartupPath & "\MEDIA\Instruction Cards", "*.*", "*.png;*.swf", False, False)
            For i As Integer = 0 To UBound(FilesList)
                FilesList(i) = IO.Path.GetFileNameWithoutExtension(FilesList(i))
            Next
            Array.Sort(FilesList)

            Dim NewList As ArrayList = New ArrayList
            Dim NewList2(30000) As String
            Dim AddToList As Boolean = True
            Dim CurrentNum As Integer = -1
            For i As Integer = 0 To UBound(FilesList)
                AddToList = True
                ' Names whose last space-separated word is a number are treated as extra variants
                ' and skipped; "Table 2" is dropped while "Table" stays.
                If InStr(FilesList(i), " ") > 0 Then
                    If IsNumeric(Split(FilesList(i), " ")(UBound(Split(FilesList(i), " ")))) Then
                        AddToList = False
                    End If
                End If
                If AddToList Then
                    CurrentNum += 1
                    NewList2(CurrentNum) = FilesList(i)
                End If
            Next
            ' The buffer is trimmed to the kept entries. When none are kept, nothing is added and
            ' the list stays empty.
            If CurrentNum >= 0 Then
                ReDim Preserve NewList2(CurrentNum)
                ListBox1.Items.AddRange(NewList2)
            End If


            Return True

        ElseIf ForNewList Then
            Me.Text = "Select System"
            LastPath = ""
            ListBox1.Items.Clear()
            ' Three fixed entries come first. Configured systems follow, but only those among
            ' System_1 to System_40 whose database file Databases\Name\Name.xml exists.
            ListBox1.Items.Add("All Systems")
            ListBox1.Items.Add("Visual Pinball")
            ListBox1.Items.Add("Future Pinball")
            For i As Integer = 1 To 40
                MyStart = INI.ReadString("System_" & i.ToString, "Name", "")
                If MyStart <> "" Then
                    If IO.File.Exists(ApplicationStartupPath & "\Databases\" & MyStart & "\" & MyStart & ".xml") Then
                        ListBox1.Items.Add(MyStart)
                    End If
                End If
            Next
            Return True

        Else
            Me.Text = "Select File"
            ' These three systems use their section name without spaces as the INI section;
            ' "Visual Pinball" becomes "VisualPinball". Other systems are located by an exact name
            ' match among System_1 to System_40. If none matches, SystemNumber stays empty.
            If LCase(LastSysSection) = "mfme" OrElse LCase(LastSysSection) = "visual pinball" OrElse LCase(LastSysSection) = "future pinball" Then
                SystemNumber = Replace(LastSysSection, " ", "")
            Else
                For i As Integer = 1 To 40
                    MyStart = INI.ReadString("System_" & i.ToString, "Name", "")
                    If MyStart = LastSysSection Then
                        SystemNumber = "System_" & i.ToString
                        Exit For
                    End If
                Next
            End If
            FileName = INI.ReadString(SystemNumber, "TablePath", "")

            ' Case-insensitive match with the previously listed folder: the existing list is kept
            ' as is and nothing is rescanned.
            If LCase(FileName) = LCase(LastPath) Then
                Return True
            Else
                ListBox1.Items.Clear()

                LastPath = FileName

                ' A missing folder still updates LastPath and leaves the list cleared.
                If SafeDirectoryExists(FileName) = False Then
                    Return True
                Else
                    If FilesList Is Nothing Then
                        Dim TmpFiles() As String = IO.Directory.GetFiles(FileName)
                        Dim TmpDirs() As String = IO.Directory.GetDirectories(FileName)
                        ' MFME lists only .gam files, and system type 4 lists only .exe files.
                        ' Neither of these lists subfolders.
                        If LCase(LastSysSection) = "mfme" Then
                            TmpFiles = GetAllFiles(FileName, "*.gam")
                        End If
                        If INI.ReadInteger(SystemNumber, "SystemType", -1) = 4 Then
                            TmpFiles = GetAllFiles(FileName, "*.exe")
                        End If
                        ' Sized for every subfolder plus every file. Skipped entries are trimmed
                        ' afterwards by the ReDim Preserve on Count.
                        ReDim FilesList(UBound(TmpDirs) + 1 + UBound(TmpFiles) + 1)
                        ReDim FullPaths(UBound(TmpDirs) + 1 + UBound(TmpFiles) + 1)
                        Dim Count As Integer = -1
                        If LCase(LastSysSection) <> "mfme" And INI.ReadInteger(SystemNumber, "SystemType", -1) <> 4 Then
                            ' Subfolders are listed by name only, so their FullPaths slots stay
                            ' Nothing.
                            For i As Integer = 0 To UBound(TmpDirs)
                                Count += 1
                                FilesList(Count) = IO.Path.GetFileName(TmpDirs(i))
                            Next
                        End If
                        For i As Integer = 0 To UBound(TmpFiles)
                            ' Scripts, text, images, PDFs, audio and fonts are skipped. Any other
                            ' extension, or none, is listed without its extension, and its full
                            ' path is stored at the same position.
                            Select Case LCase(Replace(IO.Path.GetExtension(TmpFiles(i)), ".", ""))
                                Case "vbs"
                                Case "txt"
                                Case "jpg"
                                Case "jpeg"
                                Case "bmp"
                                Case "png"
                                Case "gif"
                                Case "pdf"
                                Case "mp3"
                                Case "wav"
                                Case "ttf"
                                Case Else
                                    Count += 1
                                    FilesList(Count) = IO.Path.GetFileNameWithoutExtension(TmpFiles(i))
                                    FullPaths(Count) = TmpFiles(i)

                            End Select
                        Next
                        ReDim Preserve FilesList(Count)
                        If LCase(LastSysSection) <> "mfme" And INI.ReadInteger(SystemNumber, "SystemType", -1) <> 4 Then
                            Array.Sort(FilesList)
                            Dim LastFile As String = ""
                            Dim NewList(70000) As String
                            Dim AddToList As Boolean = True
                            Dim CurrentNum As Integer = -1
                            ' After sorting, a name equal (ignoring case) to the one before it is
                            ' dropped. A folder "abc" and a file "ABC.vpt" that end up adjacent
                            ' produce a single entry.
                            For i As Integer = 0 To UBound(FilesList)
                                AddToList = True
                                If LastFile = LCase(FilesList(i)) Then AddToList = False
                                If AddToList Then
                                    CurrentNum += 1
                                    NewList(CurrentNum) = FilesList(i)
                                End If
                                LastFile = LCase(FilesList(i))
                            Next
                            If CurrentNum >= 0 Then
                                ReDim Preserve NewList(CurrentNum)
                                ListBox1.Items.AddRange(NewList)
                            End If


                            Return True

                        Else


                            ' MFME and type-4 lists keep file-system order with no duplicate
                            ' removal, and are added only when non-empty.
                            If UBound(FilesList) >= 0 Then
                                ListBox1.Items.AddRange(FilesList)
                            End If


                            Return True

                        End If
                    Else
                        ListBox1.Items.AddRange(FilesList)
                    End If
                End If
            End If
        End If

    End Function

    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick
        If _ForDescription Then
            Try
                ' Same index-as-text result as the OK button. Here a failure returns early, so the
                ' dialog stays open.
                SelecteFile = ListBox1.SelectedIndex.ToString
            Catch
                Return
            End Try

        Else
            Try
                ' The full path is looked up only after a folder listing has filled FullPaths. A
                ' Nothing slot or an out-of-range index is swallowed, leaving SelecteFileFullPath
                ' unchanged.
                If UBound(FullPaths) >= 0 Then
                    Try
                        SelecteFileFullPath = FullPaths(ListBox1.SelectedIndex).ToString
                    Catch
                    End Try
                End If
                ' With no valid selection this throws, and the handler returns without closing.
                SelecteFile = ListBox1.Items(ListBox1.SelectedIndex).ToString
            Catch
                Return
            End Try
        End If

        Me.Close()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Clear: returns an empty selection with ClearFile set, so it can be told apart from a plain
    ''' cancel.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        SelecteFile = ""
        ClearFile = True
        Me.Close()
    End Sub
End Class
