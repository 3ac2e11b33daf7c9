' Backs the main form of a game-list manager: it guards unsaved list edits, fills the system
' dropdown from database folders and INI settings, loads startup settings and the stored password,
' and pages a long list of item controls in and out as the user scrolls. AddSystems fills three
' lists that must stay index-aligned, and it reads INI, which Form1_Load creates.
' CheckAndSaveChanges remembers its last outcome so callers can query it later without another
' prompt. VSCROLLEvent pairs each live control "n{i}" in PanelList with a snapshot "n{i}copy" in
' PanelHidden, and the number of snapshots sets how many rows are laid out.
Imports System.IO

Partial Public Class Form1
    Inherits Form


    ''' <summary>
    ''' Returns True when the caller may go on (no edits, or the user chose Yes or No) and False on
    ''' Cancel. With NoMsg True it shows no dialog and returns the result of the last prompting
    ''' call.
    ''' </summary>
    Public Function CheckAndSaveChanges(NoMsg As Boolean) As Boolean
        ' Static, so the value survives between calls. It stays False until a call with NoMsg
        ' False has run.
        Static AskToSaveChanges As Boolean
        If NoMsg = True Then
            Return AskToSaveChanges
        Else
            If ChangesMade = False Then
                AskToSaveChanges = True
                Return True
            Else
                Dim result As MsgBoxResult = MsgBox("Changes have been made to " & LastSys & "." & vbNewLine & vbNewLine & "Do you want to save the " & LastSys & " game list?", MsgBoxStyle.YesNoCancel, "Save changes?")
                ' On Cancel, ChangesMade is left True, so the edits count as unsaved and the next
                ' call prompts again.
                If result = MsgBoxResult.Cancel Then

                    AskToSaveChanges = False
                    Return False

                Else

                    ' Cleared for both Yes and No, so answering No throws the edits away as far as
                    ' later checks are concerned.
                    ChangesMade = False
                    If result = MsgBoxResult.Yes Then
                        ' Saves to the section and name of the list that was last loaded, not to
                        ' whatever is selected now.
                        SaveSystem(LastSysSection, LastSys)
                    End If
                    AskToSaveChanges = True
                    Return True

                End If
            End If
        End If
    End Function


    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Both checks must pass before the form closes. If either returns False, setting e.Cancel
        ' keeps the form open.
        If LoseChangeMade(False) = False Then
            e.Cancel = True
        Else
            If CheckAndSaveChanges(False) = False Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds DropSystem, ArrSystemNames and ArrCustomSystemNames together. Each entry is added
    ''' to all three, so index i in the dropdown gives its system name and its INI section at index
    ''' i of the lists. Any new add must write to all three or later lookups by index will shift.
    ''' </summary>
    Public Sub AddSystems()

        Dim HasSomeVP As Boolean = False
        ' Never set to True here. Because of this, each "Or Not SkipSystemDisabledTest" condition
        ' is always True, and the Enabled setting does not filter those blocks.
        Dim SkipSystemDisabledTest As Boolean = False

        DropSystem.Items.Clear()
        ArrSystemNames.Clear()
        ArrCustomSystemNames.Clear()

        'Visual Pinball

        If IsON(INI.ReadString("VisualPinball", "Enabled", "")) Or Not SkipSystemDisabledTest Then
            If Not IO.File.Exists(ApplicationStartupPath & "\DATABASES\VISUAL PINBALL\VISUAL PINBALL.XML") Then
                DropSystem.Items.Add("Visual Pinball")
                ArrSystemNames.Add("Visual Pinball")
                ArrCustomSystemNames.Add("VisualPinball")
            End If

            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\VISUAL PINBAll") Then
                ' Each XML file becomes one dropdown entry shown by its file name without
                ' extension. All of them share the same system and section name.
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\VISUAL PINBALL", "*.xml")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("Visual Pinball")
                    ArrCustomSystemNames.Add("VisualPinball")
                    HasSomeVP = True
                Next
            End If
            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\VISUAL PINBALL") Then
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\VISUAL PINBALL", "*.ini")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("Visual Pinball")
                    ArrCustomSystemNames.Add("VisualPinball")
                    HasSomeVP = True
                Next
            End If
        End If

        'Future Pinball

        HasSomeVP = False
        ' The same order repeats for each built-in system: XML lists, then a placeholder entry
        ' named after the system if no XML was found, then INI lists. HasSomeVP is reset first so
        ' that the previous block's files don't hide this placeholder.
        If IsON(INI.ReadString("FuturePinball", "Enabled", "")) Or Not SkipSystemDisabledTest Then

            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\Future PINBALL") Then
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\Future PINBALL", "*.xml")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("Future Pinball")
                    ArrCustomSystemNames.Add("FuturePinball")
                    HasSomeVP = True
                Next
            End If
            ' HasSomeVP is only True when an XML file was listed above. INI files are added after
            ' this test, so they never stop the placeholder from appearing.
            If Not HasSomeVP Then
                DropSystem.Items.Add("Future Pinball")
                ArrSystemNames.Add("Future Pinball")
                ArrCustomSystemNames.Add("FuturePinball")
            End If
            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\Future PINBALL") Then
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\Future PINBALL", "*.ini")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("Future Pinball")
                    ArrCustomSystemNames.Add("FuturePinball")
                    HasSomeVP = True
                Next
            End If
        End If

        'Zaccaria Pinball

        If IsON(INI.ReadString("Zaccaria", "Enabled", "")) Then

            HasSomeVP = False
            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\Zaccaria") Then
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\Zaccaria", "*.xml")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("Zaccaria")
                    ArrCustomSystemNames.Add("Zaccaria")
                    HasSomeVP = True
                Next
            End If

            If Not HasSomeVP Then
                DropSystem.Items.Add("Zaccaria")
                ArrSystemNames.Add("Zaccaria")
                ArrCustomSystemNames.Add("Zaccaria")
            End If
            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\Zaccaria") Then
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\Zaccaria", "*.ini")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("Zaccaria")
                    ArrCustomSystemNames.Add("Zaccaria")
                    HasSomeVP = True
                Next
            End If
        End If

        If IsON(INI.ReadString("PinballFX2", "Enabled", "")) Then


            HasSomeVP = False
            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\Pinball FX2") Then
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\Pinball FX2", "*.xml")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("Pinball FX2")
                    ArrCustomSystemNames.Add("Pinball FX2")
                    HasSomeVP = True
                Next
            End If

            If Not HasSomeVP Then
                DropSystem.Items.Add("Pinball FX2")
                ArrSystemNames.Add("Pinball FX2")
                ArrCustomSystemNames.Add("Pinball FX2")
            End If

            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\Pinball FX2") Then
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\Pinball FX2", "*.ini")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("Pinball FX2")
                    ArrCustomSystemNames.Add("Pinball FX2")
                    HasSomeVP = True
                Next
            End If

        End If

        If IsON(INI.ReadString("PinballFX3", "Enabled", "")) Then

            HasSomeVP = False
            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\Pinball FX3") Then
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\Pinball FX3", "*.xml")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("Pinball FX3")
                    ArrCustomSystemNames.Add("Pinball FX3")
                    HasSomeVP = True
                Next
            End If

            If Not HasSomeVP Then
                DropSystem.Items.Add("Pinball FX3")
                ArrSystemNames.Add("Pinball FX3")
                ArrCustomSystemNames.Add("Pinball FX3")
            End If

            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\Pinball FX3") Then
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\Pinball FX3", "*.ini")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("Pinball FX3")
                    ArrCustomSystemNames.Add("Pinball FX3")
                    HasSomeVP = True
                Next
            End If

        End If

        If IsON(INI.ReadString("PinballArcade", "Enabled", "")) Then
            HasSomeVP = False
            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\Pinball Arcade") Then
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\Pinball Arcade", "*.xml")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("Pinball Arcade")
                    ArrCustomSystemNames.Add("Pinball Arcade")
                    HasSomeVP = True
                Next
            End If
            If Not HasSomeVP Then
                DropSystem.Items.Add("Pinball Arcade")
                ArrSystemNames.Add("Pinball Arcade")
                ArrCustomSystemNames.Add("Pinball Arcade")
            End If
            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\Pinball Arcade") Then
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\Pinball Arcade", "*.ini")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("Pinball Arcade")
                    ArrCustomSystemNames.Add("Pinball Arcade")
                    HasSomeVP = True
                Next
            End If
        End If
        ' Unlike the blocks above, the default here is "true", so this system is listed when its
        ' Enabled key is absent.
        If IsON(INI.ReadString("MFME", "Enabled", "true")) Then
            HasSomeVP = False
            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\MFME") Then
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\MFME", "*.xml")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("MFME")
                    ArrCustomSystemNames.Add("MFME")
                    HasSomeVP = True
                Next
            End If
            If Not HasSomeVP Then
                DropSystem.Items.Add("MFME")
                ArrSystemNames.Add("MFME")
                ArrCustomSystemNames.Add("MFME")
            End If
            If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\MFME") Then
                For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\MFME", "*.ini")
                    DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                    ArrSystemNames.Add("MFME")
                    ArrCustomSystemNames.Add("MFME")
                    HasSomeVP = True
                Next
            End If
        End If

        ' User-defined systems live in sections System_1 through System_40. A section with an
        ' empty Name is skipped, and numbering gaps are allowed. Each entry's section value is the
        ' section name, e.g. "System_7".
        For iniset As Integer = 1 To 40
            Dim SystemName As String = INI.ReadString("System_" & iniset.ToString, "Name", "")
            If SystemName <> "" Then
                ' For an enabled system, its Databases and Media folders are created on demand. A
                ' failed create is ignored, and the Directory.Exists test below then decides
                ' whether the system is listed.
                If IsON(INI.ReadString("System_" & iniset.ToString, "Enabled", "")) Then
                    If Not System.IO.Directory.Exists(ApplicationStartupPath & "\Databases\" & SystemName & "\") Then
                        Try
                            System.IO.Directory.CreateDirectory(ApplicationStartupPath & "\Databases\" & SystemName & "\")
                        Catch ex As Exception
                        End Try
                    End If
                End If
                If IsON(INI.ReadString("System_" & iniset.ToString, "Enabled", "")) Then
                    If Not System.IO.Directory.Exists(ApplicationStartupPath & "\Media\" & SystemName & "\") Then
                        Try
                            System.IO.Directory.CreateDirectory(ApplicationStartupPath & "\Media\" & SystemName & "\")
                        Catch ex As Exception
                        End Try
                    End If
                End If
                ' Since SkipSystemDisabledTest is False, a disabled custom system is still listed
                ' whenever its Databases folder already exists.
                If System.IO.Directory.Exists(ApplicationStartupPath & "\Databases\" & SystemName & "\") And (IsON(INI.ReadString("System_" & iniset.ToString, "Enabled", "")) Or Not SkipSystemDisabledTest) Then
                    For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\" & SystemName, "*.xml")
                        DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                        ArrSystemNames.Add(SystemName)
                        ArrCustomSystemNames.Add("System_" & iniset.ToString)
                    Next
                    ' UBound of an empty array is -1, so the placeholder named after the system is
                    ' added only when the folder has no XML files.
                    If UBound(Directory.GetFiles(ApplicationStartupPath & "\DATABASES\" & SystemName, "*.xml")) < 0 Then
                        DropSystem.Items.Add(SystemName)
                        ArrSystemNames.Add(SystemName)
                        ArrCustomSystemNames.Add("System_" & iniset.ToString)
                    End If
                    For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\" & SystemName, "*.ini")
                        DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                        ArrSystemNames.Add(SystemName)
                        ArrCustomSystemNames.Add("System_" & iniset.ToString)
                    Next
                End If
            End If
        Next

        ' The combined list has no placeholder: it appears only through INI files found in this
        ' folder.
        If System.IO.Directory.Exists(ApplicationStartupPath & "\DATABASES\All Systems") Then
            For Each pth As String In Directory.GetFiles(ApplicationStartupPath & "\DATABASES\All Systems", "*.ini")
                DropSystem.Items.Add(System.IO.Path.GetFileNameWithoutExtension(pth))
                ArrSystemNames.Add("All Systems")
                ArrCustomSystemNames.Add("All Systems")
                HasSomeVP = True
            Next
        End If

    End Sub

    ''' <summary>
    ''' Sets the shared form reference and INI reader first, because every setting read below goes
    ''' through INI.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Form1Ref = Me
        INI = New inireadernet(ApplicationStartupPath & "\config\" & "PinballX" & ".ini")

        ' Drops a trailing backslash so that later concatenations such as ApplicationStartupPath &
        ' "\DATABASES\..." don't produce a doubled separator.
        If Strings.Right(ApplicationStartupPath, 1) = "\" Then
            ApplicationStartupPath = Mid(ApplicationStartupPath, 1, Len(ApplicationStartupPath) - 1)
        End If

        EnableFileMatching = IsON(INI.ReadString("FileSystem", "EnableFileMatching", "True"))
        DesktopMode = IsON(INI.ReadString("Interface", "DesktopModeEnabled", "False"))
        XDMD_EnableColor = IsON(INI.ReadString("RealDMD", "EnableColor", "False"))
        ' A stored password is encrypted once and marked with the "|||EE" suffix. Values that
        ' already carry the marker are left alone, so repeated loads don't encrypt them again. Any
        ' failure while encrypting or writing is ignored, and the value stays as it was.
        Dim PasswordString As String = Reg.GetValueString(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "pass", "").ToString()
        If PasswordString = "" Then
        Else
            If Not InStr(PasswordString, "|||EE") > 0 Then
                Try
                    Dim EncryptClass As SYC = New SYC()
                    EncryptClass.SetServiceProvider(SYC.SymmProvEnum.DES)
                    PasswordString = EncryptClass.EncryptData(PasswordString, "ENCRYPTION_KEY_PLACEHOLDER") & "|||EE"
                    Reg.SetValue(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "pass", PasswordString, True)
                Catch
                End Try
            End If

        End If

        ' Online search turns on in two cases: when OnlineMode is absent, or when OnlineMode is
        ' on, a user value "U" is stored, the password decrypts and Login is enabled.
        If Not IsON(INI.ReadString("GameListManager", "OnlineMode", "true")) Then
            chkonlineSearch.Checked = False
        Else
            ' A second read with the sentinel default "AAA" tells whether the key is missing,
            ' since the first read cannot tell a missing key from an explicit "true".
            If INI.ReadString("GameListManager", "OnlineMode", "AAA") = "AAA" Then
                chkonlineSearch.Checked = True

            Else
                If Reg.GetValueString(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "U", "").ToString() = "" Then
                    chkonlineSearch.Checked = False
                Else
                    Dim EncryptClass As SYC = New SYC()
                    EncryptClass.SetServiceProvider(SYC.SymmProvEnum.DES)
                    Try
                        ' The decrypted text is thrown away. The call only tests whether the
                        ' stored password (with its "|||EE" marker split off) can be decrypted,
                        ' and any exception clears the checkbox.
                        EncryptClass.DecryptData(Split(Reg.GetValueString(CRegistry.RootKey.HKEY_CURRENT_USER, "Software\PinballX", "pass", "").ToString(), "|||EE")(0), "ENCRYPTION_KEY_PLACEHOLDER")
                        If IsON(INI.ReadString("Login", "Enabled", "True")) Then
                            chkonlineSearch.Checked = True
                        Else
                            chkonlineSearch.Checked = False
                        End If
                    Catch
                        chkonlineSearch.Checked = False
                    End Try
                End If
            End If
        End If

        ' Falls back to 4 when the key is missing.
        PinballArcadeInterfaceVersion = INI.ReadInteger("PinballArcade", "InterfaceVersion", 4)

        Resizeform()

    End Sub


    ''' <summary>
    ''' Shows only the rows near the scroll position, so a long list does not keep every control
    ''' live. Row ic is placed ctheight pixels below row ic-1, starting at a 12-pixel top margin.
    ''' </summary>
    Public Sub VSCROLLEvent(Sender As Object, e As EventArgs)
        ' Static, so the previous position is kept between events. A change of at most 41 counts
        ' as a small step, which limits how many rows are revisited.
        Static LastScrollValue As Integer
        Dim NewVal As Integer
        Dim CurTopPos As Integer
        Dim CurBottomPos As Integer

        Dim UCTEMP As Control

        PanelList.SuspendLayout()

        NewVal = vScrollBar1.Value

        CurTopPos = 0 + 12
        CurBottomPos = 0 + 12

        ' The remainder of NewVal divided by ctheight. Example: ctheight 40 and NewVal 100 give 40
        ' * (2.5 - 2) = 20.
        Dim ratNUM As Integer = CInt(ctheight * ((NewVal / ctheight) - Int(NewVal / ctheight)))

        ' Continuing the example, CurTopPos becomes -8 and CurBottomPos 32. Rows 0 and 1 end at 32
        ' and 72, both at or below 100, so they are treated as scrolled off the top. Row 2 is the
        ' first one shown, at Top -8, partly cut off.
        CurTopPos = CurTopPos - ratNUM

        CurBottomPos = CurBottomPos + ratNUM

        For ic As Integer = 0 To PanelHidden.Controls.Count - 1

            ' Rows above the view only move CurBottomPos forward. Each row is hidden, or, when
            ' there are 200 or more snapshots and the row is not newly added, saved into its
            ' "n{ic}copy" snapshot and disposed.
            If CurBottomPos <= NewVal Then
                If Math.Abs(LastScrollValue - NewVal) <= 41 Then
                    ' On a small step, rows more than 50 rows above the view are not touched
                    ' again, because earlier events have already hidden them. A large jump
                    ' revisits every row above the view.
                    If NewVal - CurBottomPos < (ctheight * 50) Then
                        UCTEMP = PanelList.Controls("n" & ic.ToString)
                        If UCTEMP IsNot Nothing Then
                            ' Newly added rows, and every row in lists under 200 items, are only
                            ' hidden and never disposed, so they keep their live state.
                            If (DirectCast(UCTEMP, UserControl1).NewlyAddedItem) OrElse ((PanelHidden.Controls.Count < 200)) Then
                                UCTEMP.Visible = False
                            Else

                                ' The live control's state is written back into its hidden
                                ' snapshot before disposal, so it can be rebuilt later.
                                DirectCast(UCTEMP, UserControl1).CreateCopy(PanelHidden.Controls("n" & ic.ToString & "copy"), "n" & ic.ToString & "copy")

                                PanelList.Controls.Remove(UCTEMP)
                                UCTEMP.Dispose()
                                UCTEMP = Nothing

                            End If
                        End If
                    End If
                Else
                    UCTEMP = PanelList.Controls("n" & ic.ToString)
                    If UCTEMP IsNot Nothing Then
                        If (DirectCast(UCTEMP, UserControl1).NewlyAddedItem) OrElse ((PanelHidden.Controls.Count < 200)) Then
                            UCTEMP.Visible = False
                        Else

                            DirectCast(UCTEMP, UserControl1).CreateCopy(PanelHidden.Controls("n" & ic.ToString & "copy"), "n" & ic.ToString & "copy")

                            PanelList.Controls.Remove(UCTEMP)
                            UCTEMP.Dispose()
                            UCTEMP = Nothing

                        End If
                    End If
                End If
                CurBottomPos = CurBottomPos + ctheight
            Else

                UCTEMP = PanelList.Controls("n" & ic.ToString)

                ' A row whose top lies more than one row plus the margin below the panel's bottom
                ' edge is off-screen and gets the same hide-or-dispose treatment as rows above the
                ' view.
                If CurTopPos > PanelList.Height + ctheight + 12 Then
                    If UCTEMP IsNot Nothing Then
                        If (DirectCast(UCTEMP, UserControl1).NewlyAddedItem = True) OrElse (PanelHidden.Controls.Count < 200) Then
                            UCTEMP.Visible = False
                        Else

                            DirectCast(UCTEMP, UserControl1).CreateCopy(PanelHidden.Controls("n" & ic.ToString & "copy"), "n" & ic.ToString & "copy")

                            PanelList.Controls.Remove(UCTEMP)
                            UCTEMP.Dispose()
                            UCTEMP = Nothing

                        End If
                    End If

                    If Math.Abs(LastScrollValue - NewVal) <= 41 And CurTopPos > PanelList.Height + ctheight * 3 + 12 Then
                        'this is to stop the last images disappearing when scrolled up
                        Exit For
                    End If
                Else

                    ' Rows in view are either repositioned or rebuilt from their "n{ic}copy"
                    ' snapshot under the name "n{ic}". LastYInScroll keeps the bottom edge of the
                    ' last row placed.
                    If UCTEMP IsNot Nothing Then
                        If UCTEMP.Visible = False Then
                            UCTEMP.Visible = True
                        End If
                        UCTEMP.Top = CurTopPos
                        LastYInScroll = CurTopPos + ctheight
                    Else
                        PanelList.Controls.Remove(UCTEMP)
                        Dim NewUC As New UserControl1
                        DirectCast(PanelHidden.Controls("n" & ic.ToString & "copy"), UserControl1).CreateCopy(NewUC, "n" & ic.ToString)

                        NewUC.Visible = True
                        NewUC.Top = CurTopPos

                        PanelList.Controls.Add(NewUC)
                        LastYInScroll = CurTopPos + ctheight
                    End If

                End If

                CurTopPos = CurTopPos + ctheight
            End If

        Next ic

        ' Stored after the loop so the next event can measure how far the scroll moved.
        LastScrollValue = NewVal

        PanelList.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Case-insensitive test for "true", "on", "yes" or "1". Any other value, including the empty
    ''' defaults used above, gives False.
    ''' </summary>
    Private Function IsON(strng As String) As Boolean
        Select Case LCase(strng)
            Case "true"
                Return True
            Case "on"
                Return True
            Case "yes"
                Return True

            Case "1"
                Return True
            Case Else
                Return False
        End Select
    End Function
End Class
