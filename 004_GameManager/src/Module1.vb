Imports System.IO
Imports System.Net
Imports System.Diagnostics
Imports System.Threading
''' <summary>
''' Fields of this module are process-wide state. Several methods pass results through them rather
''' than through parameters: SelecteFile after the chooser form closes, LastOnlineFolder, which
''' Thread_DownloadMedia both reads and rewrites, and the three overwrite flags that carry one
''' answer across a batch of automatic imports.
''' </summary>
Module Module1
    ''' <summary>
    ''' Read once when the module is first used. Media folders, the archive extractor and the
    ''' temporary batch file are located relative to it.
    ''' </summary>
    Public ApplicationStartupPath As String = Application.StartupPath
    ''' <summary>
    ''' Set of directories whose listing FindFileExists has loaded, keyed as the lowercase directory
    ''' plus "|", for example "c:\app\media\sys\wheel images|"; the stored value is not read.
    ''' FindFileMatch adds directories to the lists below but not here, so a directory it loaded is
    ''' listed again on FindFileExists's first call for it.
    ''' </summary>
    Public ArrFileMatchNamesStrDictionaryDir As New Dictionary(Of String, Integer)
    Public ArrFileMatchNamesStrDictionaryDirNoExt As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Lowercased, trimmed full paths of the files in directories FindFileExists has listed.
    ''' Lookups pass the queried path through Path.GetFullPath and LCase so both sides are in the
    ''' same form. It is filled with Dictionary.Add, which throws when a key is already present.
    ''' </summary>
    Public ArrFileMatchNamesStrDictionary As New Dictionary(Of String, Integer)
    Public ArrFileMatchNamesStrDictionaryNoExt As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Sorted position and directory used by the previous FindFileMatch call. When both equal the
    ''' next call's values, FindFileMatch_tmpfiles is reused instead of being fetched again through
    ''' ArrFileMatchNamesIndex.
    ''' </summary>
    Private ArrFileMatchLastIndexForSearching As Integer
    Private ArrFileMatchLastDirForSearching As String
    ''' <summary>
    ''' ArrFileMatchFiles, ArrFileMatchNames and ArrFileMatchFilesForSearching grow together, one
    ''' element per cached directory, so one list position means the same directory in all three.
    ''' They hold the sorted lowercase file names, the "dir|" key, and the sorted search keys of the
    ''' form ext|normalized-name, Chr(0), file name.
    ''' </summary>
    Public ArrFileMatchFiles As New ArrayList
    Public ArrFileMatchNames As New ArrayList
    Public ArrFileMatchFilesForSearching As New ArrayList
    ''' <summary>
    ''' Sorted copy of the "dir|" keys that FindFileMatch binary-searches. Its companion index array
    ''' holds the same keys followed by Chr(0), "00" plus the list position, Chr(0) and a directory,
    ''' and is sorted the same way.
    ''' </summary>
    Public ArrFileMatchNamesStr As String() = New String() {}
    Public ArrFileMatchNamesStrIndex As String() = New String() {}
    ''' <summary>
    ''' ArrFileMatchNamesIndex(k) is the list position parsed from sorted index entry k. It turns a
    ''' binary-search hit at sorted position k into a position in ArrFileMatchFilesForSearching.
    ''' </summary>
    Public ArrFileMatchNamesIndex As Int32() = New Int32() {}
    ''' <summary>
    ''' Chooses between the colour and monochrome real-DMD folders in both ValidateGame and
    ''' ImportFile_, so imports write to the folder that validation searches.
    ''' </summary>
    Public XDMD_EnableColor As Boolean

    ''' <summary>
    ''' Moves vScrollBar1 by one SmallChange step in the wheel's direction. Nothing happens while
    ''' vScrollBar1 is Nothing.
    ''' </summary>
    Public Sub PublicMouseWheel(ByVal e As MouseEventArgs)
        If vScrollBar1 IsNot Nothing Then
            Dim scrollVal As Integer
            ' A standard notch reports Delta 120, and with three scroll lines this gives 3. Only
            ' the sign is kept below, so one event moves the bar by SmallChange whatever the notch
            ' size. A Delta that rounds to 0 (10 * 3 / 120) leaves the position unchanged.
            scrollVal = CInt(e.Delta * SystemInformation.MouseWheelScrollLines / 120)
            If scrollVal < 0 Then
                scrollVal = -vScrollBar1.SmallChange
            ElseIf scrollVal > 0 Then
                scrollVal = vScrollBar1.SmallChange
            End If

            ' Wheel up (positive Delta) subtracts and moves toward 0. The result is clamped to
            ' 0..Maximum: with Value 5 and SmallChange 10, wheel up gives -5, so the bar is set to
            ' 0.
            If vScrollBar1.Value - scrollVal <= 0 Then
                vScrollBar1.Value = 0
            ElseIf vScrollBar1.Value - scrollVal > vScrollBar1.Maximum Then
                vScrollBar1.Value = vScrollBar1.Maximum
            Else
                vScrollBar1.Value -= scrollVal
            End If
        End If
    End Sub

    ''' <summary>
    ''' Plain manual import of a regular asset. It is not an instruction card or a flyer, and it
    ''' does not use the automatic batch mode driven by ImportFile_.
    ''' </summary>
    Public Sub ImportFile(ByVal AssetType As String, ByVal Filter As String, ByVal DesFolder As String, ByVal Ref As UserControl1)
        ImportFile(AssetType, Filter, DesFolder, Ref, False, False, False)
    End Sub
    ''' <summary>
    ''' Removes, rather than replaces, every character reported by Path.GetInvalidFileNameChars plus
    ''' an explicit list of separators, wildcards, quote, backspace and NUL, so a description can
    ''' serve as a file name: "Game: Part 2?" becomes "Game Part 2". Mid is 1-based, hence the loop
    ''' from 1 to Len. A string made entirely of such characters comes back empty.
    ''' </summary>
    Public Function ReplaceInvalidFileChars(ByVal InputString As String) As String
        Dim tmpstr As String = New String(IO.Path.GetInvalidFileNameChars) + "\/:*?<>|" + Chr(34) + Chr(8) + Chr(0)
        Dim I As Integer
        For I = 1 To Len(tmpstr)
            InputString = Replace(InputString, Mid(tmpstr, I, 1), "")
        Next
        Return InputString
    End Function
    ''' <summary>
    ''' Imports one media asset for the game in Ref and names the file after the sanitized
    ''' description. Online mode picks the asset on Form2 and has Thread_DownloadMedia fetch it
    ''' while this method polls. Offline mode copies a file chosen in OpenFileDialog1, or for
    ''' instruction cards and flyers copies existing media picked on Form2. Auto suppresses dialogs
    ''' and routes the overwrite question through the shared overwrite flags. Branches that transfer
    ''' files empty the file-match cache so later FindFile calls rescan the folders.
    ''' </summary>
    Public Sub ImportFile(ByVal AssetType As String, ByVal Filter As String, ByVal DesFolder As String, ByVal Ref As UserControl1, ByVal DoInstructions As Boolean, ByVal DoFlyer As Boolean, ByVal auto As Boolean)
        ' If LoseChangeMade(False) returns False, the import is aborted. Unsaved edits then get a
        ' Yes/No/Cancel prompt: Yes saves through SaveSystem and No drops the edits. In both cases
        ' ChangesMade is reset, so the next asset in a batch does not prompt again.
        If Form1Ref.LoseChangeMade(False) = False Then Exit Sub
        If ChangesMade = True Then
            Dim result As MsgBoxResult = MsgBox("Your changes need to be saved before continuing." + vbNewLine + vbNewLine + "Do you wish to save changes?", MsgBoxStyle.YesNoCancel, "Confirm save changes")
            If result = MsgBoxResult.Cancel Then Exit Sub
            If result = MsgBoxResult.Yes Then
                'saving the system
                Form1Ref.SaveSystem(LastSysSection, LastSys)
            End If
            ChangesMade = False
        End If

        ' Cleared on each call that gets this far, so folder and extension values from an earlier
        ' import do not carry into this one. Both stay empty in offline mode.
        LastOnlineFolder = ""
        OnlineExtensions = ""
        If EnableOnlineMode = True Then
            Dim Folder As String = ""
            If DoInstructions Then
                Folder = "INSTRUCTION CARDS"
                OnlineExtensions = "png;swf"
            End If
            ' When both flags are set, the flyer values win because they are assigned last.
            If DoFlyer Then
                Folder = "FLYER IMAGES\FRONT"
                OnlineExtensions = "png;jpg"
            End If
            If DoFlyer = False And DoInstructions = False Then
                ' A regular asset is looked up in the remote folder "<section>\<DesFolder>".
                ' SystemType 1 or 2 in the system's INI section replaces the section part with a
                ' fixed folder name. An empty DesFolder leaves Folder empty, and the online branch
                ' then does nothing.
                If DesFolder <> "" Then
                    Folder = LastSysSection & "\" & DesFolder
                    Select Case INI.ReadInteger(LastSysIniSection, "SystemType", 0)
                        Case 1
                            Folder = "Visual Pinball\" & DesFolder
                        Case 2
                            Folder = "Future Pinball\" & DesFolder
                    End Select
                    ' The dialog filter doubles as the online extension list: "*.png;*.mp4;*.f4v"
                    ' becomes "png;mp4;f4v".
                    OnlineExtensions = Replace(Filter, "*.", "")
                End If
            End If

            ' Both a remote folder and an extension list are required. Flyers pass an empty Filter
            ' but set OnlineExtensions themselves above.
            If Folder <> "" And OnlineExtensions <> "" Then
                SelectedGameDescription = Trim(Ref.txtDesc.Text)
                ' The search text gets " (" plus the manufacturer when the description has no
                ' parenthesis and the manufacturer is more than spaces or tabs. Description "Space
                ' Game" with manufacturer "Acme" becomes "Space Game (Acme", with no closing
                ' parenthesis.
                If InStr(SelectedGameDescription, "(") <= 0 And Replace(Replace(Ref.txtManu.Text, " ", ""), vbTab, "") <> "" And SelectedGameDescription <> "" Then
                    SelectedGameDescription = SelectedGameDescription & " (" & Ref.txtManu.Text
                End If
                SelectedGameName = Ref.txtGame.Text

                LastOnlineFolder = Folder
                ' If loadform returns False, the import is skipped. In auto mode the dialog is not
                ' shown and the code goes straight to SelecteFile; an empty value means there is
                ' nothing to download.
                If Form2.loadform(False, False, False, False, False, True, auto) = True Then
                    If auto = False Then
                        Form2.ShowDialog()
                    End If
                    If SelecteFile <> "" Then
                        ' The local target is "<startup>\Media\<section>\<DesFolder>" with " lite"
                        ' removed regardless of case. A wheel is therefore fetched from the remote
                        ' "Wheel Images Lite" folder but stored under "Wheel Images". Instruction
                        ' cards and flyer fronts go to shared folders rather than per-system ones.
                        DesFolder = ApplicationStartupPath & "\Media\" & LastSysSection & "\" & DesFolder
                        DesFolder = ReplaceAllCase(DesFolder, " lite", "")
                        If DoInstructions Then
                            DesFolder = ApplicationStartupPath & "\MEDIA\INSTRUCTION CARDS"
                        End If
                        If DoFlyer Then
                            DesFolder = ApplicationStartupPath & "\MEDIA\FLYER IMAGES\FRONT"
                        End If
                        ' Video extensions redirect both the local and the remote folder from an
                        ' images folder to its Videos twin, e.g. "Backglass Images" to "Backglass
                        ' Videos". LastOnlineFolder must change too, because Thread_DownloadMedia
                        ' builds its request from it.
                        Dim ext As String = LCase(Replace(IO.Path.GetExtension(SelecteFile), ".", ""))

                        'handle video
                        If ext = "m4v" Or ext = "mp4" Or ext = "f4v" Or ext = "avi" Then
                            'this is a video
                            DesFolder = Form1Ref.ReplaceAllCase(DesFolder, "images", "Videos")
                            LastOnlineFolder = Form1Ref.ReplaceAllCase(LastOnlineFolder, "images", "Videos")
                        End If


                        ' The saved file takes the description as its name and the remote file's
                        ' extension. "Game 2.mp4" picked for description "Space Game" is stored as
                        ' "Space Game.mp4".
                        Dim DesFile As String = DesFolder & "\" & ReplaceInvalidFileChars(Ref.txtDesc.Text) & IO.Path.GetExtension(SelecteFile)
                        If File.Exists(DesFile) Then
                            If auto = True Then
                                ' Auto mode asks once per batch: the first existing file raises a
                                ' Yes/No/Cancel prompt and sets SetOverWriteFiles. Yes stores
                                ' OverWriteFiles = True, so later existing files are overwritten
                                ' silently. No stores False, so this and later existing files are
                                ' skipped. Cancel sets CancelOverWriteFiles, which stops the loop
                                ' in ImportFile_.
                                If SetOverWriteFiles = False Then
                                    SetOverWriteFiles = True
                                    Dim OverwriteResult = MsgBox("One or more files already exists." & vbNewLine & vbNewLine & "Do you wish to overwrite existing files?" & vbNewLine & vbNewLine & "Selecting yes will overwrite existing files, no will skip existing files, cancel will abort. ", MsgBoxStyle.YesNoCancel, "Confirm Overwrite")
                                    If OverwriteResult = MsgBoxResult.Cancel Then
                                        CancelOverWriteFiles = True
                                        Return
                                    End If
                                    If OverwriteResult = MsgBoxResult.Yes Then
                                        OverWriteFiles = True
                                    Else
                                        OverWriteFiles = False
                                        Return
                                    End If
                                    'overwrite confirmed
                                Else
                                    ' The question was already answered in this batch, so the
                                    ' existing file is skipped unless overwriting was accepted.
                                    If OverWriteFiles = False Then Return
                                End If
                            Else
                                ' An interactive import confirms the existing target with
                                ' OK/Cancel, and Cancel ends the import before anything is
                                ' downloaded.
                                If MsgBox(AssetType + " already exists." & vbNewLine & vbNewLine & "Do you wish to overwrite?", MsgBoxStyle.OkCancel, "Confirm Overwrite") = MsgBoxResult.Cancel Then
                                    'overwrite declined.
                                    Return
                                End If
                                'overwrite confirmed
                            End If
                        End If
                        ' The download runs on a separate thread while this UI-thread loop polls
                        ' IsAlive every 15 ms. The initial 20 ms sleep lets very short downloads
                        ' finish before the first check. The method returns only after the thread
                        ' has ended.
                        Dim startTime As Integer = Environment.TickCount
                        Dim downloadThread As Thread
                        downloadThread = New Thread(Sub() Thread_DownloadMedia(DoInstructions, DoFlyer, DesFile, DesFolder, AssetType, Ref))
                        downloadThread.Start()
                        Thread.Sleep(20)
                        Do While downloadThread.IsAlive
                            ' If the thread is still running after 1500 ms (TickCount is in
                            ' milliseconds), the downloading panel is laid over the form below
                            ' PanelTop and PanelTop is disabled.
                            If Environment.TickCount - startTime > 1500 Then
                                If Form1Ref.PanelDownloading.Visible = False Then
                                    Form1Ref.PanelDownloading.Visible = True
                                    Form1Ref.PanelDownloading.Left = 0
                                    Form1Ref.PanelDownloading.Top = Form1Ref.PanelTop.Height
                                    Form1Ref.PanelDownloading.Width = Form1Ref.Width
                                    Form1Ref.PanelDownloading.Height = Form1Ref.Height - Form1Ref.PanelTop.Height
                                    Form1Ref.PanelDownloading.BringToFront()
                                    Form1Ref.PanelTop.Enabled = False
                                End If
                            End If

                            ' Messages are pumped only while the panel is visible. A download
                            ' under 1.5 s therefore leaves the window unrepainted, while a longer
                            ' one keeps it responsive. The wheel preview the thread posts with
                            ' BeginInvoke is applied when messages are pumped, here or after this
                            ' method returns.
                            If Form1Ref.PanelDownloading.Visible = True Then
                                Application.DoEvents()
                            End If
                            Thread.Sleep(15)

                        Loop
                        ' In auto mode the panel stays up between assets; ImportFile_ hides it
                        ' after its whole loop.
                        If auto = False Then
                            Form1Ref.PanelDownloading.Visible = False
                            Form1Ref.PanelList.Visible = True
                            Form1Ref.PanelTop.Enabled = True
                            Form1Ref.PanelList.Enabled = True
                        End If
                        ' These cache structures are emptied together so they stay aligned and
                        ' FindFile lists the folders again, letting ValidateGame see the new file.
                        ' With ArrFileMatchNamesStr empty, FindFileMatch's binary search misses
                        ' and it rebuilds from disk.
                        ArrFileMatchFiles.Clear()
                        ArrFileMatchNamesStrDictionaryDir.Clear()
                        ArrFileMatchNamesStrDictionary.Clear()
                        ArrFileMatchFilesForSearching.Clear()
                        ArrFileMatchNames.Clear()
                        ArrFileMatchNamesStr = New String() {}
                        ArrFileMatchNamesStrIndex = New String() {}
                        ArrFileMatchNamesIndex = New Int32() {}
                    End If
                End If
            End If
        Else
            ' Offline import builds the filter from AssetType and Filter: "DMD" and
            ' "*.png;*.mp4;*.f4v" give "DMD Files (*.png;*.mp4;*.f4v)|*.png;*.mp4;*.f4v". FileName
            ' is reset so an earlier selection is not reused.
            Form1Ref.OpenFileDialog1.Title = "Import " + AssetType
            Form1Ref.OpenFileDialog1.Filter = AssetType + " Files (" + Filter + ")|" + Filter
            Form1Ref.OpenFileDialog1.FileName = ""
            If DoInstructions = True Then Form1Ref.OpenFileDialog1.InitialDirectory = ApplicationStartupPath + "\MEDIA\INSTRUCTION CARDS"
            If DoFlyer = True Then Form1Ref.OpenFileDialog1.InitialDirectory = ApplicationStartupPath + "\MEDIA\FLYER IMAGES\FRONT"
            ' Only regular assets show the dialog; instruction cards and flyers are picked later
            ' on Form2 from media already on disk. A cancelled dialog, a missing file or an
            ' exception from File.Exists ends the import.
            If DoFlyer = False And DoInstructions = False Then
                If Form1Ref.OpenFileDialog1.ShowDialog = DialogResult.Cancel Then Exit Sub
                Try
                    If File.Exists(Form1Ref.OpenFileDialog1.FileName) = False Then Exit Sub
                Catch
                    Exit Sub
                End Try
            End If

            ' For instructions and flyers FileName is empty at this point, so ext is empty and no
            ' video redirection happens.
            Dim ext As String = LCase(Replace(IO.Path.GetExtension(Form1Ref.OpenFileDialog1.FileName), ".", ""))

            'handle video
            If ext = "m4v" Or ext = "mp4" Or ext = "f4v" Or ext = "avi" Then
                'this is a video
                DesFolder = Form1Ref.ReplaceAllCase(DesFolder, "images", "Videos")
            End If
            ' Regular assets go to "<startup>\Media\<section>\<DesFolder>". The instructions
            ' branch replaces this path, and the flyer branch does not read it. Unlike the online
            ' branch, " Lite" is kept in the folder name here.
            DesFolder = ApplicationStartupPath & "\Media\" & LastSysSection & "\" & DesFolder

            ' Directory creation errors are swallowed. If the folder still does not exist, the
            ' later File.Copy throws inside the Try that wraps the copy section, and the import
            ' ends without a message.
            If DoInstructions = False AndAlso DoFlyer = False Then
                If Directory.Exists(DesFolder) = False Then
                    Try
                        System.IO.Directory.CreateDirectory(DesFolder)
                    Catch : End Try
                End If
            End If
            If DoInstructions = True Then
                DesFolder = ApplicationStartupPath & "\MEDIA\INSTRUCTION CARDS"
                If Directory.Exists(DesFolder) = False Then
                    Try
                        System.IO.Directory.CreateDirectory(DesFolder)
                    Catch : End Try
                End If
                Form1Ref.OpenFileDialog1.InitialDirectory = ApplicationStartupPath + "\MEDIA\INSTRUCTION CARDS"
            End If
            If DoFlyer = True Then Form1Ref.OpenFileDialog1.InitialDirectory = ApplicationStartupPath + "\MEDIA\FLYER IMAGES"
            If DoFlyer = False Then
                Dim DesFile As String
                If DoInstructions = False Then
                    ' The target is the sanitized description plus the picked file's extension. An
                    ' existing file needs OK, after which File.Copy overwrites it.
                    DesFile = DesFolder & "\" & ReplaceInvalidFileChars(Ref.txtDesc.Text) & IO.Path.GetExtension(Form1Ref.OpenFileDialog1.FileName)
                    If File.Exists(DesFile) Then
                        If MsgBox(AssetType + " already exists." & vbNewLine & vbNewLine & "Do you wish to overwrite?", MsgBoxStyle.OkCancel, "Confirm Overwrite") = MsgBoxResult.Cancel Then
                            'overwrite declined.
                            Exit Sub
                        End If
                    End If
                    If Directory.Exists(DesFolder) = False Then
                        Try
                            System.IO.Directory.CreateDirectory(DesFolder)
                        Catch : End Try
                    End If
                End If
                ' The cache is emptied before copying, so the wheel lookup below rescans Wheel
                ' Images and finds the file just copied. Exceptions anywhere in this section end
                ' the import silently.
                Try
                    'copy asset
                    ArrFileMatchFiles.Clear()
                    ArrFileMatchNamesStrDictionaryDir.Clear()
                    ArrFileMatchNamesStrDictionary.Clear()
                    ArrFileMatchFilesForSearching.Clear()
                    ArrFileMatchNames.Clear()
                    ArrFileMatchNamesStr = New String() {}
                    ArrFileMatchNamesStrIndex = New String() {}
                    ArrFileMatchNamesIndex = New Int32() {}
                    ' For instruction cards, the chooser leaves a base name without extension in
                    ' SelecteFile. The card files are copied inside the Instruction Cards folder
                    ' from that name to the sanitized description. Only the main card's png or swf
                    ' is checked before asking to overwrite.
                    If LCase(AssetType) = LCase("instructions") Then
                        Form2.loadform(False, False, True, False, False)
                        Form2.ShowDialog()
                        If SelecteFile = "" Then Exit Sub
                        If File.Exists(ApplicationStartupPath + "\MEDIA\Instruction Cards\" + ReplaceInvalidFileChars(Ref.txtDesc.Text) + ".png") Or File.Exists(ApplicationStartupPath + "\MEDIA\Instruction Cards\" + ReplaceInvalidFileChars(Ref.txtDesc.Text) + ".swf") Then
                            If MsgBox(AssetType + " already exists." & vbNewLine & vbNewLine & "Do you wish to overwrite?", MsgBoxStyle.OkCancel, "Confirm Overwrite") = MsgBoxResult.Cancel Then
                                'overwrite declined.
                                Exit Sub
                            End If
                        End If
                        'copy main instruction
                        If File.Exists(ApplicationStartupPath + "\MEDIA\Instruction Cards\" + SelecteFile + ".png") Then
                            Try
                                System.IO.File.Copy(ApplicationStartupPath + "\MEDIA\Instruction Cards\" + SelecteFile + ".png", ApplicationStartupPath + "\MEDIA\Instruction Cards\" + ReplaceInvalidFileChars(Ref.txtDesc.Text) + ".png", True)
                            Catch : End Try
                        End If
                        If File.Exists(ApplicationStartupPath + "\MEDIA\Instruction Cards\" + SelecteFile + ".swf") Then
                            Try
                                System.IO.File.Copy(ApplicationStartupPath + "\MEDIA\Instruction Cards\" + SelecteFile + ".swf", ApplicationStartupPath + "\MEDIA\Instruction Cards\" + ReplaceInvalidFileChars(Ref.txtDesc.Text) + ".swf", True)
                            Catch : End Try
                        End If
                        'copy additonal instructions
                        Dim tmpint As Integer
                        ' Numbered extras 1 to 20 are copied when present: chosen "Foo" with
                        ' description "Bar" copies "Foo 3.png" to "Bar 3.png". Missing numbers are
                        ' skipped without ending the loop, and copy failures are ignored per file.
                        For tmpint = 1 To 20
                            If File.Exists(ApplicationStartupPath + "\MEDIA\Instruction Cards\" + SelecteFile + " " + tmpint.ToString + ".png") Then
                                Try
                                    System.IO.File.Copy(ApplicationStartupPath + "\MEDIA\Instruction Cards\" + SelecteFile + " " + tmpint.ToString + ".png", ApplicationStartupPath + "\MEDIA\Instruction Cards\" + ReplaceInvalidFileChars(Ref.txtDesc.Text) + " " + tmpint.ToString + ".png", True)
                                Catch : End Try
                            End If
                            If File.Exists(ApplicationStartupPath + "\MEDIA\Instruction Cards\" + SelecteFile + " " + tmpint.ToString + ".swf") Then
                                Try
                                    System.IO.File.Copy(ApplicationStartupPath + "\MEDIA\Instruction Cards\" + SelecteFile + " " + tmpint.ToString + ".swf", ApplicationStartupPath + "\MEDIA\Instruction Cards\" + ReplaceInvalidFileChars(Ref.txtDesc.Text) + " " + tmpint.ToString + ".swf", True)
                                Catch : End Try
                            End If
                        Next
                    Else
                        ' Overwrite is allowed because an existing target was confirmed above.
                        File.Copy(Form1Ref.OpenFileDialog1.FileName, DesFile, True)
                        ' After a wheel import, the preview is refreshed from disk. FindFile looks
                        ' up the description in Wheel Images, trying .gif before .png, and exact
                        ' names before fuzzy ones when file matching is enabled.
                        If LCase(AssetType) = LCase("wheel") Then
                            Dim tmpWheelImg As String = ""
                            Dim WheelDir As String = ApplicationStartupPath & "\Media\" & LastSysSection & "\Wheel Images\"
                            Dim WheelName As String = ReplaceInvalidFileChars(Ref.txtDesc.Text)

                            tmpWheelImg = FindFile(WheelDir, WheelName, WheelName, ".gif")
                            If tmpWheelImg = "" Then tmpWheelImg = FindFile(WheelDir, WheelName, WheelName, ".png")
                            If tmpWheelImg <> "" Then
                                Try
                                    ' Loading from a MemoryStream over the file's bytes keeps no
                                    ' file handle open, so the file can be replaced or deleted
                                    ' while its preview is shown.
                                    Dim iBMP As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(tmpWheelImg)))
                                    ' The preview is scaled by 1/4.2, so an 840x420 wheel becomes
                                    ' 200x100. The scaled copy belongs to the PictureBox
                                    ' afterwards and is not disposed here.
                                    Dim iBMP2 As New Bitmap(CInt(iBMP.Width / 4.2), CInt(iBMP.Height / 4.2))
                                    Dim g As Graphics = Graphics.FromImage(iBMP2)
                                    g.DrawImage(iBMP, New Rectangle(0, 0, iBMP2.Width, iBMP2.Height))
                                    ' The previous preview is disposed before replacement to
                                    ' release its GDI resources.
                                    If Ref.PictureBox1.Image IsNot Nothing Then
                                        Ref.PictureBox1.Image.Dispose()
                                        Ref.PictureBox1.Image = Nothing
                                    End If
                                    Ref.PictureBox1.Image = iBMP2
                                    g.Dispose()
                                    iBMP.Dispose()
                                    iBMP = Nothing
                                Catch : End Try
                            End If
                        End If
                    End If
                Catch : End Try
            Else
                ' For flyers, the chooser returns a base name. In each of the eight flyer
                ' subfolders, that name's .jpg and .png are copied within the subfolder to the
                ' sanitized description.
                Form2.loadform(False, True, False, False, False)
                Form2.ShowDialog()
                If SelecteFile = "" Then Exit Sub

                Dim tmpstr As String = SelecteFile
                Dim tmpstr2 As String = ReplaceInvalidFileChars(Ref.txtDesc.Text)
                Dim FlyerTypes As New ArrayList
                FlyerTypes.Add("Back")
                FlyerTypes.Add("Front")
                FlyerTypes.Add("Inside1")
                FlyerTypes.Add("Inside2")
                FlyerTypes.Add("Inside3")
                FlyerTypes.Add("Inside4")
                FlyerTypes.Add("Inside5")
                FlyerTypes.Add("Inside6")
                Dim OverWriteOpt As Boolean = False
                ' OverWriteOpt latches at the first existing target, so the prompt appears at most
                ' once per flyer import. Cancel exits at that point, and subfolders processed in
                ' earlier iterations keep their copies.
                For Each S As String In FlyerTypes
                    If OverWriteOpt = False Then
                        If File.Exists(ApplicationStartupPath + "\MEDIA\Flyer Images\" + S + "\" + tmpstr2 + ".jpg") Or File.Exists(ApplicationStartupPath + "\MEDIA\Flyer Images\" + S + "\" + tmpstr2 + ".png") Then
                            OverWriteOpt = True
                            If MsgBox(AssetType + " already exists." & vbNewLine & vbNewLine & "Do you wish to overwrite?", MsgBoxStyle.OkCancel, "Confirm Overwrite") = MsgBoxResult.Cancel Then
                                'overwrite declined.
                                Exit Sub
                            End If
                        End If
                    End If
                    If File.Exists(ApplicationStartupPath + "\MEDIA\Flyer Images\" + S + "\" + tmpstr + ".jpg") Then
                        If Directory.Exists(ApplicationStartupPath + "\MEDIA\Flyer Images\" + S) = False Then
                            Try
                                System.IO.Directory.CreateDirectory(ApplicationStartupPath + "\MEDIA\Flyer Images\" + S)
                            Catch : End Try
                        End If
                        Try
                            System.IO.File.Copy(ApplicationStartupPath + "\MEDIA\Flyer Images\" + S + "\" + tmpstr + ".jpg", ApplicationStartupPath + "\MEDIA\Flyer Images\" + S + "\" + tmpstr2 + ".jpg", True)
                        Catch : End Try
                    End If
                    If File.Exists(ApplicationStartupPath + "\MEDIA\Flyer Images\" + S + "\" + tmpstr + ".png") Then
                        Try
                            System.IO.File.Copy(ApplicationStartupPath + "\MEDIA\Flyer Images\" + S + "\" + tmpstr + ".png", ApplicationStartupPath + "\MEDIA\Flyer Images\" + S + "\" + tmpstr2 + ".png", True)
                        Catch : End Try
                    End If
                Next
                ArrFileMatchFiles.Clear()
                ArrFileMatchNamesStrDictionaryDir.Clear()
                ArrFileMatchNamesStrDictionary.Clear()
                ArrFileMatchFilesForSearching.Clear()
                ArrFileMatchNames.Clear()
                ArrFileMatchNamesStr = New String() {}
                ArrFileMatchNamesStrIndex = New String() {}
                ArrFileMatchNamesIndex = New Int32() {}
            End If
        End If
    End Sub
    Public Function GetValidateGameListItem(ByVal gl As _GameList) As String
    End Function
    Public ControlToDelete As UserControl1 = Nothing
    Public ControlToDeleteName As String = ""
    Public ControlToDeleteGroup As UserControl2 = Nothing
    ''' <summary>
    ''' When False, FindFile stops after the exact-name checks and returns an empty string. It then
    ''' skips the fuzzy FindFileMatch search and the stripped-name checks.
    ''' </summary>
    Public EnableFileMatching As Boolean
    Public EnableValidate As Boolean

    ''' <summary>
    ''' Worker-thread body for online imports. It decrypts the stored login, requests SelecteFile
    ''' from LastOnlineFolder and saves it to DesFile. It then fetches companion files: inside 1 to
    ''' 6 and back for flyers, and numbered cards 1 to 8 plus the main card for instructions.
    ''' Failures end in empty Catch blocks, and ImportFile learns only that the thread finished.
    ''' </summary>
    Private Sub Thread_DownloadMedia(ByVal Doinstructions As Boolean, ByVal DoFlyer As Boolean, ByVal DesFile As String, ByVal DesFolder As String, ByVal AssetType As String, ByRef Ref As UserControl1)
        If Directory.Exists(DesFolder) = False Then
            Try
                System.IO.Directory.CreateDirectory(DesFolder)
            Catch : End Try
        End If

        ' The user name comes from the application's current-user registry key. The stored
        ' password value is cut at the "|||EE" separator and its first part is decrypted with the
        ' DES provider. If decryption throws, the thread ends without downloading.
        Dim UserName As String = Reg.GetValueString(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "U", "").ToString
        Dim Crypt As New SYC
        Crypt.SetServiceProvider(SYC.SymmProvEnum.DES)
        Dim TmpPass As String = ""
        Try
            TmpPass = Crypt.Decrypt(Split(Reg.GetValueString(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "pass", "").ToString, "|||EE")(0), "ENCRYPTION_KEY")
        Catch
            Exit Sub
        End Try

        ' Each request uses this query layout, with every value URL-encoded: user, password,
        ' folder, file and download=1. Later blocks rebuild it whenever the folder or file
        ' changes.
        Dim post As String = "user=" & UrlEncode(UserName)
        post = post & "&password=" & UrlEncode(TmpPass)
        post = post & "&folder=" & UrlEncode(LastOnlineFolder)
        post = post & "&file=" & UrlEncode(SelecteFile)
        post = post & "&download=1"


        ' One WebClient serves the sequential downloads and is disposed at the end. Because of the
        ' outer Try, a failed main download skips the flyer extras and the wheel preview.
        Dim tmp_WC As New WebClient
        Try
            ' For instruction cards, the main file is requested later, after the numbered cards,
            ' so it is skipped here. For flyers, this first download is the front image.
            If Doinstructions = False Then
                tmp_WC.DownloadFile("https://media.example/Media_Search_PinballX.aspx?" & post, DesFile)
            End If

            ' Flyer extras are requested under the same remote file name from FLYER IMAGES\INSIDE1
            ' to INSIDE6 and then BACK, each saved as the description with the picked extension.
            ' The inside loop shares one Try, so the first missing inside image stops the rest.
            ' BACK has its own Try and is still attempted.
            If DoFlyer = True Then
                Dim xy As Integer
                Try
                    'inside images
                    For xy = 1 To 6
                        DesFolder = ApplicationStartupPath + "\MEDIA\FLYER IMAGES\INSIDE" & xy.ToString
                        If Directory.Exists(DesFolder) = False Then
                            Try
                                System.IO.Directory.CreateDirectory(DesFolder)
                            Catch : End Try
                        End If
                        DesFile = DesFolder & "\" & ReplaceInvalidFileChars(Ref.txtDesc.Text) & IO.Path.GetExtension(SelecteFile)
                        ' LastOnlineFolder is shared with the UI thread and is left pointing at
                        ' the last folder requested; ImportFile resets it before the next import.
                        LastOnlineFolder = "FLYER IMAGES\INSIDE" & xy.ToString
                        post = "user=" & UrlEncode(UserName)
                        post = post & "&password=" & UrlEncode(TmpPass)
                        post = post & "&folder=" & UrlEncode(LastOnlineFolder)
                        post = post & "&file=" & UrlEncode(SelecteFile)
                        post = post & "&download=1"
                        tmp_WC.DownloadFile("https://media.example/Media_Search_PinballX.aspx?" & post, DesFile)
                    Next
                Catch

                End Try
                Try
                    'Back images
                    DesFolder = ApplicationStartupPath + "\MEDIA\FLYER IMAGES\BACK"
                    If Directory.Exists(DesFolder) = False Then
                        Try
                            System.IO.Directory.CreateDirectory(DesFolder)
                        Catch : End Try
                    End If
                    DesFile = DesFolder & "\" & ReplaceInvalidFileChars(Ref.txtDesc.Text) & IO.Path.GetExtension(SelecteFile)
                    LastOnlineFolder = "FLYER IMAGES\BACK"
                    post = "user=" & UrlEncode(UserName)
                    post = post & "&password=" & UrlEncode(TmpPass)
                    post = post & "&folder=" & UrlEncode(LastOnlineFolder)
                    post = post & "&file=" & UrlEncode(SelecteFile)
                    post = post & "&download=1"
                    tmp_WC.DownloadFile("https://media.example/Media_Search_PinballX.aspx?" & post, DesFile)

                Catch

                End Try
            End If
            ' A picked instruction card ending in " 1" to " 8" is reduced to its base name.
            ' Picking "Foo 3.png" downloads "Foo 1.png" to "Foo 8.png" and then "Foo.png". Base
            ' names of two characters or fewer are fetched directly. SelecteFile is a shared
            ' field, so the reduced name remains after the thread ends.
            If Doinstructions = True Then
                If Len(IO.Path.GetFileNameWithoutExtension(SelecteFile)) > 2 Then
                    Dim OrigFile As String = SelecteFile
                    Select Case Right(IO.Path.GetFileNameWithoutExtension(SelecteFile), 2)
                        Case " 1", " 2", " 3", " 4", " 5", " 6", " 7", " 8"
                            SelecteFile = Mid(IO.Path.GetFileNameWithoutExtension(SelecteFile), 1, Len(IO.Path.GetFileNameWithoutExtension(SelecteFile)) - 2) & IO.Path.GetExtension(SelecteFile)
                    End Select
                    If Directory.Exists(DesFolder) = False Then
                        Try
                            System.IO.Directory.CreateDirectory(DesFolder)
                        Catch : End Try
                    End If
                    Dim xy As Integer
                    Try
                        'other instruction cards
                        For xy = 1 To 8
                            Dim DoSelectedFile As String = Mid(IO.Path.GetFileNameWithoutExtension(SelecteFile), 1, Len(IO.Path.GetFileNameWithoutExtension(SelecteFile))) & " " & xy.ToString & IO.Path.GetExtension(SelecteFile)
                            DesFile = DesFolder & "\" & ReplaceInvalidFileChars(Ref.txtDesc.Text) & " " & xy.ToString & IO.Path.GetExtension(SelecteFile)
                            post = "user=" & UrlEncode(UserName)
                            post = post & "&password=" & UrlEncode(TmpPass)
                            post = post & "&folder=" & UrlEncode(LastOnlineFolder)
                            post = post & "&file=" & UrlEncode(DoSelectedFile)
                            post = post & "&download=1"
                            tmp_WC.DownloadFile("https://media.example/Media_Search_PinballX.aspx?" & post, DesFile)
                        Next
                    Catch

                    End Try
                    'main instruction card
                    post = "user=" & UrlEncode(UserName)
                    post = post & "&password=" & UrlEncode(TmpPass)
                    post = post & "&folder=" & UrlEncode(LastOnlineFolder)
                    post = post & "&file=" & UrlEncode(SelecteFile)
                    post = post & "&download=1"
                    If Directory.Exists(DesFolder) = False Then
                        Try
                            System.IO.Directory.CreateDirectory(DesFolder)
                        Catch : End Try
                    End If
                    DesFile = DesFolder & "\" & ReplaceInvalidFileChars(Ref.txtDesc.Text) & IO.Path.GetExtension(SelecteFile)
                    ' If the base card cannot be fetched but the name was reduced, the originally
                    ' picked file (e.g. "Foo 3.png") is downloaded as the main card instead.
                    Try
                        tmp_WC.DownloadFile("https://media.example/Media_Search_PinballX.aspx?" & post, DesFile)
                    Catch
                        If SelecteFile <> OrigFile Then
                            If Directory.Exists(DesFolder) = False Then
                                Try
                                    System.IO.Directory.CreateDirectory(DesFolder)
                                Catch : End Try
                            End If
                            SelecteFile = OrigFile
                            post = "user=" & UrlEncode(UserName)
                            post = post & "&password=" & UrlEncode(TmpPass)
                            post = post & "&folder=" & UrlEncode(LastOnlineFolder)
                            post = post & "&file=" & UrlEncode(SelecteFile)
                            post = post & "&download=1"
                            DesFile = DesFolder & "\" & ReplaceInvalidFileChars(Ref.txtDesc.Text) & IO.Path.GetExtension(SelecteFile)
                            Try
                                tmp_WC.DownloadFile("https://media.example/Media_Search_PinballX.aspx?" & post, DesFile)
                            Catch
                            End Try
                        End If
                    End Try

                Else
                    ' Short names use the request built at the top from the unchanged SelecteFile,
                    ' saved to the DesFile passed in.
                    tmp_WC.DownloadFile("https://media.example/Media_Search_PinballX.aspx?" & post, DesFile)
                End If
            End If

            ' A downloaded wheel is decoded from its bytes and scaled by 1/4.2, like the offline
            ' preview. It is handed to the UI thread with BeginInvoke because PictureBox1 belongs
            ' to that thread. The old image is disposed inside the callback, on the UI thread,
            ' just before the new one is assigned.
            If LCase(AssetType) = LCase("wheel") Then
                Try
                    Dim tmpbmp As System.Drawing.Bitmap = New System.Drawing.Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(DesFile)))
                    Dim iBMP2 As New Bitmap(CInt(tmpbmp.Width / 4.2), CInt(tmpbmp.Height / 4.2))
                    Dim g As Graphics = Graphics.FromImage(iBMP2)
                    g.DrawImage(tmpbmp, New Rectangle(0, 0, iBMP2.Width, iBMP2.Height))
                    ' A local copy is needed because Visual Basic does not allow a ByRef parameter
                    ' such as Ref to be used inside a lambda.
                    Dim RefCtl As UserControl1 = Ref
                    RefCtl.BeginInvoke(New MethodInvoker(Sub()
                                                             If RefCtl.PictureBox1.Image IsNot Nothing Then
                                                                 RefCtl.PictureBox1.Image.Dispose()
                                                                 RefCtl.PictureBox1.Image = Nothing
                                                             End If
                                                             RefCtl.PictureBox1.Image = iBMP2
                                                         End Sub))
                    g.Dispose()
                    tmpbmp.Dispose()
                    tmpbmp = Nothing
                Catch : End Try
            End If
        Catch

        End Try
        tmp_WC.Dispose()
    End Sub

    Private FindFileExists_tmpfiles As String()
    ''' <summary>
    ''' Answers whether a path exists using a per-directory cache. The first query for a directory
    ''' lists it with Directory.GetFiles, records the full paths and appends the directory to the
    ''' file-match lists. Later queries for that directory are dictionary lookups with no disk
    ''' access, so files added afterwards are not seen until the cache is emptied.
    ''' </summary>
    Public Function FindFileExists(ByVal FileNamePath As String) As Boolean
        ' Directory keys are lowercased but not passed through GetFullPath, while file keys are.
        ' For "C:\App\Media\Sys\Wheel Images\Game.png" the keys are "c:\app\media\sys\wheel
        ' images|" and "c:\app\media\sys\wheel images\game.png".
        Dim Dir As String = Path.GetDirectoryName(FileNamePath).ToLower
        Dim foundPosition2 As Int32 = 0
        If ArrFileMatchNamesStrDictionaryDir.TryGetValue(Dir + "|", foundPosition2) = True Then
            Return ArrFileMatchNamesStrDictionary.TryGetValue(LCase(Path.GetFullPath(Trim(FileNamePath))), foundPosition2)
        End If
        Dim tmpordfilename As String = FileNamePath
        FileNamePath = ReplaceInvalidFileChars(Path.GetFileName(FileNamePath))

        Dim I As Int32
        If SafeDirectoryExists(Dir) Then
            FindFileExists_tmpfiles = Directory.GetFiles(Dir)
            'only add everything if the folder is not already cached at all in arrfilematch
            For I = 0 To Ubound(FindFileExists_tmpfiles)
                ArrFileMatchNamesStrDictionary.Add(LCase(Trim(FindFileExists_tmpfiles(I))), 6)
            Next
            For I = 0 To Ubound(FindFileExists_tmpfiles)
                FindFileExists_tmpfiles(I) = Path.GetFileName(FindFileExists_tmpfiles(I).ToLower)
            Next
            Array.Sort(FindFileExists_tmpfiles)
        Else
            ' A missing directory is still registered, with an empty listing, so it is not probed
            ' again and lookups in it return False.
            FindFileExists_tmpfiles = New String() {}
        End If
        ArrFileMatchFiles.Add(FindFileExists_tmpfiles)
        Dim Files() As String = New String(UBound(FindFileExists_tmpfiles)) {}
        For I = 0 To UBound(FindFileExists_tmpfiles)
            ' A search key is the extension without its dot, then "|", the name reduced by
            ' ToAlphaNumeirc with every "the" removed, Chr(0), and the lowercase file name. "the
            ' game-2.png" becomes "png|game2" + Chr(0) + "the game-2.png". "the" is removed inside
            ' words too, so "panther" reduces to "panr". Sorting groups keys by extension for the
            ' binary search in FindFileMatch.
            Files(I) = Replace(IO.Path.GetExtension(FindFileExists_tmpfiles(I)), ".", "") + "|" + Replace(ToAlphaNumeirc(Path.GetFileNameWithoutExtension(FindFileExists_tmpfiles(I))), "the", "") + Chr(0) + FindFileExists_tmpfiles(I)
        Next
        Array.Sort(Files)
        ArrFileMatchFilesForSearching.Add(Files)
        ArrFileMatchNames.Add(Dir + "|")
        ArrFileMatchNamesStrDictionaryDir.Add(Dir + "|", 7)
        ArrFileMatchNamesStr = CType(ArrFileMatchNames.ToArray(GetType(System.String)), String())
        ReDim ArrFileMatchNamesStrIndex(UBound(ArrFileMatchNamesStr))
        For I = 0 To UBound(ArrFileMatchNamesStr)
            ' The list position is written after "00": position 12 becomes "0012" and is parsed
            ' back to 12 below.
            ArrFileMatchNamesStrIndex(I) = ArrFileMatchNamesStr(I) + Chr(0) + "00" + I.ToString + Chr(0) + Dir
        Next
        ' Both arrays are sorted, and ArrFileMatchNamesIndex is then filled from the sorted index
        ' entries in the same order as the sorted names.
        Array.Sort(ArrFileMatchNamesStr)
        Array.Sort(ArrFileMatchNamesStrIndex)
        ReDim ArrFileMatchNamesIndex((UBound(ArrFileMatchNamesStr)))
        For I = 0 To UBound(ArrFileMatchNamesStr)
            ArrFileMatchNamesIndex(I) = CType(Split(ArrFileMatchNamesStrIndex(I), Chr(0))(1), Int32)
        Next

        ' The original argument is used here because FileNamePath was overwritten with a bare file
        ' name above.
        Return ArrFileMatchNamesStrDictionary.ContainsKey(LCase(Path.GetFullPath(Trim(tmpordfilename))))
    End Function
    Private FindFileMatch_tmpfiles As String()

    ''' <summary>
    ''' Fuzzy lookup within one directory. The wanted name and extension are reduced to the same
    ''' "ext|name" form as the cached keys, and the key at the search position is accepted if it
    ''' equals or starts with that form. On success, Result receives the directory plus the stored
    ''' lowercase file name and True is returned. Otherwise execution falls through to the Boolean
    ''' default, False. An uncached directory is listed and appended to the file-match lists first.
    ''' </summary>
    Public Function FindFileMatch(ByVal Dir As String, ByVal fileWoExt As String, ByVal Ext As String, ByRef Result As String) As Boolean
        ' Appending a dummy file name and taking GetDirectoryName removes a trailing backslash.
        ' "c:\app\media\sys\dmd images\" and the same path without the slash both give the key
        ' "c:\app\media\sys\dmd images|".
        Dir = Path.GetDirectoryName(Dir.ToLower + "\test.test")
        Dim ArrLocation As Integer = Array.BinarySearch(ArrFileMatchNamesStr, Dir + "|")
        fileWoExt = LCase(fileWoExt)

        If ArrLocation > -1 Then
            ' Consecutive calls for the same directory, such as FindFile's loops over extensions,
            ' keep the previous search array instead of fetching it again.
            If ArrFileMatchLastIndexForSearching <> ArrLocation OrElse ArrFileMatchLastDirForSearching <> Dir Then
                ArrFileMatchLastIndexForSearching = ArrLocation
                ArrFileMatchLastDirForSearching = Dir
                ArrLocation = ArrFileMatchNamesIndex(ArrLocation)
                FindFileMatch_tmpfiles = CType(ArrFileMatchFilesForSearching(ArrLocation), String())
            End If

            If UBound(FindFileMatch_tmpfiles) < 0 Then Return False
            Ext = Replace(LCase(Ext), ".", "")
            ' Query "The Game!" with ".png" becomes "png|game", the same form as the stored keys.
            fileWoExt = Ext + "|" + Replace(ToAlphaNumeirc(fileWoExt), "the", "")
            Dim SearchLoc As Integer = Array.BinarySearch(FindFileMatch_tmpfiles, fileWoExt)
            If SearchLoc >= 0 Then
                Result = Dir + "\" + Split(FindFileMatch_tmpfiles(SearchLoc), Chr(0))(1)
                Return True
            Else
                ' On a miss, BinarySearch returns the bitwise complement of the insertion point,
                ' so Not SearchLoc is the first key sorting after the query. That key is accepted
                ' if it starts with the query. "png|game" accepts "png|game" + Chr(0) + "the
                ' game.png", and when that file is absent a following "png|game2..." also
                ' qualifies, so "Game" can return "game 2.png".
                If (Not SearchLoc) <= UBound(FindFileMatch_tmpfiles) Then
                    If FindFileMatch_tmpfiles(Not SearchLoc).StartsWith(fileWoExt) Then
                        Result = Dir + "\" + Split(FindFileMatch_tmpfiles(Not SearchLoc), Chr(0))(1)
                        Return True
                    End If
                End If
            End If
        Else
            Dim I As Int32
            ' Adding a directory re-sorts ArrFileMatchNamesStr and shifts sorted positions, so the
            ' memo is cleared to force the next call to fetch its search array again.
            ArrFileMatchLastDirForSearching = Nothing
            If SafeDirectoryExists(Dir) Then
                FindFileMatch_tmpfiles = Directory.GetFiles(Dir)
                For I = 0 To Ubound(FindFileMatch_tmpfiles)
                    FindFileMatch_tmpfiles(I) = Path.GetFileName(FindFileMatch_tmpfiles(I).ToLower)
                Next
                If UBound(FindFileMatch_tmpfiles) > 0 Then
                    Array.Sort(FindFileMatch_tmpfiles)
                End If
            Else
                FindFileMatch_tmpfiles = New String() {}
            End If


            ' This path appends to the three lists and rebuilds the sorted name arrays but does
            ' not touch the two dictionaries. FindFileExists therefore still lists the directory
            ' on its own first call for it.
            ArrFileMatchFiles.Add(FindFileMatch_tmpfiles)
            Dim Files() As String = New String(UBound(FindFileMatch_tmpfiles)) {}
            For I = 0 To UBound(FindFileMatch_tmpfiles)
                Files(I) = Replace(Path.GetExtension(FindFileMatch_tmpfiles(I)), ".", "") + "|" + Replace(ToAlphaNumeirc(Path.GetFileNameWithoutExtension(FindFileMatch_tmpfiles(I))), "the", "") + Chr(0) + FindFileMatch_tmpfiles(I)
            Next
            Array.Sort(Files)
            ArrFileMatchFilesForSearching.Add(Files)
            ArrFileMatchNames.Add(Dir + "|")
            ArrFileMatchNamesStr = CType(ArrFileMatchNames.ToArray(GetType(System.String)), String())
            ReDim ArrFileMatchNamesStrIndex(UBound(ArrFileMatchNamesStr))
            For I = 0 To UBound(ArrFileMatchNamesStr)
                ArrFileMatchNamesStrIndex(I) = ArrFileMatchNamesStr(I) + Chr(0) + "00" + I.ToString + Chr(0) + Dir
            Next
            Array.Sort(ArrFileMatchNamesStr)
            Array.Sort(ArrFileMatchNamesStrIndex)
            ReDim ArrFileMatchNamesIndex((UBound(ArrFileMatchNamesStr)))
            For I = 0 To UBound(ArrFileMatchNamesStr)
                ArrFileMatchNamesIndex(I) = CType(Split(ArrFileMatchNamesStrIndex(I), Chr(0))(1), Int32)
            Next
            If UBound(Files) < 0 Then Return False
            Ext = Replace(LCase(Ext), ".", "")
            fileWoExt = Ext + "|" + Replace(ToAlphaNumeirc(fileWoExt), "the", "")
            Dim NewArLoc As Integer = Array.BinarySearch(Files, fileWoExt)
            If NewArLoc >= 0 Then
                Result = Dir + "\" + Split(Files(NewArLoc), Chr(0))(1)
                Return True
            Else
                If ((Not NewArLoc) <= UBound(Files)) Then
                    If Files((Not NewArLoc)).StartsWith(fileWoExt) Then
                        Result = Dir + "\" + Split(Files((Not NewArLoc)), Chr(0))(1)
                        Return True
                    End If
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Lowercases S and keeps only the ASCII letters a to z and the digits 0 to 9, so "Game-2!"
    ''' gives "game2" and "Café" gives "caf". If nothing survives, the lowercased input is returned
    ''' unchanged, so "???" stays "???" and the key does not collapse to an empty string.
    ''' </summary>
    Private Function ToAlphaNumeirc(ByVal S As String) As String
        Dim tmpStr As String
        Dim ast, zst, ans, nns As Integer
        ast = Asc("a") - 1
        zst = Asc("z") + 1
        ans = Asc("0") - 1
        nns = Asc("9") + 1
        tmpStr = ""
        S = LCase(S)
        Dim ONStr As Integer = 0
        For I As Integer = 1 To Len(S)
            ONStr = Asc(S.Substring(I - 1, 1))
            ' AndAlso binds tighter than OrElse, so the test reads as (letter range) OrElse (digit
            ' range). Each bound lies one outside its range, hence the strict comparisons.
            If ONStr > ast AndAlso ONStr < zst OrElse ONStr > ans AndAlso ONStr < nns Then tmpStr += Chr(ONStr)
        Next
        If tmpStr = "" Then
            Return S
        Else
            Return tmpStr
        End If
    End Function
    Public Function FindFile(ByVal Dir As String, ByVal S As String, ByVal S_Stripped As String, ByVal Extension As String) As String
        Return FindFile(Dir, S, S_Stripped, Extension, False)
    End Function
    ''' <summary>
    ''' Looks for media named S in Dir, in this order: exact S; then, when file matching is on and
    ''' ExactOnly is False, a fuzzy match of S, an exact S_Stripped, and a fuzzy S_Stripped. Within
    ''' each stage, extensions are tried in list order, and the first hit is returned as a path, or
    ''' an empty string if none. With ".mp4;.f4v", an exact "game.f4v" wins over a fuzzy "game
    ''' 2.mp4".
    ''' </summary>
    Public Function FindFile(ByVal Dir As String, ByVal S As String, ByVal S_Stripped As String, ByVal _Extension As String, ByVal ExactOnly As Boolean) As String

        ' Dir is lowercased and given a trailing backslash, so the concatenated paths below match
        ' the cache's lowercase keys.
        Dir = Dir.ToLower()
        If Right(Dir, 1) <> "\" Then Dir = Dir + "\"
        S = LCase(S)
        S_Stripped = LCase(S_Stripped)
        Dim _Extensions As String() = Split(LCase(_Extension), ";")
        'check exact file match
        S = ReplaceInvalidFileChars(S)
        For Each str As String In _Extensions
            If FindFileExists(Dir + S + str) Then Return Dir + S + str
        Next

        If EnableFileMatching = False Then Return ""
        If ExactOnly = True Then Return ""
        S_Stripped = ReplaceInvalidFileChars(S_Stripped)

        Dim tmpresult As String
        'check close match
        For Each _Str As String In _Extensions
            If FindFileMatch(Dir, S, _Str, tmpresult) Then Return tmpresult
        Next
        'check exact stripped
        For Each str As String In _Extensions
            If FindFileExists(Dir + S_Stripped + str) Then Return Dir + S_Stripped + str
        Next
        'check close match stripped
        For Each str As String In _Extensions
            If FindFileMatch(Dir, Trim(S_Stripped), str, tmpresult) Then Return tmpresult
        Next
        Return ""
    End Function
    Public Function SafeDirectoryExists(ByVal Dir As String) As Boolean
        Try
            If Directory.Exists(Dir) Then Return True
        Catch : End Try
        Return False
    End Function
    ''' <summary>
    ''' Recursive file listing. filePattern may hold several ";"-separated patterns, and empty
    ''' patterns mean "*.*". A Nothing filePattern adds no files but still recurses. A dirPattern
    ''' matching "*ystem volume*" makes the function return Nothing. Inside a folder whose path
    ''' matches it, files are listed but subfolders are not entered. doesleep pauses 10 ms per
    ''' pattern and per subfolder at the top level; recursive calls pass False.
    ''' </summary>
    Public Function GetAllFiles(ByVal dirInfo As String, ByVal dirPattern As String, ByVal filePattern As String, Optional ByVal incdirs As Boolean = True, Optional ByVal doesleep As Boolean = False) As String()
        Dim FileList As New ArrayList
        If Not (LCase(dirPattern) Like "*ystem volume*") Then
            If LCase(dirInfo) Like "*ystem volume*" Then incdirs = False
            Dim hasDirPattern As Boolean = dirPattern IsNot Nothing
            Dim hasFilePattern As Boolean = filePattern IsNot Nothing
            If hasDirPattern AndAlso dirPattern.Length = 0 Then dirPattern = "*.*"
            If hasFilePattern AndAlso filePattern.Length = 0 Then filePattern = "*.*"
            If hasFilePattern Then
                For Each pattern As String In filePattern.Split(";"c)
                    If doesleep Then Thread.Sleep(10)
                    ' A pattern containing "[" is listed with "[" turned into the "?" wildcard,
                    ' then filtered with Like, where "[[]" matches a literal "[". "game[1].png"
                    ' fetches "game?1].png" candidates and keeps names that have "[" at that spot.
                    If InStr(pattern, "[") > 0 Then
                        Dim foundFiles As String() = Directory.GetFiles(dirInfo, Replace(pattern, "[", "?"))
                        pattern = Replace(pattern, "[", "[[]")
                        For Each foundFile As String In foundFiles
                            If LCase(Mid(foundFile, InStrRev(foundFile, "\") + 1)) Like LCase(pattern) Then
                                FileList.Add(foundFile)
                            End If
                        Next
                    Else
                        FileList.AddRange(Directory.GetFiles(dirInfo, pattern))
                    End If
                Next
            End If
            If incdirs Then
                For Each subDir As String In Directory.GetDirectories(dirInfo, dirPattern)
                    If doesleep Then Thread.Sleep(10)
                    FileList.AddRange(GetAllFiles(subDir, dirPattern, filePattern, True, False))
                Next
            End If
            Return CType(FileList.ToArray(GetType(String)), String())
        End If
    End Function
    ''' <summary>
    ''' Fills lblMissing with the media categories that have no file under either the ROM name or
    ''' the game name. Most categories check the video folder first and fall back to the image
    ''' folder. Each lookup uses FindFile with the full name and then a stripped name. Lookups go
    ''' through the file-match cache, so files added after a folder was cached appear only after the
    ''' cache is emptied.
    ''' </summary>
    Public Sub ValidateGame(ByVal rom As String, ByVal game As String, ByVal ref As UserControl1)
        Dim StrippedRom As String = rom
        Dim StrippedGame As String = game
        ' A stripped name stops before the first "(" or "[" unless that is the first character.
        ' "Game (Acme 1990) [v2]" becomes "Game", while "(Test)" is left as is.
        If InStr(StrippedRom, "(") > 1 Then StrippedRom = Trim(Mid(StrippedRom, 1, InStr(StrippedRom, "(") - 1))
        If InStr(StrippedRom, "[") > 1 Then StrippedRom = Trim(Mid(StrippedRom, 1, InStr(StrippedRom, "[") - 1))
        If InStr(StrippedGame, "(") > 1 Then StrippedGame = Trim(Mid(StrippedGame, 1, InStr(StrippedGame, "(") - 1))
        If InStr(StrippedGame, "[") > 1 Then StrippedGame = Trim(Mid(StrippedGame, 1, InStr(StrippedGame, "[") - 1))
        Dim Missing As String = ""
        ' The wheel is judged by whether a preview image is loaded, not by searching the disk.
        If ref.PictureBox1.Image Is Nothing Then
            Missing += "Wheel, "
        End If
        Dim FoundFile As String = ""
        Dim MediaDir As String
        Dim TablePrefix As String = "Table"
        ' DesktopMode switches the playfield check to the Desktop variants of the table folders.
        If DesktopMode Then
            MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\" & TablePrefix & " Videos Desktop\"
            FoundFile = FindFile(MediaDir, rom, StrippedRom, ".mp4;.f4v")
            If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".mp4;.f4v")
            If FoundFile = "" Then
                MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\" & TablePrefix & " Images Desktop\"
                FoundFile = FindFile(MediaDir, rom, StrippedRom, ".png;.jpg")
                If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".png;.jpg")
                If FoundFile = "" Then Missing += "Playfield, "
            End If
        Else
            MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\" & TablePrefix & " Videos\"
            FoundFile = FindFile(MediaDir, rom, StrippedRom, ".mp4;.f4v")
            If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".mp4;.f4v")
            If FoundFile = "" Then
                MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\" & TablePrefix & " Images\"
                FoundFile = FindFile(MediaDir, rom, StrippedRom, ".png;.jpg")
                If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".png;.jpg")
                If FoundFile = "" Then Missing += "Playfield, "
            End If
        End If

        MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\Backglass Videos\"
        FoundFile = FindFile(MediaDir, rom, StrippedRom, ".mp4;.f4v")
        If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".mp4;.f4v")
        If FoundFile = "" Then
            MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\Backglass Images\"
            FoundFile = FindFile(MediaDir, rom, StrippedRom, ".png;.jpg")
            If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".png;.jpg")
            If FoundFile = "" Then Missing += "Backglass, "
        End If

        MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\" & TablePrefix & " Audio\"
        FoundFile = FindFile(MediaDir, rom, StrippedRom, ".mp3;.ogg;.wav")
        If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".mp3;.ogg;.wav")
        If FoundFile = "" Then Missing += "Audio, "

        MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\Launch Audio\"
        FoundFile = FindFile(MediaDir, rom, StrippedRom, ".mp3;.ogg;.wav")
        If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".mp3;.ogg;.wav")
        If FoundFile = "" Then Missing += "Launch Audio, "

        ' Flyer fronts and instruction cards are looked up in shared folders rather than
        ' per-system ones.
        MediaDir = ApplicationStartupPath & "\MEDIA\Flyer Images\Front"
        FoundFile = FindFile(MediaDir, rom, StrippedRom, ".png;.jpg")
        If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".png;.jpg")
        If FoundFile = "" Then Missing += "Flyer, "

        MediaDir = ApplicationStartupPath & "\MEDIA\Instruction Cards"
        FoundFile = FindFile(MediaDir, rom, StrippedRom, ".png;.swf")
        If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".png;.swf")
        If FoundFile = "" Then Missing += "Instructions, "

        MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\DMD Videos\"
        FoundFile = FindFile(MediaDir, rom, StrippedRom, ".mp4;.f4v")
        If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".mp4;.f4v")
        If FoundFile = "" Then
            MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\DMD Images\"
            FoundFile = FindFile(MediaDir, rom, StrippedRom, ".png;.jpg")
            If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".png;.jpg")
            If FoundFile = "" Then Missing += "DMD, "
        End If

        MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\Topper Videos\"
        FoundFile = FindFile(MediaDir, rom, StrippedRom, ".mp4;.f4v")
        If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".mp4;.f4v")
        If FoundFile = "" Then
            MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\Topper Images\"
            FoundFile = FindFile(MediaDir, rom, StrippedRom, ".png;.jpg")
            If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".png;.jpg")
            If FoundFile = "" Then Missing += "Topper, "
        End If

        MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\FullDMD Videos\"
        FoundFile = FindFile(MediaDir, rom, StrippedRom, ".mp4;.f4v")
        If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".mp4;.f4v")
        If FoundFile = "" Then
            MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\FullDMD Images\"
            FoundFile = FindFile(MediaDir, rom, StrippedRom, ".png;.jpg")
            If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".png;.jpg")
            If FoundFile = "" Then Missing += "FullDMD, "
        End If

        ' The colour switch picks the folder for both the video check and the image fallback,
        ' matching where ImportFile_ sends real-DMD imports.
        If XDMD_EnableColor Then
            MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\Real DMD Color Videos\"
        Else
            MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\Real DMD Videos\"
        End If
        FoundFile = FindFile(MediaDir, rom, StrippedRom, ".mp4;.f4v;.avi")
        If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".mp4;.f4v;.avi")
        If FoundFile = "" Then
            If XDMD_EnableColor Then
                MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\Real DMD Color Images\"
            Else
                MediaDir = ApplicationStartupPath & "\MEDIA\" & LastSysSection & "\Real DMD Images\"
            End If
            FoundFile = FindFile(MediaDir, rom, StrippedRom, ".png;.jpg")
            If FoundFile = "" Then FoundFile = FindFile(MediaDir, game, StrippedGame, ".png;.jpg")
            If FoundFile = "" Then Missing += "Real DMD, "
        End If

        ' Each entry ends with ", ", so the last two characters are cut: "Wheel, Audio, " becomes
        ' "Missing: Wheel, Audio".
        If Len(Missing) > 2 Then
            ref.lblMissing.Text = "Missing: " & Mid(Missing, 1, Len(Missing) - 2)
        Else
            ref.lblMissing.Text = "Missing: None"
        End If
    End Sub
    ''' <summary>
    ''' Deletes a folder tree as far as it can. File attributes are reset to Normal, clearing
    ''' read-only, before deletion; subfolders are handled recursively; and the folder itself is
    ''' removed once no subfolders remain. Errors are ignored at each step, so a locked file stays
    ''' and keeps its folder alive.
    ''' </summary>
    Private Sub DeleteDirectory(ByVal Dir As String)
        If SafeDirectoryExists(Dir) Then
            Dim fsi As String
            For Each fsi In Directory.GetFiles(Dir)
                Try : File.SetAttributes(fsi, FileAttributes.Normal) : Catch : End Try
                Try : File.Delete(fsi) : Catch : End Try
            Next

            Try
                For Each fsi In Directory.GetDirectories(Dir)
                    DeleteDirectory(fsi)
                    Try
                        'try to delete the directories in this directory
                        For Each fsi2 In Directory.GetDirectories(Dir)
                            DeleteDirectory(fsi2)
                        Next
                    Catch
                    End Try
                Next
            Catch
            End Try
            ' Directory.Delete without the recursive flag fails while files remain, and that
            ' failure is swallowed.
            Try
                If UBound(System.IO.Directory.GetDirectories(Dir)) < 0 Then
                    Try
                        Directory.Delete(Dir)
                    Catch
                    End Try
                End If
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Runs the extractor from the startup folder with ExtractFolder as the working directory, so
    ''' output lands there. DontExtractPaths selects the e command instead of x; -y answers prompts
    ''' with yes and -bd turns off the progress indicator. True means the process started and
    ''' exited, whatever its exit code. False means starting it threw.
    ''' </summary>
    Private Function Extract7ZIP(ByVal SrcFile As String, ByVal ExtractFolder As String, ByVal DontExtractPaths As Boolean) As Boolean
        'extracts 7zip or rar files
        Dim tmpProcess As New Process()
        Try
            tmpProcess.StartInfo.WorkingDirectory = ExtractFolder
            If DontExtractPaths Then
                tmpProcess.StartInfo.Arguments = "e -bd -y " + Chr(34) + SrcFile + Chr(34)
            Else
                tmpProcess.StartInfo.Arguments = "x -bd -y " + Chr(34) + SrcFile + Chr(34)
            End If
            tmpProcess.StartInfo.FileName = ApplicationStartupPath + "\7za.exe"
            tmpProcess.StartInfo.CreateNoWindow = True
            tmpProcess.StartInfo.UseShellExecute = True
            tmpProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            tmpProcess.Start()
            tmpProcess.WaitForExit()
            Return True
        Catch
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Case-insensitive test against "true", "on", "yes" and "1". No trimming or quote removal is
    ''' done, so " true" or a quoted value yields False.
    ''' </summary>
    Private Function IsON(ByVal strng As String) As Boolean
        'checks if a string describes an on setting, eg, true, on, 1, "true", etc.
        Dim strng2 As String
        strng2 = LCase(strng)
        If strng2 = "true" OrElse strng2 = "on" OrElse strng2 = "yes" OrElse strng2 = "1" Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Starts Exe in WorkingPath with Params, hides the window if requested, and waits when
    ''' WaitForExit is True. The same Process object is returned whether or not Start succeeded,
    ''' because a start failure is swallowed.
    ''' </summary>
    Private Function LaunchProcess(ByVal WorkingPath As String, ByVal Exe As String, ByVal Hide As Boolean, ByVal Params As String, ByVal WaitForExit As Boolean) As Process
        Dim tmpProcess As New Process()
        tmpProcess.StartInfo.WorkingDirectory = WorkingPath
        tmpProcess.StartInfo.FileName = Exe
        tmpProcess.StartInfo.Arguments = Params
        If Hide Then tmpProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        Try
            tmpProcess.Start()
            If WaitForExit Then
                tmpProcess.WaitForExit()
            Else
                Return tmpProcess
            End If
            Return tmpProcess
        Catch
        End Try
        Return tmpProcess
    End Function
    ''' <summary>
    ''' Case-insensitive replace. It finds the text in a lowercased copy, takes it with its actual
    ''' casing, and Replace swaps every occurrence with exactly that casing; the loop repeats for
    ''' other casings. "Videos LITE and Lite" with " lite" gives "Videos and Lite" after the first
    ''' pass and "Videos and" after the second.
    ''' </summary>
    Private Function ReplaceAllCase(ByVal s As String, ByVal find As String, ByVal rep As String) As String
        Dim LoopCount As Integer = 0
        Do While InStr(LCase(s), LCase(find)) > 0
            LoopCount += 1
            Dim FoundPos As Integer = InStr(LCase(s), LCase(find))
            Dim FoundStr As String = Mid(s, FoundPos, Len(find))
            s = Replace(s, FoundStr, rep)
            ' The 5000-pass cap ends the loop when rep itself contains find ignoring case, such as
            ' replacing "images" with "IMAGES", which would otherwise keep matching.
            If LoopCount > 5000 Then Exit Do
        Loop
        Return s
    End Function
    ''' <summary>
    ''' Asks the front-end executable to create videos for the game in Ref and waits for it to exit,
    ''' then validates the game again. Before that it makes sure pending edits are saved and the
    ''' system reloaded, and checks that the required encoder executable is present in the
    ''' application folder.
    ''' </summary>
    Public Sub CreateVideos(ByVal Ref As UserControl1)
        Dim DoROM As String = Ref.txtGame.Text
        Dim DoWithAndWithoutROM As String = Ref.txtDesc.Text
        Dim LoadSystemName As String

        ' If LoseChangeMade or CheckAndSaveChanges returns False, the operation is cancelled.
        ' Otherwise the selected system is reloaded, using one DropSystem.SelectedIndex for
        ' ArrSystemNames, the DropSystem items and ArrCustomSystemNames.
        If ChangesMade = True Or ChangesMadeNotComplete = True Then
            If Form1.LoseChangeMade(False) = False Then Exit Sub
            If Form1.CheckAndSaveChanges(False) = False Then Exit Sub
            Form1.LoadSystem(Form1.ArrSystemNames(Form1.DropSystem.SelectedIndex).ToString(), Form1.DropSystem.Items(Form1.DropSystem.SelectedIndex).ToString(), Form1.ArrCustomSystemNames(Form1.DropSystem.SelectedIndex).ToString, False)
        End If
        If File.Exists(ApplicationStartupPath + "\ffmpeg.exe") = False Then
            MsgBox("ffmpeg.exe not found. To use this feature please place ffmpeg.exe in the application folder.", MsgBoxStyle.Exclamation, "ffmpeg.exe not found.")
            Exit Sub
        End If

        LoadSystemName = Form1.ArrSystemNames(Form1.DropSystem.SelectedIndex).ToString()

        ' Yes passes True as the overwrite argument, No passes False, and Cancel does nothing.
        Dim Answer As MsgBoxResult = MsgBox("Do you wish to overwrite existing videos if they exist?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Create Video?")


        If Answer <> MsgBoxResult.Cancel Then
            Dim overwriteExisting As Boolean = False
            If Answer = MsgBoxResult.Yes Then overwriteExisting = True

            Dim sw As StreamWriter = IO.File.CreateText(ApplicationStartupPath + "\tmplaunch.bat")

            sw.WriteLine(Mid(ApplicationStartupPath, 1, 2))
            sw.WriteLine("cd " + Chr(34) + ApplicationStartupPath + Chr(34))
            sw.WriteLine(Chr(34) + ApplicationStartupPath + "\pinballx.exe" + Chr(34) + " -createvideos " + Chr(34) + IO.Path.GetFileName(DoROM) + Chr(34) + " " + Chr(34) + DoWithAndWithoutROM + Chr(34) + " " + Chr(34) + LoadSystemName + Chr(34) + " " + overwriteExisting.ToString())
            sw.Flush()
            sw.Close()
            sw.Dispose()
            Try
                Dim Process As New Process()
                Process.StartInfo.WorkingDirectory = ApplicationStartupPath
                Process.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                ' Quotes are stripped from the ROM file name and the description so they cannot
                ' break the argument quoting, and the ROM path is reduced to its file name.
                ' Example: -createvideos "game.dat" "Space Game (Acme 1990)" "SystemName" True.
                Process.StartInfo.Arguments = "-createvideos " + Chr(34) + Replace(IO.Path.GetFileName(DoROM), Chr(34), "") + Chr(34) + " " + Chr(34) + Replace(DoWithAndWithoutROM, Chr(34), "") + Chr(34) + " " + Chr(34) + LoadSystemName + Chr(34) + " " + overwriteExisting.ToString()

                Process.StartInfo.FileName = "pinballx.exe"
                Try
                    Process.Start()
                    ' WaitForExit blocks the UI thread until the front end closes; a start failure
                    ' is reported in a message box.
                    Process.WaitForExit()
                Catch ex As Exception
                    MsgBox("pinballx.exe could not be started: " & ex.Message, MsgBoxStyle.Exclamation, "Create video")
                End Try
                Try
                    Process.Dispose()
                Catch

                End Try
                Try
                    Process = Nothing
                Catch
                End Try


            Catch
            End Try
            Try
                IO.File.Delete(ApplicationStartupPath + "\tmplaunch.bat")
            Catch
            End Try
            ' lblMissing is refreshed after the front end exits, reading through the file-match
            ' cache as it stands.
            ValidateGame(Ref.txtGame.Text, Ref.txtDesc.Text, Ref)
        End If
    End Sub

    ''' <summary>
    ''' Returns the input unchanged when Path.GetFileName throws, for example on characters the path
    ''' API rejects.
    ''' </summary>
    Public Function SafeGetFilename(ByVal s As String) As String
        Try
            Return Path.GetFileName(s)
        Catch
        End Try
        Return s
    End Function

    ''' <summary>
    ''' Runs the front-end executable with -launch, the ROM file name and the system name, waits for
    ''' it to close, then revalidates the game. Pending edits are saved and the system reloaded
    ''' first, as in CreateVideos.
    ''' </summary>
    Public Sub LaunchFile(ByVal Ref As UserControl1)
        Dim DoROM As String = Ref.txtGame.Text
        Dim DoWithAndWithoutROM As String = Ref.txtDesc.Text

        Dim LoadSystemName As String

        If ChangesMade = True Or ChangesMadeNotComplete = True Then
            If Form1.LoseChangeMade(False) = False Then Exit Sub
            If Form1.CheckAndSaveChanges(False) = False Then Exit Sub
            Form1.LoadSystem(Form1.ArrSystemNames(Form1.DropSystem.SelectedIndex).ToString(), Form1.DropSystem.Items(Form1.DropSystem.SelectedIndex).ToString(), Form1.ArrCustomSystemNames(Form1.DropSystem.SelectedIndex).ToString, False)
        End If

        LoadSystemName = Form1.ArrSystemNames(Form1.DropSystem.SelectedIndex).ToString()


        Dim sw As StreamWriter = IO.File.CreateText(ApplicationStartupPath + "\tmplaunch.bat")

        sw.WriteLine(Mid(ApplicationStartupPath, 1, 2))
        sw.WriteLine("cd " + Chr(34) + ApplicationStartupPath + Chr(34))
        sw.WriteLine(Chr(34) + ApplicationStartupPath + "\pinballx.exe" + Chr(34) + " -launch " + Chr(34) + IO.Path.GetFileName(DoROM) + Chr(34) + " " + Chr(34) + LoadSystemName + Chr(34))
        sw.Flush()
        sw.Close()
        sw.Dispose()
        Try
            Dim Process As New Process()
            Process.StartInfo.WorkingDirectory = ApplicationStartupPath
            Process.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            ' Example arguments: -launch "game.dat" "SystemName", with quotes removed from the ROM
            ' file name.
            Process.StartInfo.Arguments = "-launch " + Chr(34) + Replace(IO.Path.GetFileName(DoROM), Chr(34), "") + Chr(34) + " " + Chr(34) + LoadSystemName + Chr(34)
            Process.StartInfo.FileName = "pinballx.exe"
            Try
                Process.Start()
                Process.WaitForExit()
            Catch ex As Exception
                MsgBox("pinballx.exe could not be started: " & ex.Message, MsgBoxStyle.Exclamation, "Launch")
            End Try
            Try
                Process.Dispose()
            Catch
            End Try
            Try
                Process = Nothing
            Catch
            End Try

        Catch
        End Try
        Try
            IO.File.Delete(ApplicationStartupPath + "\tmplaunch.bat")
        Catch
        End Try
        ValidateGame(Ref.txtGame.Text, Ref.txtDesc.Text, Ref)
    End Sub
    ''' <summary>
    ''' Lets the user pick a game on Form2 and copies its details into Ref. SelecteFile then holds
    ''' an index into IPDBList as text, with "" or "-1" meaning no choice. The description is built
    ''' as "Name (Manufacturer Year)", e.g. "Space Game (Acme 1990)".
    ''' </summary>
    Public Sub LoadDescriptions_(ByVal Ref As UserControl1)
        Form2.loadform(False, False, False, True, False)
        Form2.ShowDialog()
        If SelecteFile <> "" AndAlso SelecteFile <> "-1" Then
            Dim info As IPDBGameInfo = IPDBList(CInt(SelecteFile))
            Ref.txtDesc.Text = info.Name & " (" & info.Manufacturer & " " & info.Year & ")"
            Ref.txtManu.Text = info.Manufacturer
            Ref.txtType.Text = info.GameType
            Ref.txtYear.Text = info.Year
        End If
    End Sub
    ''' <summary>
    ''' After a pick on Form2, SelecteFile is compared with VPinMAMEList. The text after "--||==" in
    ''' the entry at the same index of VPinMAMEListInternal becomes the button caption, so
    ''' "a--||==b" gives "b". The two arrays are parallel by index.
    ''' </summary>
    Public Sub LoadRom(ByVal Ref As UserControl1)
        Form2.loadform(False, False, False, False, True)
        Form2.ShowDialog()
        If SelecteFile <> "" Then
            For I As Int32 = 0 To Ubound(VPinMAMEList)
                If SelecteFile = VPinMAMEList(I) Then
                    Ref.cmdROM.Text = Split(VPinMAMEListInternal(I), "--||==")(1)
                    Exit Sub
                End If
            Next
        End If
        ' Reached when nothing was picked or nothing matched. If ClearFile is set, the caption
        ' goes back to "ROM" and the flag is reset.
        If ClearFile = True Then
            Ref.cmdROM.Text = "ROM"
            ClearFile = False
        End If
    End Sub
    Public LastSys As String
    Public LastSysFolderName As String
    Public LastSysIndex As Int32
    ''' <summary>
    ''' Names the system's media subfolder (Media\&lt;section&gt;\...), forms the first part of
    ''' remote folder names, and is matched against INI Name values. LastSysIniSection is the INI
    ''' section read for SystemType.
    ''' </summary>
    Public LastSysSection As String
    Public LastSysIniSection As String
    Public Form1Ref As Form1
    Public ChangesMade As Boolean
    Public ChangesMadeNotComplete As Boolean
    ''' <summary>
    ''' Checked after each asset in the batch loop of ImportFile_; when True the loop stops.
    ''' </summary>
    Public BandWidthExceeded As Boolean
    Public INI As inireadernet
    ''' <summary>
    ''' Imports a table, a backglass (.directb2s or .exe) or a ROM zip into the folder configured
    ''' for the current system. A table or backglass may arrive inside a zip, rar or 7z archive,
    ''' which is extracted flat into a temp folder and searched for the first suitable file. A table
    ''' import also copies same-named backglass files beside it, and tries to identify the game in
    ''' IPDBListByRating when its metadata fields are empty.
    ''' </summary>
    Public Sub ImportTableOrB2s(ByVal Ref As UserControl1, ByVal DoB2S As Boolean, ByVal DoROM As Boolean)
        Form1Ref.OpenFileDialog1.Title = "Import "

        Dim tmpstr As String = ""
        If DoB2S = True Then
            Form1Ref.OpenFileDialog1.Title += "Direct B2S"
            tmpstr = "Direct B2S"
            Form1Ref.OpenFileDialog1.Filter = "Direct B2S Files (*.directb2s;*.exe;*.zip;*.rar;*.7z)|*.directb2s;*.exe;*.zip;*.rar;*.7z"
        ElseIf DoROM = True Then
            Form1Ref.OpenFileDialog1.Title += "Visual PinMAME ROM"
            tmpstr = "Visual PinMAME ROM"
            Form1Ref.OpenFileDialog1.Filter = "Visual PinMAME ROM (*.zip)|*.zip"
        Else
            Form1Ref.OpenFileDialog1.Title += "Visual Pinball Table"
            tmpstr = "Visual Pinball Table"
            Form1Ref.OpenFileDialog1.Filter = "Visual Pinball Tables (*.vpt;*.vpx;*.zip;*.rar;*.7z)|*.vpt;*.vpx;*.zip;*.rar;*.7z"
        End If
        Form1Ref.OpenFileDialog1.FileName = ""
        If Form1Ref.OpenFileDialog1.ShowDialog = DialogResult.Cancel Then Exit Sub
        Dim DesTarget As String = ""
        Try
            If File.Exists(Form1Ref.OpenFileDialog1.FileName) = False Then Exit Sub
            Dim Ext As String = LCase(Replace(IO.Path.GetExtension(Form1Ref.OpenFileDialog1.FileName), ".", ""))
            ' Files already of the wanted type are used directly. ROM mode takes the zip itself as
            ' the ROM, so archives are unpacked only for tables and backglasses.
            If DoB2S = True Then
                If Ext = "directb2s" Or Ext = "exe" Then
                    DesTarget = Form1Ref.OpenFileDialog1.FileName
                End If
            ElseIf DoROM = True Then
                If Ext = "zip" Then
                    DesTarget = Form1Ref.OpenFileDialog1.FileName
                End If
            Else
                If Ext = "vpt" Or Ext = "vpx" Then
                    DesTarget = Form1Ref.OpenFileDialog1.FileName
                End If
            End If

            If DesTarget = "" And DoROM = False Then
                If Ext = "rar" OrElse Ext = "7z" OrElse Ext = "zip" Then
                    'if an archive, find and copy its contents if its contents exist.
                    Directory.SetCurrentDirectory(ApplicationStartupPath)
                    ' The current directory was moved to the startup folder first, because Windows
                    ' does not delete a directory that is a process's current directory. The
                    ' extractor then runs with the temp folder as current directory so its output
                    ' lands there.
                    DeleteDirectory(Path.GetTempPath() + "Unzipped7-Zip")
                    Try
                        System.IO.Directory.CreateDirectory(Path.GetTempPath() + "Unzipped7-Zip")
                    Catch : End Try
                    Directory.SetCurrentDirectory(Path.GetTempPath() + "Unzipped7-Zip")
                    ' Shell with Wait True and timeout -1 blocks until the extractor exits; the e
                    ' command extracts without folder structure.
                    Shell(Chr(34) + ApplicationStartupPath + "\7za.exe" + Chr(34) + " e -bd -y  " + Chr(34) + Replace(Form1Ref.OpenFileDialog1.FileName, Chr(133), "?") + Chr(34), AppWinStyle.Hide, True, -1)
                    Directory.SetCurrentDirectory(ApplicationStartupPath)
                    Dim FileList() As FileSystemInfo = GetAllFileSystemInfos(Path.GetTempPath() + "Unzipped7-Zip", "*.*", "*.*", True)
                    ' Backglasses prefer a .directb2s found anywhere in the archive over an .exe,
                    ' hence the two passes. Tables take the first .vpt or .vpx.
                    If DoB2S = True Then
                        For Each Fi As FileSystemInfo In FileList
                            If Not (TypeOf Fi Is DirectoryInfo) Then
                                If LCase(Replace(Path.GetExtension(Fi.FullName), ".", "")) = "directb2s" Then
                                    DesTarget = Fi.FullName
                                    Exit For
                                End If
                            End If
                        Next
                        If DesTarget = "" Then
                            For Each Fi As FileSystemInfo In FileList
                                If Not (TypeOf Fi Is DirectoryInfo) Then
                                    If LCase(Replace(Path.GetExtension(Fi.FullName), ".", "")) = "exe" Then
                                        DesTarget = Fi.FullName
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    Else
                        For Each Fi As FileSystemInfo In FileList
                            If Not (TypeOf Fi Is DirectoryInfo) Then
                                Dim tmpstr2 As String = LCase(Replace(Path.GetExtension(Fi.FullName), ".", ""))
                                If tmpstr2 = "vpt" OrElse tmpstr2 = "vpx" Then
                                    DesTarget = Fi.FullName
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
            End If

            If DesTarget <> "" Then
                Dim LoadSystemIniSection As String
                ' Two built-in system names map to an INI section that is the name without spaces.
                ' Other systems are found by scanning sections System_1 to System_40 for a
                ' matching Name value.
                If LCase(LastSysSection) = "visual pinball" OrElse LCase(LastSysSection) = "future pinball" Then
                    LoadSystemIniSection = Replace(LastSysSection, " ", "")
                Else
                    Dim tmpint As Int32
                    For tmpint = 1 To 40
                        If INI.ReadString("System_" + tmpint.ToString, "Name", "") = LastSysSection Then
                            LoadSystemIniSection = "System_" + tmpint.ToString : Exit For
                        End If
                    Next
                End If
                Dim TablePath As String = INI.ReadString(LoadSystemIniSection, "TablePath", "")
                ' ROMs go to VPinMAMERomPath2 instead of the system's table path.
                If DoROM = True Then
                    TablePath = VPinMAMERomPath2
                End If


                ' If the target folder does not exist, nothing is copied and no message is shown.
                If SafeDirectoryExists(TablePath) Then
                    Dim DesFileNoPath As String = Path.GetFileName(DesTarget)
                    Dim DesFileWoExt As String = Path.GetFileNameWithoutExtension(DesTarget)
                    If DoB2S = True Then
                        ' A backglass takes the game's file name when one is set: game "mygame"
                        ' and "download.directb2s" give "mygame.directb2s".
                        If Ref.txtGame.Text <> "" Then
                            DesFileNoPath = ReplaceInvalidFileChars(Ref.txtGame.Text) + IO.Path.GetExtension(DesTarget)
                        End If
                    End If
                    If File.Exists(TablePath + "\" + DesFileNoPath) Then
                        If MsgBox("The " + tmpstr + " already exists." & vbNewLine & vbNewLine & "Do you wish to overwrite?", MsgBoxStyle.OkCancel, "Confirm Overwrite") = MsgBoxResult.Cancel Then
                            'overwrite declined.
                            Exit Sub
                        End If
                    End If
                    File.Copy(DesTarget, TablePath + "\" + DesFileNoPath, True)
                    ' For tables, a .directb2s or .exe with the table's base name in the source
                    ' folder is copied along, overwriting without asking.
                    If DoB2S = False And DoROM = False Then
                        Dim tmpDir As String = Path.GetDirectoryName(DesTarget)
                        If File.Exists(tmpDir + "\" + DesFileWoExt + ".directb2s") Then
                            File.Copy(tmpDir + "\" + DesFileWoExt + ".directb2s", TablePath + "\" + DesFileWoExt + ".directb2s", True)
                        End If
                        If File.Exists(tmpDir + "\" + DesFileWoExt + ".exe") Then
                            File.Copy(tmpDir + "\" + DesFileWoExt + ".exe", TablePath + "\" + DesFileWoExt + ".exe", True)
                        End If
                    End If
                    If DoB2S = False And DoROM = False Then
                        Ref.txtGame.Text = DesFileWoExt
                        ' Metadata is looked up only when year, manufacturer, description and type
                        ' are all empty, so filled entries are not replaced.
                        If Ref.txtYear.Text = "" And Ref.txtManu.Text = "" And Ref.txtDesc.Text = "" And Ref.txtType.Text = "" Then
                            ' MatchStrings collects spellings of the file name to compare with
                            ' list names: as is, with underscores as spaces, cut before "(" or
                            ' "[", and then progressively cut before release markers. The cuts are
                            ' cumulative, because each test works on the previous result.
                            Dim MatchStrings As New ArrayList
                            MatchStrings.Add(DesFileWoExt)
                            MatchStrings.Add(Trim(Replace(DesFileWoExt, "_", " ")))
                            Dim tmpstr3 As String = DesFileWoExt
                            If InStr(tmpstr3, "(") > 1 Then tmpstr3 = Trim(Mid(tmpstr3, 1, InStr(tmpstr3, "(") - 1))
                            If InStr(tmpstr3, "[") > 1 Then tmpstr3 = Trim(Mid(tmpstr3, 1, InStr(tmpstr3, "[") - 1))
                            MatchStrings.Add(tmpstr3)
                            MatchStrings.Add(Trim(Replace(tmpstr3, "_", " ")))
                            ' Example: "Space_Game_VPX_v1.2" reaches the "vpx" test, which finds
                            ' it at position 12 of "space game vpx v1.2" and adds "Space Game".
                            ' The later "v1" test then sees "space game" and adds nothing. A
                            ' marker at position 1 is ignored.
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), " fs") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), " fs") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), " nightmod") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), " nightmod") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), "vpx") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), "vpx") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), "vp9") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), "vp9") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), " hd") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), " hd") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), " night") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), " night") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), " mod ") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), " mod ") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), "dof") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), "dof") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), "vp10") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), "vp10") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), "b2s") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), "b2s") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If

                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), "v0") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), "v0") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), "v1") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), "v1") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), "v2") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), "v2") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), "9.") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), "9.") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), "10.") > 1 Then
                                tmpstr3 = Trim(Mid(Trim(Replace(tmpstr3, "_", " ")), 1, InStr(Trim(Replace(LCase(tmpstr3), "_", " ")), "10.") - 1))
                                MatchStrings.Add(tmpstr3)
                            End If
                            ' A title written with a trailing ", the" gains both the plain form
                            ' and a leading "the ": "game, the" adds "game" and "the game".
                            ' ToArray() takes a snapshot, because adding to an ArrayList while
                            ' enumerating it throws.
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), ", the") > 1 Then
                                For Each str2 As String In MatchStrings.ToArray()
                                    If InStr(LCase(Trim(Replace(str2, "_", " "))), ", the") > 1 Then
                                        MatchStrings.Add(Trim(Replace(LCase(str2), ", the", "")))
                                        MatchStrings.Add(Trim("the " + Trim(Replace(LCase(str2), ", the", ""))))
                                    End If

                                Next
                            End If
                            ' A name containing "the " gains the reverse forms: "the game" adds
                            ' "game" and "game, the". Replace removes every "the " in the string,
                            ' not just a leading one.
                            If InStr(LCase(Trim(Replace(tmpstr3, "_", " "))), "the ") > 0 Then
                                For Each str2 As String In MatchStrings.ToArray()
                                    If InStr(LCase(Trim(Replace(str2, "_", " "))), "the ") > 0 Then


                                        MatchStrings.Add(Trim(Replace(LCase(str2), "the ", "")))
                                        MatchStrings.Add(Trim(Trim(Replace(LCase(str2), "the ", "")) + ", the"))
                                    End If

                                Next
                            End If
                            Dim foundGame As Boolean = False
                            Dim foundInfo As IPDBGameInfo
                            ' First pass: a variant must equal the full "Name (Manufacturer Year)"
                            ' text, ignoring case. Unfilled slots have a Nothing Name, which
                            ' equals "" in Visual Basic, so they are skipped. The first hit in
                            ' array order wins, and foundInfo keeps it.
                            For ipdbIndex As Integer = 0 To Ubound(IPDBListByRating)
                                If IPDBListByRating(ipdbIndex).Name <> "" Then
                                    foundInfo = IPDBListByRating(ipdbIndex)
                                    For Each str2 As String In MatchStrings
                                        If LCase(str2) = LCase(foundInfo.Name + " (" + foundInfo.Manufacturer + " " + foundInfo.Year + ")") Then
                                            foundGame = True : Exit For
                                        End If

                                    Next
                                    If foundGame = True Then Exit For
                                End If
                            Next
                            ' Next pass: a variant equal to the bare name, ignoring case.
                            If foundGame = False Then
                                For ipdbIndex As Integer = 0 To Ubound(IPDBListByRating)
                                    If IPDBListByRating(ipdbIndex).Name <> "" Then
                                        foundInfo = IPDBListByRating(ipdbIndex)
                                        For Each str2 As String In MatchStrings
                                            If LCase(str2) = LCase(foundInfo.Name) Then
                                                foundGame = True : Exit For
                                            End If

                                        Next
                                        If foundGame = True Then Exit For
                                    End If
                                Next
                            End If
                            If foundGame = False Then
                                For ipdbIndex As Integer = 0 To Ubound(IPDBListByRating)
                                    If IPDBListByRating(ipdbIndex).Name <> "" Then
                                        foundInfo = IPDBListByRating(ipdbIndex)
                                        For Each str2 As String In MatchStrings
                                            If LCase(str2) = LCase(foundInfo.Name) Then
                                                foundGame = True : Exit For
                                            End If

                                        Next
                                        If foundGame = True Then Exit For
                                    End If
                                Next
                            End If
                            ' This pass ignores spaces and the characters - : , . ' / \ ! on both
                            ' sides, so "Space-Game!" and "Space Game" both reduce to "spacegame".
                            If foundGame = False Then
                                For ipdbIndex As Integer = 0 To Ubound(IPDBListByRating)
                                    If IPDBListByRating(ipdbIndex).Name <> "" Then
                                        foundInfo = IPDBListByRating(ipdbIndex)
                                        For Each str2 As String In MatchStrings
                                            If LCase(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(str2, " ", ""), "-", ""), ":", ""), ",", ""), ".", ""), "'", ""), "/", ""), "\", ""), "!", "")) = LCase(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(foundInfo.Name, " ", ""), "-", ""), ":", ""), ",", ""), ".", ""), "'", ""), "/", ""), "\", ""), "!", "")) Then
                                                foundGame = True : Exit For
                                            End If

                                        Next
                                        If foundGame = True Then Exit For
                                    End If
                                Next
                            End If

                            ' Last pass puts "the" before the reduced variant, so "Game" becomes
                            ' "thegame" and matches a list name "The Game".
                            If foundGame = False Then
                                For ipdbIndex As Integer = 0 To Ubound(IPDBListByRating)
                                    If IPDBListByRating(ipdbIndex).Name <> "" Then
                                        foundInfo = IPDBListByRating(ipdbIndex)
                                        For Each str2 As String In MatchStrings
                                            Dim tmpstrs As String = "the" + LCase(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(str2, " ", ""), "-", ""), ":", ""), ",", ""), ".", ""), "'", ""), "/", ""), "\", ""), "!", ""))
                                            If tmpstrs = LCase(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(foundInfo.Name, " ", ""), "-", ""), ":", ""), ",", ""), ".", ""), "'", ""), "/", ""), "\", ""), "!", "")) Then
                                                foundGame = True : Exit For
                                            End If

                                        Next
                                        If foundGame = True Then Exit For
                                    End If
                                Next
                            End If
                            If foundGame = True Then
                                Ref.txtDesc.Text = foundInfo.Name & " (" & foundInfo.Manufacturer & " " & foundInfo.Year & ")"
                                Ref.txtManu.Text = foundInfo.Manufacturer
                                Ref.txtType.Text = foundInfo.GameType
                                Ref.txtYear.Text = foundInfo.Year
                            End If
                        End If
                    Else
                        ' Backglass and ROM imports fill the game name from the imported file only
                        ' when the field is empty.
                        If Ref.txtGame.Text = "" Then
                            Ref.txtGame.Text = DesFileWoExt
                        End If
                    End If
                End If
            End If

            ' The temp folder is removed on normal completion. The early exits above leave it for
            ' the next archive import, which deletes it before extracting. Exceptions after the
            ' dialog, including failed copies, end the import silently.
            DeleteDirectory(Path.GetTempPath() + "Unzipped7-Zip")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches the import chosen in DropImport to ImportFile, passing the asset's label, dialog
    ''' filter and media folder, then revalidates the game. The "- All Online -" entry instead runs
    ''' the online import for the items from index 1 onward, calling this method recursively with
    ''' Auto set.
    ''' </summary>
    Public Sub ImportFile_(ByVal Ref As UserControl1, ByVal Auto As Boolean, ByVal ForceNoOverWrite As Boolean)
        Dim tmpstr As String = LCase(Ref.DropImport.Items(Ref.DropImport.SelectedIndex).ToString)
        If tmpstr = LCase("- All Online -") Then
            ' A new batch starts with no overwrite answer. ForceNoOverWrite marks the question as
            ' answered while OverWriteFiles stays False, so existing files are skipped without a
            ' prompt. It also leaves the downloading panel visible after the loop.
            OverWriteFiles = False : CancelOverWriteFiles = False : SetOverWriteFiles = False
            If ForceNoOverWrite = True Then
                SetOverWriteFiles = True
            End If
            If Form1Ref.LoseChangeMade(False) = False Then Exit Sub
            If ChangesMade = True Then
                Dim result As MsgBoxResult = MsgBox("Your changes need to be saved before continuing." + vbNewLine + vbNewLine + "Do you wish to save changes?", MsgBoxStyle.YesNoCancel, "Confirm save changes")
                If result = MsgBoxResult.Cancel Then Exit Sub
                If result = MsgBoxResult.Yes Then
                    'saving the system
                    Form1Ref.SaveSystem(LastSysSection, LastSys)
                End If
                ChangesMade = False
            End If
            ' OnlineMode is written true before the login check and rewritten false if the check
            ' fails.
            INI.Write("GameListManager", "OnlineMode", "true")
            INI.Flush()
            ' Online mode needs a stored user name, a password value that decrypts, and the Login
            ' Enabled INI switch, which defaults to True when absent. If any of these fails,
            ' online mode is turned off and a message tells the user to configure it.
            Dim UserName As String = Reg.GetValueString(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "U", "").ToString
            If UserName = "" Then
                EnableOnlineMode = False
            Else
                Dim Crypt As New SYC
                Crypt.SetServiceProvider(SYC.SymmProvEnum.DES)
                Try
                    Dim DecryptedPass As String = Crypt.Decrypt(Split(Reg.GetValueString(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "pass", "").ToString, "|||EE")(0), "ENCRYPTION_KEY")
                    If IsON(INI.ReadString("Login", "Enabled", "True")) Then
                        EnableOnlineMode = True
                    Else
                        EnableOnlineMode = False
                    End If
                Catch
                    EnableOnlineMode = False
                End Try

            End If
            If EnableOnlineMode = False Then
                EnableOnlineMode = False
                INI.Write("GameListManager", "OnlineMode", "false")
                INI.Flush()
                MsgBox("Please configure RalveRix Online in the settings application to use the online media search and download feature.")
                Exit Sub
            End If
            ' The panel is shown once for the whole batch. The per-asset ImportFile calls run in
            ' auto mode and leave it visible.
            Form1Ref.PanelDownloading.Visible = True
            Form1Ref.PanelDownloading.Left = 0
            Form1Ref.PanelDownloading.Top = Form1Ref.PanelTop.Height
            Form1Ref.PanelDownloading.Width = Form1Ref.Width
            Form1Ref.PanelDownloading.Height = Form1Ref.Height - Form1Ref.PanelTop.Height
            Form1Ref.PanelDownloading.BringToFront()
            Form1Ref.PanelTop.Enabled = False
            Application.DoEvents()
            Dim i As Integer
            ' Selecting each item and calling this method again imports that asset, and DoEvents
            ' lets the selection and panel repaint in between. The loop stops when
            ' BandWidthExceeded is set or the overwrite prompt was cancelled.
            For i = 1 To Ref.DropImport.Items.Count - 1
                Ref.DropImport.SelectedIndex = i
                Application.DoEvents()
                ImportFile_(Ref, True, False)
                If BandWidthExceeded = True Then
                    Exit For
                End If
                If SetOverWriteFiles = True And CancelOverWriteFiles = True Then
                    Exit For
                End If
            Next
            If ForceNoOverWrite = False Then
                Form1Ref.PanelDownloading.Visible = False
                Form1Ref.PanelList.Visible = True
                Form1Ref.PanelTop.Enabled = True
                Form1Ref.PanelList.Enabled = True
            End If
        ElseIf tmpstr = "dmd" Then
            ' Assets are routed to an Images folder; ImportFile moves video files to the matching
            ' Videos folder by extension.
            ImportFile("DMD", "*.png;*.mp4;*.f4v", "DMD Images", Ref, False, False, Auto)
        ElseIf tmpstr = "topper" Then
            ImportFile("Topper", "*.png;*.mp4;*.f4v", "Topper Images", Ref, False, False, Auto)
        ElseIf tmpstr = "fulldmd" Then
            ' FullDMD accepts video extensions alone, so its imports land in FullDMD Videos.
            ImportFile("FullDMD", "*.mp4;*.f4v", "FullDMD Images", Ref, False, False, Auto)
        ElseIf tmpstr = "real dmd" Then
            If XDMD_EnableColor Then
                ImportFile("Real DMD", "*.png;*.mp4;*.f4v;*.avi", "Real DMD Color Images", Ref, False, False, Auto)
            Else
                ImportFile("Real DMD", "*.png;*.mp4;*.f4v;*.avi", "Real DMD Images", Ref, False, False, Auto)
            End If
        ElseIf tmpstr = "backglass" Then
            ImportFile("Backglass", "*.png;*.mp4;*.f4v", "Backglass Images", Ref, False, False, Auto)
        ElseIf tmpstr = "playfield" Then
            If DesktopMode = True Then
                ImportFile("Playfield", "*.png;*.mp4;*.f4v", "Table Images Desktop", Ref, False, False, Auto)
            Else
                ' Lite media is used when the registry value "lite" is 1 or Login UseLiteMedia is
                ' on, and the current section is one particular system name. The online branch of
                ' ImportFile then drops " Lite" from the local folder.
                If (Reg.GetValueInt(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "lite", 0) = 1 OrElse IsON(INI.ReadString("Login", "UseLiteMedia", "False"))) And LCase(LastSysSection) = "visual pinball" Then
                    ImportFile("Playfield", "*.png;*.mp4;*.f4v", "Table Videos Lite", Ref, False, False, Auto)
                Else
                    ImportFile("Playfield", "*.png;*.mp4;*.f4v", "Table Images", Ref, False, False, Auto)
                End If
            End If
        ElseIf tmpstr = "wheel" Then
            If (Reg.GetValueInt(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "lite", 0) = 1 OrElse IsON(INI.ReadString("Login", "UseLiteMedia", "False"))) And LCase(LastSysSection) = "visual pinball" Then
                ImportFile("Wheel", "*.png;*.apng;*.gif", "Wheel Images Lite", Ref, False, False, Auto)
            Else
                If EnableOnlineMode = True Then
                    ImportFile("Wheel", "*.png;*.apng;*.gif", "Wheel Images", Ref, False, False, Auto)
                Else
                    ImportFile("Wheel", "*.png;*.apng;*.gif", "Wheel Images", Ref, False, False, Auto)
                End If
            End If
        ElseIf tmpstr = "audio" Then
            ImportFile("Audio", "*.ogg;*.mp3;*.wav", "Table Audio", Ref, False, False, Auto)
        ElseIf tmpstr = "launch audio" Then
            ImportFile("Audio", "*.ogg;*.mp3;*.wav", "Launch Audio", Ref, False, False, Auto)
        ElseIf tmpstr = "instructions" Then
            ' Instructions and flyers pass an empty DesFolder because ImportFile uses their fixed
            ' shared folders. The flyer Filter is also empty, since online mode sets its own
            ' extensions.
            ImportFile("Instructions", "*.swf;*.png", "", Ref, True, False, Auto)
        ElseIf tmpstr = "flyer" Then
            ImportFile("Flyer", "", "", Ref, False, True, Auto)
        End If
        ValidateGame(Ref.txtGame.Text, Ref.txtDesc.Text, Ref)
    End Sub
    Public Function GetAllFileSystemInfos(ByVal path As String, ByVal dirPattern As String, ByVal filePattern As String, Optional ByVal incdirs As Boolean = True) As FileSystemInfo()
        Return GetAllFileSystemInfos(New DirectoryInfo(path), dirPattern, filePattern, incdirs)
    End Function
    ''' <summary>
    ''' Two-argument variant: lists every file matching the ";"-separated patterns in dirInfo and
    ''' all its subfolders, with no pattern defaults or system-folder exclusion. An unreadable
    ''' folder throws to the caller.
    ''' </summary>
    Public Function GetAllFiles(ByVal dirInfo As String, ByVal filePattern As String) As String()
        Dim FileList As New ArrayList
        For Each pattern As String In filePattern.Split(";"c)
            FileList.AddRange(Directory.GetFiles(dirInfo, pattern))
        Next
        For Each subDir As String In Directory.GetDirectories(dirInfo)
            FileList.AddRange(GetAllFiles(subDir, filePattern))
        Next
        Return CType(FileList.ToArray(GetType(String)), String())
    End Function
    ''' <summary>
    ''' Copies the visible state of orig into c and renames c. This covers text fields, flags, check
    ''' boxes, rating, the grid list, button visibility, horizontal position and size; Top is not
    ''' copied. The preview is cloned with New Bitmap, so the two controls own separate images and
    ''' disposing one leaves the other intact.
    ''' </summary>
    Public Sub MakeUserControl1Copy(ByRef c As UserControl1, ByRef orig As UserControl1, ByVal name As String)
        c.NewlyAddedItem = orig.NewlyAddedItem
        c.Name = name
        c.lblMissing.Text = orig.lblMissing.Text
        c.AlternateEXE = orig.AlternateEXE
        c.SendKeysOnStart = orig.SendKeysOnStart
        c.SendKeysOnExit = orig.SendKeysOnExit
        c.txtDesc.Text = orig.txtDesc.Text
        c.txtGame.Text = orig.txtGame.Text
        c.txtManu.Text = orig.txtManu.Text
        c.txtType.Text = orig.txtType.Text
        c.txtYear.Text = orig.txtYear.Text
        If orig.DropGrid.Enabled Then
            c.DropGrid.Enabled = True
            c.DropGrid.Visible = True
            c.DropGrid.Items.Clear()
            For I As Integer = 0 To orig.DropGrid.Items.Count - 1
                c.DropGrid.Items.Add(orig.DropGrid.Items(I))
            Next
            c.DropGrid.SelectedIndex = orig.DropGrid.SelectedIndex
        Else
            c.DropGrid.Visible = False
            c.DropGrid.Enabled = False
        End If
        c.cmdROM.Text = orig.cmdROM.Text
        If orig.cmdROM.Enabled Then
            c.cmdROM.Visible = True
            c.cmdROM.Enabled = True
        Else
            c.cmdROM.Visible = False
            c.cmdROM.Enabled = False
        End If
        ' The import buttons follow cmdImportB2S's enabled state. The ROM import button is shown
        ' only when VPinMAMERomPath2 is set, which is where ImportTableOrB2s copies ROMs.
        If orig.cmdImportB2S.Enabled Then
            c.cmdImportB2S.Enabled = True
            c.cmdImportB2S.Visible = True
            c.cmdImportTable.Visible = True
            If VPinMAMERomPath2 <> "" Then
                c.CmdImpRom.Visible = True
            Else
                c.CmdImpRom.Visible = False
            End If
        Else
            c.cmdImportB2S.Enabled = False
            c.cmdImportB2S.Visible = False
            c.cmdImportTable.Visible = False
            c.CmdImpRom.Visible = False
        End If
        c.DropRating.SelectedIndex = orig.DropRating.SelectedIndex
        c.chkHideDMD.Checked = orig.chkHideDMD.Checked
        c.chkHideTopper.Checked = orig.chkHideTopper.Checked
        c.chkHideBackGlass.Checked = orig.chkHideBackGlass.Checked
        c.chkEnabled.Checked = orig.chkEnabled.Checked
        c.Left = orig.Left
        c.Width = orig.Width
        c.Height = orig.Height
        If c.PictureBox1.Image IsNot Nothing Then
            c.PictureBox1.Image.Dispose()
            c.PictureBox1.Image = Nothing
        End If
        If orig.PictureBox1.Image IsNot Nothing Then
            c.PictureBox1.Image = New Bitmap(orig.PictureBox1.Image)
        End If
    End Sub
    ''' <summary>
    ''' Returns the files matching filePattern (";"-separated) and the subfolders matching
    ''' dirPattern, the latter as DirectoryInfo entries. It recurses when incdirs is True. Callers
    ''' that want files alone must skip DirectoryInfo entries, as ImportTableOrB2s does. The
    ''' system-volume rule and empty-pattern defaults match GetAllFiles.
    ''' </summary>
    Public Function GetAllFileSystemInfos(ByVal dirInfo As DirectoryInfo, ByVal dirPattern As String, ByVal filePattern As String, Optional ByVal incdirs As Boolean = True) As FileSystemInfo()
        If Not StrLike(LCase(dirPattern), "*ystem volume*") Then
            If StrLike(LCase(dirInfo.FullName), "*ystem volume*") Then incdirs = False
            Dim hasDirPattern As Boolean = dirPattern IsNot Nothing
            Dim hasFilePattern As Boolean = filePattern IsNot Nothing
            If hasDirPattern AndAlso dirPattern.Length = 0 Then dirPattern = "*.*"
            If hasFilePattern AndAlso filePattern.Length = 0 Then filePattern = "*.*"
            Dim InfoList As New ArrayList
            Dim MatchedDirs As New ArrayList
            If hasFilePattern Then
                For Each pattern As String In filePattern.Split(";"c)
                    InfoList.AddRange(dirInfo.GetFiles(pattern))
                Next
            End If
            ' DoEvents keeps the window responsive during long scans; it runs once per folder
            ' visited.
            Application.DoEvents()
            If hasDirPattern Then
                For Each matchedDir As DirectoryInfo In dirInfo.GetDirectories(dirPattern)
                    MatchedDirs.Add(matchedDir.FullName)
                Next
            End If
            ' Recursion enters every subfolder, whether or not it matches dirPattern; the pattern
            ' decides only which folders are reported.
            For Each subDir As DirectoryInfo In dirInfo.GetDirectories()
                If MatchedDirs.Contains(subDir.FullName) Then
                    InfoList.Add(subDir)
                End If
                If incdirs Then
                    InfoList.AddRange(GetAllFileSystemInfos(subDir, dirPattern, filePattern, True))
                End If
            Next
            Return CType(InfoList.ToArray(GetType(FileSystemInfo)), FileSystemInfo())
        End If
    End Function
    Public EnableOnlineMode As Boolean
    Public DesktopMode As Boolean = False
    ''' <summary>
    ''' Read after the Form2 chooser closes. Depending on the mode it holds a remote file name, a
    ''' base name for local cards and flyers, an IPDBList index as text, or a ROM list entry.
    ''' Thread_DownloadMedia may rewrite it for instruction cards.
    ''' </summary>
    Public SelecteFile As String = ""
    Public SelecteFileFullPath As String = ""
    Public ClearFile As Boolean = False
    ''' <summary>
    ''' Remote folder of the current online import, e.g. "&lt;section&gt;\DMD Images" or "FLYER
    ''' IMAGES\FRONT". Thread_DownloadMedia reads it and rewrites it.
    ''' </summary>
    Public LastOnlineFolder As String
    Public OnlineExtensions As String
    Public SelectedGameDescription As String
    Public SelectedGameName As String
    Public LastWindowState As FormWindowState = FormWindowState.Normal
    Public GlobalWC As New WebClient
    Public CachedListsIndex As New ArrayList
    Public CachedListsList As New ArrayList
    Public Reg As New CRegistry
    Public PinballArcadeInterfaceVersion As Integer
    Public VPinMAMERomPath As String = ""
    Public VPinMAMERomPath2 As String = ""
    Public VPinMAMEList() As String
    Public VPinMAMEListInternal() As String
    Public Structure _GameList
        Public Alpha As Integer
        Public Scale As Double
        Public Y As Double
        Public Video As String
        Public Audio As String
        Public LaunchAudio As String
        Public StrippedGameName As String
        Public StrippedRomName As String
        Public Wheel As String
        Public BackGlass As String
        Public DMD As String
        Public Topper_Image As String
        Public System As String
        Public SystemFolder As String
        Public GameName As String
        Public RomName As String
        Public FullPathRomName As String
        Public Flyer() As String
        Public Instructions As String
        Public year As String
        Public Manufacturer As String
        Public Custom As Boolean
        Public GamePlayVideo As String
        Public TutorialVideo As String
        Public CustomList As String
        Public HideDMD As Boolean
        Public HideTopper As Boolean
        Public HideBackglass As Boolean
        Public Rating As Int32
        Public Enabled As Boolean
        Public Type As String
        Public ROM As String
        Public Grid As String
        Public SendKeysOnStart As String
        Public SendKeysOnExit As String
        Public AlternateExe As String

    End Structure
    Public GameList(3) As _GameList
    Public Structure IPDBGameInfo
        Public Name As String
        Public Manufacturer As String
        Public GameType As String
        Public Year As String
        Public Rating As String
        Public MatchString As String
    End Structure
    ''' <summary>
    ''' An upper bound of 7000 gives 7001 slots. Slots never filled have a Nothing Name, which the
    ''' lookup loops in ImportTableOrB2s skip.
    ''' </summary>
    Public IPDBList(7000) As IPDBGameInfo
    Public IPDBListByRating(7000) As IPDBGameInfo
    ''' <summary>
    ''' PublicMouseWheel does nothing while this is Nothing.
    ''' </summary>
    Public vScrollBar1 As ScrollBar = Nothing
    ''' <summary>
    ''' Batch overwrite state for automatic imports: SetOverWriteFiles records that the question was
    ''' answered, OverWriteFiles holds the answer, and CancelOverWriteFiles stops the ImportFile_
    ''' loop.
    ''' </summary>
    Public OverWriteFiles As Boolean
    Public CancelOverWriteFiles As Boolean
    Public SetOverWriteFiles As Boolean
End Module
