' Runs the form's startup load, deletes list rows, and imports media packs, using file, registry
' and external-process helpers. On its first tick, the timer finds the ROM folder from the
' registry and builds sorted description lists through the controller. It also reads the rating
' database into IPDBList and a rating-ordered copy, then fills the system list. On every tick it
' finishes a pending row deletion by removing the visible control and its hidden "copy" twin and
' renumbering the remaining "n#" names. The import button extracts an archive to a temp folder,
' copies its media into the application's media folder, replaces rows with the same description,
' adds a new row with a wheel thumbnail and saves the system.
Imports System.ComponentModel
Imports System.IO
Imports File = System.IO.File
Imports Path = System.IO.Path

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does two jobs on each tick. The startup block runs until DoneInitialLoad is set at its end,
    ''' and it shortens the interval to 100 ms for the ticks that follow.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        If DoneInitialLoad = False Then
            Timer1.Interval = 100

            Dim LineCount As Integer
            Dim line As String
            Dim arrLines() As String
            Dim arrSorted() As String

            ' LOAD VP ROM NAME LIST

            Try
                ' The ROM folder comes from the current user's registry, with an empty default
                ' when the value is absent.
                VPinMAMERomPath = Reg.GetValueString(CRegistry.RootKey.HKEY_CURRENT_USER _
                                , "software\FreeWare\Visual PinMAME\Globals", "RomPath", "").ToString
                ' The folder counts only if it exists and holds zip files, else subfolders, else a
                ' place.txt file. arrLines keeps whichever of these paths were found, and the loop
                ' below treats each one as a game name.
                If Directory.Exists(VPinMAMERomPath) = False Then
                    VPinMAMERomPath = ""
                Else
                    arrLines = Directory.GetFiles(VPinMAMERomPath, "*.zip")
                    If Ubound(arrLines) < 0 Then
                        arrLines = Directory.GetDirectories(VPinMAMERomPath)
                        If Ubound(arrLines) < 0 Then
                            If File.Exists(VPinMAMERomPath & "\place.txt") = False Then VPinMAMERomPath = ""
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any registry or IO failure clears the path, so the description list step below
                ' is skipped.
                VPinMAMERomPath = ""
            End Try
            ' VPinMAMERomPath2 keeps the path found on disk, even if the steps below later clear
            ' VPinMAMERomPath.
            VPinMAMERomPath2 = VPinMAMERomPath
            If VPinMAMERomPath <> "" Then
                Dim start As Integer = Environment.TickCount
                Dim romDirectory As DirectoryInfo = New DirectoryInfo(VPinMAMERomPath)
                Try
                    Dim cont As VPinMAMELib.Controller

                    cont = New VPinMAMELib.Controller
                    Dim arrTemp As ArrayList
                    arrTemp = New ArrayList
                    Dim slFiles As String
                    For Each slFiles In arrLines
                        ' The file or folder name without extension is the game name given to the
                        ' controller.
                        slFiles = Path.GetFileNameWithoutExtension(slFiles)
                        Try
                            ' Setting a name the controller does not know throws, and the empty
                            ' Catch skips that entry. Only entries with a non-empty description
                            ' that differs from the name, ignoring case, are kept.
                            cont.GameName = slFiles
                            If LCase(cont.Game.Description) <> "" And LCase(cont.Game.Description) <> LCase(slFiles) Then

                                Dim sTemp As String
                                ' Example: description "Foo", name "foo1", manufacturer "Acme" and
                                ' year "1990" give "Foo - --||==foo1--||== (Acme 1990)". The
                                ' markers enclose the ROM name so it can be found again in the
                                ' internal list.
                                sTemp = cont.Game.Description & " - --||==" & slFiles & "--||=="

                                If cont.Game.Manufacturer <> "" Then
                                    sTemp = sTemp & " (" & cont.Game.Manufacturer
                                    If cont.Game.Year <> "" Then
                                        sTemp = sTemp & " " & cont.Game.Year & ")"
                                    Else
                                        sTemp = sTemp & ")"
                                    End If
                                ElseIf cont.Game.Year <> "" Then
                                    sTemp = sTemp & " (" & cont.Game.Year & ")"
                                End If
                                arrTemp.Add(sTemp)
                            End If
                        Catch
                        End Try
                    Next
                    ' With no usable descriptions the ROM folder is treated as absent.
                    If arrTemp.Count = 0 Then
                        VPinMAMERomPath = ""
                    Else
                        ' The whole string is sorted, so rows are ordered by description first.
                        arrTemp.Sort()
                        ReDim VPinMAMEList(arrTemp.Count - 1)
                        ReDim VPinMAMEListInternal(arrTemp.Count - 1)
                        For i As Integer = 0 To arrTemp.Count - 1
                            ' Both arrays share indices. The display list drops the markers and
                            ' shows "Foo - foo1 (Acme 1990)", while the internal list keeps them.
                            VPinMAMEList(i) = Replace(arrTemp(i).ToString, "--||==", "")
                            VPinMAMEListInternal(i) = arrTemp(i).ToString
                        Next
                    End If

                    cont = Nothing
                Catch
                    ' A failure creating or using the controller outside the per-entry Try also
                    ' disables the ROM list.
                    VPinMAMERomPath = ""
                End Try
                If Reg.GetValueString(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "PinMAMERomFolerDate", "").ToString <> romDirectory.LastWriteTime.ToString Then
                End If
            End If

            ' LineCount starts at -1 so it ends as the last filled index. IPDBList is written by
            ' index without growing, so it must already be large enough; the ReDim Preserve below
            ' trims it to the rows read.
            LineCount = -1
            Dim file1 As StreamReader
            file1 = System.IO.File.OpenText(ApplicationStartupPath & "\Databases\IPDB List.txt")
            line = file1.ReadToEnd
            file1.Close()
            ' Records are separated by CRLF and fields by "|||". Lines with fewer than four fields
            ' are skipped without using an index.
            For Each s As String In Split(line, vbCrLf)
                arrLines = Split(s, "|||")
                ' A qualifying line has at least four fields; field 5 (the rating) is read when
                ' present. Field 4 is never read.
                If Ubound(arrLines) > 2 Then
                    LineCount = LineCount + 1
                    IPDBList(LineCount).Name = arrLines(0)
                    IPDBList(LineCount).Manufacturer = arrLines(1)
                    IPDBList(LineCount).Year = arrLines(2)
                    IPDBList(LineCount).GameType = arrLines(3)
                    IPDBList(LineCount).Rating = If(Ubound(arrLines) > 4, arrLines(5), "")
                    ' The match key is the name, manufacturer and year joined and passed through
                    ' ReplaceInvalidChars, with spaces removed and the result lowercased.
                    IPDBList(LineCount).MatchString = LCase(Replace(ReplaceInvalidChars(arrLines(0) & arrLines(1) & arrLines(2)), " ", ""))
                End If
            Next
            ' If no line qualifies, LineCount stays -1 and both IPDB arrays become empty, so the
            ' sort loops below do not run.
            ReDim Preserve IPDBList(LineCount)

            ReDim arrSorted(LineCount)
            For i As Integer = 0 To Ubound(arrSorted)
                ' A sort prefix letter is built from 'a' plus the rating. The leading "0" turns an
                ' empty rating into "0", giving 'a', and a rating that converts to 7 gives 'h'.
                ' The prefix is joined with all fields so a plain string sort groups records by
                ' rating.
                arrSorted(i) = Chr(Asc("a") + CInt(cSafeDbl("0" & IPDBList(i).Rating))).ToString & "|||" & IPDBList(i).Name & "|||" & IPDBList(i).Manufacturer & "|||" & IPDBList(i).Year & "|||" & IPDBList(i).GameType & "|||" & IPDBList(i).Rating & "|||" & IPDBList(i).MatchString
            Next
            Array.Sort(arrSorted)
            ' Reversing the ascending ordinal sort puts the highest rating first. Within one
            ' rating, names run in descending order.
            Array.Reverse(arrSorted)
            ReDim IPDBListByRating(Ubound(arrSorted))
            Dim arrX() As String
            For i As Integer = 0 To Ubound(arrSorted)
                ' Field 0 is the sort prefix and is discarded. Fields 1 to 6 map back in the order
                ' they were joined.
                arrX = Split(arrSorted(i), "|||")
                IPDBListByRating(i).Name = arrX(1)
                IPDBListByRating(i).Manufacturer = arrX(2)
                IPDBListByRating(i).Year = arrX(3)
                IPDBListByRating(i).GameType = arrX(4)
                IPDBListByRating(i).Rating = arrX(5)
                IPDBListByRating(i).MatchString = arrX(6)
            Next

            AddSystems()

            Try
                ' Selecting the first system fails when AddSystems added none, and that error is
                ' ignored.
                DropSystem.SelectedIndex = 0
            Catch
            End Try

            DoneInitialLoad = True
        End If

        ' A deletion requested elsewhere through ControlToDelete is carried out here, on a tick.
        If ControlToDelete IsNot Nothing Then

            Me.PanelList.SuspendLayout()
            Dim tempcontrol As UserControl1
            ' Each visible row "nK" in PanelList has a twin named "nKcopy" in PanelHidden. The
            ' twin is removed and disposed together with the row.
            tempcontrol = PanelHidden.Controls(ControlToDeleteName & "copy")
            PanelHidden.Controls.Remove(tempcontrol)
            tempcontrol.Dispose()
            tempcontrol = Nothing


            PanelList.Controls.Remove(ControlToDelete)
            ControlToDelete.Dispose()
            ControlToDelete = Nothing

            ' Layout restarts at 12 px, shifted up by how far the scroll position lies into the
            ' current row.
            y = 12
            Dim counter As Integer
            counter = -1
            Dim counter2 As Integer = -1

            If vScrollBar1 IsNot Nothing Then
                Dim WholeNum As Integer
                ' This is the scroll value modulo the row height. With ctheight 40 and value 130,
                ' 130/40 is 3.25, the fraction .25 gives 10, and rows start at y = 2.
                WholeNum = CInt(ctheight * (CDbl(vScrollBar1.Value) / CDbl(ctheight) - Int(CDbl(vScrollBar1.Value) / CDbl(ctheight))))
                y = y - WholeNum
            End If



            ' Old indices are walked in order and the deleted name is skipped, so the survivors
            ' are renamed consecutively. Deleting n2 from n0 to n4 renames n3 to n2 and n4 to n3,
            ' and the hidden copies follow the same renaming. y advances for every kept index, but
            ' only visible rows are moved.
            For intLoopy As Integer = 0 To PanelHidden.Controls.Count
                counter2 = counter2 + 1
                If ("n" & counter2.ToString) <> ControlToDeleteName Then
                    counter = counter + 1
                    If PanelList.Controls("n" & counter2.ToString) IsNot Nothing Then
                        Dim userCtrl As UserControl1
                        Try
                            userCtrl = PanelList.Controls("n" & counter2.ToString)
                        Catch
                            Exit For
                        End Try
                        userCtrl.Name = "n" & counter.ToString
                        If userCtrl.Visible = True Then userCtrl.Top = y
                    End If
                    PanelHidden.Controls("n" & counter2.ToString & "copy").Name = "n" & counter.ToString() & "copy"
                    y = y + ctheight
                End If
            Next

            Me.PanelList.ResumeLayout()

            Resizeform()


            If vScrollBar1 IsNot Nothing Then VSCROLLEvent(Nothing, Nothing)
        End If
    End Sub

    Private Sub OpenFileDialog1_FileOk(sender As Object, e As CancelEventArgs) Handles OpenFileDialog1.FileOk
    End Sub

    Private Sub cmdImport_Click(sender As System.Object, e As System.EventArgs) Handles cmdImport.Click
        ' The import goes ahead only when both LoseChangeMade and CheckAndSaveChanges return True.
        If LoseChangeMade(False) = True Then
            If CheckAndSaveChanges(False) = True Then
                OpenFileDialog1.Filter = "Media Packs (*.zip;*.rar;*.7z)|*.zip;*.rar;*.7z"
                OpenFileDialog1.Title = "Browse for Media Pack"

                OpenFileDialog1.FileName = ""
                If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                    Try
                        If File.Exists(OpenFileDialog1.FileName) = False Then Exit Sub
                    Catch ex As Exception
                        Exit Sub
                    End Try

                    ' The temp folder is emptied and recreated so files from an earlier import are
                    ' not mixed into this one.
                    DeleteDirectory(Path.GetTempPath & "Unzipped7-Zip")
                    Try
                        Directory.CreateDirectory(Path.GetTempPath & "Unzipped7-Zip")
                    Catch : End Try
                    ' False selects the extract mode that keeps the archive's folder structure,
                    ' which the folder searches below depend on.
                    Extract7ZIP(OpenFileDialog1.FileName, Path.GetTempPath & "Unzipped7-Zip", False)

                    Dim strImportDir As String
                    strImportDir = ""
                    ' The first folder named "media" found anywhere in the extracted tree becomes
                    ' the import root. Without one, the temp folder itself is used.
                    Dim fsi As System.IO.FileSystemInfo() = GetAllFileSystemInfos(Path.GetTempPath & "Unzipped7-Zip", "*.*", "*.*")
                    Dim fsiEntry As System.IO.FileSystemInfo
                    For Each fsiEntry In fsi
                        If TypeOf (fsiEntry) Is System.IO.DirectoryInfo Then
                            If LCase(fsiEntry.Name) = "media" Then
                                strImportDir = fsiEntry.FullName
                                Exit For
                            End If
                        End If
                    Next

                    Dim rompath As String
                    rompath = ""
                    Dim systemName As String
                    systemName = ""

                    If strImportDir = "" Then
                        strImportDir = Path.GetTempPath & "Unzipped7-Zip"
                    End If
                    ' The system is decided by the first immediate subfolder whose name contains
                    ' either system text, and that subfolder is later searched for wheel images.
                    For Each dirName As String In Directory.GetDirectories(strImportDir)
                        If InStr(LCase(dirName), "visual pinball") > 0 Then
                            systemName = "Visual Pinball"
                            rompath = dirName
                            Exit For
                        ElseIf InStr(LCase(dirName), "future pinball") > 0 Then
                            systemName = "Future Pinball"
                            rompath = dirName
                            Exit For
                        End If
                    Next

                    If systemName = "" Then
                        MsgBox("Invalid Media Pack")
                        Exit Sub
                    End If
                    Dim wheelpath As String

                    ' "Table Images" is preferred over "Wheel Images" as the source of the game
                    ' name.
                    If Directory.Exists(rompath & "\Table Images") Then
                        wheelpath = rompath & "\Table Images"
                    ElseIf Directory.Exists(rompath & "\Wheel Images") Then
                        wheelpath = rompath & "\Wheel Images"
                    End If

                    If wheelpath = "" Then
                        MsgBox("Invalid Media Pack")
                        Exit Sub
                    End If

                    Dim romname As String
                    romname = ""
                    ' The game name is taken from the first png returned for the wheel folder. It
                    ' stays empty when there are none.
                    For Each pngFile As String In Directory.GetFiles(wheelpath, "*.png")
                        romname = Path.GetFileNameWithoutExtension(pngFile)
                        Exit For
                    Next

                    Dim index As Integer
                    index = -1
                    ' The detected system must match a DropSystem entry, ignoring case. Its index
                    ' is kept for selecting the system after the copy.
                    For LoopY As Integer = 0 To DropSystem.Items.Count - 1
                        If LCase(systemName) = LCase(DropSystem.Items.Item(LoopY).ToString) Then
                            index = LoopY
                            Exit For
                        End If
                    Next

                    If index = -1 Then
                        MsgBox("Cannot install this media pack because " & systemName & " is not present")
                        Exit Sub
                    End If


                    If MsgBox("Found " & systemName & " game - " & romname & "." & vbCrLf & vbCrLf & "Do you want to import " & romname & "?", MsgBoxStyle.OkCancel, "Import Game") = MsgBoxResult.Ok Then

                        Dim mediapath As String
                        mediapath = ApplicationStartupPath & "\media"
                        ' The trailing backslash makes the Mid offset below strip both the root
                        ' and its separator.
                        strImportDir = strImportDir & "\"
                        Dim FirstCheck As Boolean
                        FirstCheck = False
                        Try
                            Directory.CreateDirectory(mediapath)

                            mediapath = mediapath & "\"

                            Dim fsi2 As System.IO.FileSystemInfo() = GetAllFileSystemInfos(strImportDir, "*.*", "*.*")
                            Dim FILE3 As System.IO.FileSystemInfo
                            For Each FILE3 In fsi2
                                Dim tempstr As String
                                ' Any "\hyperpin" segment, in any case, is removed from the source
                                ' path and then the root length is cut off. For root "C:\T\Media\"
                                ' (11 chars) and file "C:\T\Media\HyperPin\Visual Pinball\Wheel
                                ' Images\a.png", the destination is the media folder plus "Visual
                                ' Pinball\Wheel Images\a.png".
                                tempstr = ReplaceAllCase(FILE3.FullName, "\hyperpin", "")
                                If TypeOf (FILE3) Is System.IO.DirectoryInfo Then
                                    Application.DoEvents()
                                    Try
                                        ' Folder entries come from the enumeration before their
                                        ' own contents, so each destination folder is created
                                        ' before its files are copied.
                                        Directory.CreateDirectory(mediapath & Mid(tempstr, Len(ReplaceAllCase(strImportDir, "\hyperpin", "")) + 1))
                                    Catch
                                    End Try
                                Else
                                    Application.DoEvents()
                                    ' The overwrite question is asked only once, at the first
                                    ' existing destination file. Cancelling stops the import with
                                    ' earlier files already copied, and after a yes every later
                                    ' file is overwritten.
                                    If FirstCheck = False Then
                                        If File.Exists(mediapath & Mid(tempstr, Len(ReplaceAllCase(strImportDir, "\hyperpin", "")) + 1)) = True Then
                                            FirstCheck = True
                                            If MsgBox("One or more files already exists." & vbCrLf & vbCrLf & "Do you wisth to continue and overwrite existing files?", MsgBoxStyle.OkCancel, "Confirm file overwrie") = MsgBoxResult.Cancel Then
                                                Exit Sub
                                            End If
                                        End If
                                    End If

                                    File.Copy(FILE3.FullName, mediapath & Mid(tempstr, Len(ReplaceAllCase(strImportDir, "\hyperpin", "")) + 1), True)
                                End If
                            Next

                        Catch ex As Exception
                            MsgBox("Cannot import this media pack: " & ex.Message)
                            Exit Sub
                        End Try


                        Application.DoEvents()

                        ' When the system is already selected it is reloaded directly; otherwise
                        ' only the selection is changed.
                        If index <> DropSystem.SelectedIndex Then
                            DropSystem.SelectedIndex = index
                            Application.DoEvents()
                        Else
                            LoadSystem(ArrSystemNames.Item(DropSystem.SelectedIndex).ToString, DropSystem.Items.Item(DropSystem.SelectedIndex).ToString, ArrCustomSystemNames.Item(DropSystem.SelectedIndex).ToString, False)
                        End If

                        Dim FoundItem As Boolean
                        FoundItem = True
                        Dim IsDoingNewImportOverwrite As Boolean
                        IsDoingNewImportOverwrite = False
                        ' The user confirms once if any row's description matches the game name,
                        ' ignoring case. Controls that are not UserControl1 fail the cast and are
                        ' skipped.
                        For Each C1 As Control In PanelList.Controls
                            Try
                                If LCase(DirectCast(C1, UserControl1).txtDesc.Text) = LCase(romname) Then
                                    If MsgBox("A game with this description already exists." & vbCrLf & vbCrLf & "Do you wish to continue and overwrite it", MsgBoxStyle.OkCancel, "Confirm overwrite") = MsgBoxResult.Cancel Then
                                        Exit Sub
                                    End If
                                    Exit For
                                End If
                            Catch
                            End Try
                        Next

                        ' Passes repeat until one finds no match, so every row with that
                        ' description is removed before the new one is added.
                        While FoundItem = True
                            FoundItem = False
                            For Each C1 As Control In PanelList.Controls
                                Try
                                    Dim u As UserControl1
                                    u = C1
                                    If LCase(u.txtDesc.Text) = LCase(romname) Then
                                        PanelList.SuspendLayout()
                                        PanelList.Controls.Remove(u)
                                        u.Dispose()
                                        u = Nothing
                                        FoundItem = True
                                        IsDoingNewImportOverwrite = True
                                        PanelList.ResumeLayout()
                                    End If
                                Catch
                                End Try
                            Next
                        End While

                        ' After removing rows, the system is saved and reloaded so the list is
                        ' rebuilt without them.
                        If IsDoingNewImportOverwrite = True Then
                            SaveSystem(LastSysSection, LastSys)
                            LoadSystem(ArrSystemNames.Item(DropSystem.SelectedIndex).ToString, DropSystem.Items.Item(DropSystem.SelectedIndex).ToString, ArrCustomSystemNames.Item(DropSystem.SelectedIndex).ToString, False)
                        End If

                        Dim item As UserControl1
                        item = AddItem()
                        item.txtGame.Text = romname
                        item.txtDesc.Text = romname

                        ' Manufacturer and year are parsed from a trailing "(Manufacturer Year)".
                        ' For "Foo (Acme 1990)", "(" is at 5, the last space at 10, and the tail
                        ' "1990)" loses its ")" to give year "1990", with manufacturer Mid(6, 4) =
                        ' "Acme". A "(" in the first position is not parsed.
                        If CalviroVB.Right(romname, 1) = ")" Then
                            Dim tempvar As Integer = InStr(romname, "(")
                            If tempvar > 1 Then
                                tempvar = tempvar + 1
                                Dim tempvar2 As Integer = InStrRev(romname, " ", Len(romname))
                                If tempvar2 > tempvar Then
                                    Dim temp As String
                                    temp = Mid(romname, tempvar2 + 1)
                                    If Len(temp) > 2 Then
                                        temp = Mid(temp, 1, Len(temp) - 1)
                                        If tempvar2 > tempvar Then
                                            item.txtManu.Text = Mid(romname, tempvar, tempvar2 - tempvar)
                                            item.txtYear.Text = temp
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        Dim foundwheel As String
                        foundwheel = ""
                        Dim basewheel As String
                        basewheel = ApplicationStartupPath & "\Media\" & systemName & "\Wheel Images\"

                        ' The file-match collections and index arrays are reset before the wheel
                        ' search.
                        ArrFileMatchFiles.Clear()
                        ArrFileMatchFilesForSearching.Clear()
                        ArrFileMatchNames.Clear()
                        ArrFileMatchNamesStrDictionaryDir.Clear()
                        ArrFileMatchNamesStrDictionaryDirNoExt.Clear()
                        ArrFileMatchNamesStrDictionary.Clear()
                        ArrFileMatchNamesStrDictionaryNoExt.Clear()
                        ArrFileMatchFilesForSearching.Clear()
                        ReDim ArrFileMatchNamesStr(-1)
                        ReDim ArrFileMatchNamesStrIndex(-1)
                        ReDim ArrFileMatchNamesIndex(-1)

                        foundwheel = FindFile(basewheel, romname, romname, ".png")
                        If foundwheel = "" Then
                            foundwheel = FindFile(basewheel, romname, romname, ".png")
                        End If

                        If foundwheel <> "" Then
                            Try
                                ' The file is read into memory first, so the Bitmap does not hold
                                ' the file open. The thumbnail is 1/4.2 of the source size, so
                                ' 840x420 becomes 200x100.
                                Dim src As Bitmap = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(foundwheel)))
                                Dim resized = New Bitmap(CInt(src.Width / 4.2), CInt(src.Height / 4.2))
                                Dim g = Graphics.FromImage(resized)
                                g.DrawImage(src, New Drawing.Rectangle(0, 0, resized.Width, resized.Height))
                                item.PictureBox1.Image = resized
                                g.Dispose()
                                src.Dispose()
                                src = Nothing
                            Catch
                            End Try
                        End If

                        ValidateGame(romname, romname, item)

                        ' Change flags are cleared before SaveSystem writes the new row.
                        ChangesMade = False
                        ChangesMadeNotComplete = False

                        SaveSystem(LastSysSection, LastSys)

                    End If

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each pass finds the first match ignoring case, takes its actual casing from the string, and
    ''' replaces every copy with exactly that casing. "a\HyperPin\b\hyperpin" therefore needs two
    ''' passes for "\hyperpin". The 5000-pass cap ends the loop when the replacement text itself
    ''' contains the search text.
    ''' </summary>
    Public Function ReplaceAllCase(s As String, find As String, rep As String) As String
        Dim counter As Integer
        counter = 0
        Do While InStr(LCase(s), LCase(find)) > 0
            counter = counter + 1
            Dim tempint1 As Integer = InStr(LCase(s), LCase(find))
            Dim temp2 As String
            temp2 = Mid(s, tempint1, Len(find))
            s = Replace(s, temp2, rep)
            If counter > 5000 Then
                Exit Do
            End If
        Loop
        ReplaceAllCase = s
    End Function
    ''' <summary>
    ''' Wraps the path in a DirectoryInfo for the recursive overload.
    ''' </summary>
    Public Function GetAllFileSystemInfos(ByVal path As String,
                          ByVal dirPattern As String,
                          ByVal filePattern As String,
                                 Optional ByVal incdirs As Boolean = True) _
               As System.IO.FileSystemInfo()
        Return GetAllFileSystemInfos(New System.IO.DirectoryInfo(path),
                                     dirPattern,
                                     filePattern,
                                     incdirs)
    End Function
    ''' <summary>
    ''' Results are returned depth first. A folder's files come first, for each ";"-separated file
    ''' pattern. Then, for each subfolder, the subfolder itself follows if it matches dirPattern,
    ''' and its contents follow when incdirs is True. A Nothing pattern leaves out that kind of
    ''' entry, while an empty pattern means "*.*".
    ''' </summary>
    Public Function GetAllFileSystemInfos(ByVal dirInfo As System.IO.DirectoryInfo,
                                          ByVal dirPattern As String,
                                          ByVal filePattern As String,
                                          Optional ByVal incdirs As Boolean = True) _
               As System.IO.FileSystemInfo()

        Dim PassThrough As Boolean
        PassThrough = True

        ' A dirPattern containing "ystem volume" returns Nothing without enumerating. A folder
        ' path containing it is listed but not recursed into.
        If LCase(dirPattern) Like "*ystem volume*" Then
            PassThrough = False
        Else
            If LCase(dirInfo.FullName) Like "*ystem volume*" Then
                incdirs = False
            End If
        End If

        If PassThrough = True Then
            Dim hasPatt As Boolean = (dirPattern IsNot Nothing)
            Dim hasPfile As Boolean = (filePattern IsNot Nothing)
            If hasPatt AndAlso dirPattern.Length = 0 Then
                dirPattern = "*.*"
            End If
            If hasPfile AndAlso filePattern.Length = 0 Then
                filePattern = "*.*"
            End If

            Dim alInfos As New ArrayList
            Dim alPassDirs As New ArrayList

            Dim filters() As String

            If hasPfile = True Then
                filters = filePattern.Split(";"c)
                Dim S As String
                For Each S In filters
                    alInfos.AddRange(dirInfo.GetFiles(S))
                Next
            End If

            If hasPatt = True Then
                For Each di In dirInfo.GetDirectories(dirPattern)
                    alPassDirs.Add(di.FullName)
                Next
            End If

            ' Every subfolder is recursed into, whether or not it matched dirPattern, so matching
            ' files are found at any depth.
            For Each di In dirInfo.GetDirectories
                If (alPassDirs.Contains(di.FullName)) Then
                    alInfos.Add(di)
                End If
                If (incdirs) Then
                    alInfos.AddRange(GetAllFileSystemInfos(di, dirPattern, filePattern, incdirs))
                End If
            Next
            GetAllFileSystemInfos = DirectCast(alInfos.ToArray(GetType(System.IO.FileSystemInfo)), System.IO.FileSystemInfo())
        End If
    End Function
    ''' <summary>
    ''' Each file has its attributes reset to Normal so read-only files can be deleted. Subfolders
    ''' are then removed recursively, and the folder is deleted only when no subfolders remain. Each
    ''' step ignores its own errors, so leftovers do not stop the rest.
    ''' </summary>
    Private Sub DeleteDirectory(ByVal Dir As String)
        If SafeDirectoryExists(Dir) = True Then
            ' Eliminar los ficheros
            Dim File As String
            Dim Files() As String

            Files = Directory.GetFiles(Dir)
            For Each File In Files
                Try
                    System.IO.File.SetAttributes(File, IO.FileAttributes.Normal)
                Catch : End Try
                Try
                    System.IO.File.Delete(File)
                Catch : End Try
            Next File
            ' Eliminar los directorios
            Try
                Dim SubDir As String
                Dim SubDirs() As String
                SubDirs = Directory.GetDirectories(Dir)
                For Each SubDir In SubDirs
                    Call DeleteDirectory(SubDir)
                    Try
                        Dim SubDir3 As String
                        Dim SubDirs3() As String
                        ' After each recursive call, the folder's subfolders are read again and
                        ' retried, which removes any the first pass left behind.
                        SubDirs3 = Directory.GetDirectories(Dir)
                        For Each SubDir3 In SubDirs3
                            DeleteDirectory(SubDir3)
                        Next
                    Catch
                    End Try
                Next
            Catch : End Try
            Try
                If Ubound(Directory.GetDirectories(Dir)) < 0 Then
                    Try
                        ' Directory.Delete without recursion fails if files remain, and that error
                        ' is ignored.
                        Directory.Delete(Dir)
                    Catch : End Try
                End If
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Runs 7za.exe from the application folder with the target folder as working directory, so
    ''' output lands there. "x" keeps archive paths, "e" flattens them, and -y answers yes to every
    ''' prompt. The call blocks until the process exits and returns True whatever its exit code; it
    ''' returns False only when starting the process throws.
    ''' </summary>
    Private Function Extract7ZIP(ByVal SrcFile As String, ByVal ExtractFolder As String, ByVal DontExtractPaths As Boolean) As Boolean
        Dim newProcess As Process = New Process


        Try
            newProcess.StartInfo.WorkingDirectory = ExtractFolder
            If DontExtractPaths = True Then
                newProcess.StartInfo.Arguments = "e -bd -y " & Chr(34) & SrcFile & Chr(34)
            Else
                newProcess.StartInfo.Arguments = "x -bd -y " & Chr(34) & SrcFile & Chr(34)
            End If

            newProcess.StartInfo.FileName = ApplicationStartupPath & "\7za.exe"
            newProcess.StartInfo.CreateNoWindow = True
            newProcess.StartInfo.UseShellExecute = True
            newProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            newProcess.Start()
            newProcess.WaitForExit()
            Extract7ZIP = True
        Catch
            Extract7ZIP = False
        Finally
            newProcess.Dispose()
        End Try
    End Function
End Class
