' Manages the scrolling list of game entries on the main form for the selected system. AddItem
' builds each entry, sets its grid picker and import buttons by system name, and places a copy in
' PanelHidden. The heights of those hidden copies set the running offset y, which Resizeform uses
' to decide whether PanelList needs a newly built vertical scroll bar. Switching systems runs
' LoseChangeMade and CheckAndSaveChanges before LoadSystem, and SysChangeLock stops the forced
' revert of the selection from running them again. Helpers convert XML entities and parse numbers
' under comma-decimal cultures.
Imports System
Imports System.IO
Imports System.Management
Imports VPinMAMELib
Imports CalviroVB=Calviro.VisualBasicPoC.Class
Imports System.IO.Compression
Imports Path = System.IO.Path
Imports Process = System.Diagnostics.Process
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Function AddItem() As UserControl1
        PanelList.SuspendLayout()
        Dim NewItem As UserControl1
        Dim NewName As String
        Dim CopyItem As UserControl1

        ' The scroll bar range is widened by one entry height and moved to the bottom before the
        ' entry is built, and again afterwards, so the view stays at the end where the new entry
        ' appears.
        If vScrollBar1 IsNot Nothing Then
            vScrollBar1.Maximum += ctheight
            vScrollBar1.Value = vScrollBar1.Maximum
            Application.DoEvents()
        End If

        ' y is rebuilt from the hidden copies, starting at 12 and adding each height less one
        ' pixel of overlap. For example, two copies 100 high give 12 + 99 + 99 = 210. Controls
        ' that are not UserControl1 fail the cast and are skipped.
        y = 12
        For Each C As Control In PanelHidden.Controls
            Try
                Dim UC As UserControl1 = C
                y += UC.Height
                y -= 1
            Catch
            End Try
        Next

        NewItem = New UserControl1
        NewItem.Left = 0
        ' The name comes from the hidden copy count before this entry's copy is added, so the
        ' first entry is n0, the next n1, and so on.
        NewName = "n" & PanelHidden.Controls.Count.ToString
        If vScrollBar1 Is Nothing Then
            NewItem.Top = y
        Else
            NewItem.Top = LastYInScroll
        End If
        NewItem.Name = NewName
        NewItem.chkHideDMD.Checked = True
        NewItem.chkHideTopper.Checked = True
        NewItem.chkHideBackGlass.Checked = True
        NewItem.chkEnabled.Checked = True
        If NewItem.Width < PanelList.Width - 38 Then
            NewItem.Width = PanelList.Width - 38
        End If
        NewItem.Left = 10

        ' And binds tighter than Or here. The grid branch is taken for pinball fx2 or fx3, or for
        ' pinball arcade when the interface version is 2, 3 or 4.
        If (CalviroVB.LCase(ArrCustomSystemNames(DropSystem.SelectedIndex).ToString) = "pinball fx3" OrElse CalviroVB.LCase(ArrCustomSystemNames(DropSystem.SelectedIndex).ToString) = "pinball fx2") Or (PinballArcadeInterfaceVersion = 2 Or PinballArcadeInterfaceVersion = 3 Or PinballArcadeInterfaceVersion = 4) And CalviroVB.LCase(ArrCustomSystemNames(DropSystem.SelectedIndex).ToString) = "pinball arcade" Then
            NewItem.DropGrid.Visible = True
            NewItem.cmdROM.Visible = False
            ' Items are listed as column x row. Pinball arcade gets 12 columns by 34 rows (408
            ' items). The fx systems get 15 by 15 (225 items).
            If CalviroVB.LCase(ArrCustomSystemNames(DropSystem.SelectedIndex).ToString) = "pinball arcade" Then
                For Row As Integer = 1 To 34
                    For Col As Integer = 1 To 12
                        NewItem.DropGrid.Items.Add(Col.ToString & "x" & Row.ToString)
                    Next
                Next
            Else
                For Row As Integer = 1 To 15
                    For Col As Integer = 1 To 15
                        NewItem.DropGrid.Items.Add(Col.ToString & "x" & Row.ToString)
                    Next
                Next
            End If
            NewItem.DropGrid.SelectedIndex = 0
            NewItem.cmdImportB2S.Visible = False
            NewItem.CmdImpRom.Visible = False
        ElseIf CalviroVB.LCase(ArrCustomSystemNames(DropSystem.SelectedIndex).ToString) = "pinball arcade" Then
            NewItem.DropGrid.Visible = True
            NewItem.cmdROM.Visible = False
            For Num As Integer = 1 To 99
                NewItem.DropGrid.Items.Add(Num.ToString)
            Next
            NewItem.DropGrid.SelectedIndex = 0
            NewItem.cmdImportB2S.Visible = False
            NewItem.CmdImpRom.Visible = False
        Else
            ' Other systems use ROM buttons instead of the grid. Each button is shown only when
            ' its ROM path setting is non-empty.
            NewItem.DropGrid.Visible = False
            If VPinMAMERomPath <> "" Then
                NewItem.cmdROM.Visible = True
            End If
            If CalviroVB.LCase(ArrCustomSystemNames(DropSystem.SelectedIndex).ToString) <> "future pinball" And CalviroVB.LCase(ArrCustomSystemNames(DropSystem.SelectedIndex).ToString) <> "futurepinball" Then
                If VPinMAMERomPath2 = "" Then
                    NewItem.CmdImpRom.Visible = False
                End If
            Else
                NewItem.cmdImportB2S.Visible = False
            End If
        End If

        ' Each control is enabled exactly when it is visible, so a hidden control cannot be
        ' triggered.
        If NewItem.DropGrid.Visible Then
            NewItem.DropGrid.Enabled = True
        Else
            NewItem.DropGrid.Enabled = False
        End If

        If NewItem.cmdROM.Visible Then
            NewItem.cmdROM.Enabled = True
        Else
            NewItem.cmdROM.Enabled = False
        End If

        ' The B2S button decides the other import buttons. With it hidden, the table and ROM
        ' import buttons are hidden too. With it shown, the ROM import depends on
        ' VPinMAMERomPath2.
        If NewItem.cmdImportB2S.Visible Then
            NewItem.cmdImportB2S.Enabled = True
            NewItem.cmdImportB2S.Visible = True
            NewItem.cmdImportTable.Visible = True
            If VPinMAMERomPath2 <> "" Then
                NewItem.CmdImpRom.Visible = True
            End If
        Else
            NewItem.cmdImportB2S.Enabled = False
            NewItem.cmdImportB2S.Visible = False
            NewItem.cmdImportTable.Visible = False
            NewItem.CmdImpRom.Visible = False
        End If

        ' The copy goes into PanelHidden, where it feeds the y sum on the next call. The visible
        ' entry goes into PanelList.
        CopyItem = New UserControl1
        NewItem.CreateCopy(CopyItem, NewItem.Name & "copy")
        PanelHidden.Controls.Add(CopyItem)
        PanelList.Controls.Add(NewItem)
        PanelList.ResumeLayout()
        PanelList.ScrollControlIntoView(NewItem)
        Resizeform()

        If vScrollBar1 IsNot Nothing Then
            vScrollBar1.Maximum += ctheight
            vScrollBar1.Value = vScrollBar1.Maximum
            Application.DoEvents()
        End If

        Return NewItem
    End Function

    ''' <summary>
    ''' Removing controls from the collection being enumerated shifts the remaining entries, so one
    ''' pass can leave some behind. The repeated passes over each panel are what clear them.
    ''' </summary>
    Public Sub ClearPanel()
        PanelList.SuspendLayout()
        PanelHidden.SuspendLayout()

        For Each Outer As Control In PanelList.Controls
            For Each Ctl As Control In PanelList.Controls
                PanelList.Controls.Remove(Ctl)
                Ctl.Dispose()
                Ctl = Nothing
            Next
        Next

        For Each Outer As Control In PanelList.Controls
            For Each Ctl As Control In PanelList.Controls
                PanelList.Controls.Remove(Ctl)
                Ctl.Dispose()
                Ctl = Nothing
            Next
        Next

        For Each Ctl As Control In PanelList.Controls
            PanelList.Controls.Remove(Ctl)
            Ctl.Dispose()
            Ctl = Nothing
        Next

        For Each Ctl As Control In PanelList.Controls
            PanelList.Controls.Remove(Ctl)
            Ctl.Dispose()
            Ctl = Nothing
        Next

        For Each Ctl As Control In PanelList.Controls
            PanelList.Controls.Remove(Ctl)
            Ctl.Dispose()
            Ctl = Nothing
        Next

        For Each Outer As Control In PanelHidden.Controls
            For Each Ctl As Control In PanelHidden.Controls
                PanelHidden.Controls.Remove(Ctl)
                Ctl.Dispose()
                Ctl = Nothing
            Next
        Next

        For Each Outer As Control In PanelHidden.Controls
            For Each Ctl As Control In PanelHidden.Controls
                PanelHidden.Controls.Remove(Ctl)
                Ctl.Dispose()
                Ctl = Nothing
            Next
        Next

        For Each Outer As Control In PanelHidden.Controls
            For Each Ctl As Control In PanelHidden.Controls
                PanelHidden.Controls.Remove(Ctl)
                Ctl.Dispose()
                Ctl = Nothing
            Next
        Next

        For Each Ctl As Control In PanelHidden.Controls
            PanelHidden.Controls.Remove(Ctl)
            Ctl.Dispose()
            Ctl = Nothing
        Next

        For Each Ctl As Control In PanelHidden.Controls
            PanelHidden.Controls.Remove(Ctl)
            Ctl.Dispose()
            Ctl = Nothing
        Next

        For Each Ctl As Control In PanelHidden.Controls
            PanelHidden.Controls.Remove(Ctl)
            Ctl.Dispose()
            Ctl = Nothing
        Next

        For Each Ctl As Control In PanelHidden.Controls
            PanelHidden.Controls.Remove(Ctl)
            Ctl.Dispose()
            Ctl = Nothing
        Next

        For Each Ctl As Control In PanelHidden.Controls
            PanelHidden.Controls.Remove(Ctl)
            Ctl.Dispose()
            Ctl = Nothing
        Next

        For Each Ctl As Control In PanelHidden.Controls
            PanelHidden.Controls.Remove(Ctl)
            Ctl.Dispose()
            Ctl = Nothing
        Next

        PanelList.ResumeLayout()
        PanelHidden.ResumeLayout()
    End Sub

    Private Sub Resizeform()
        Dim UCWidth As Integer
        Try
            ' Lays out the top-bar buttons left to right with 16-pixel gaps, starting after
            ' DropSystem, which gets the form width divided by 3.3 (990 gives 300). Any exception
            ' abandons the rest of the layout silently.
            DropSystem.Width = CInt(Me.Width / 3.3)
            cmdImport.Left = DropSystem.Left + DropSystem.Width + 16
            cmdAdd.Left = cmdImport.Left + cmdImport.Width + 16
            cmdRatings.Left = cmdAdd.Left
            cmdNewList.Left = cmdAdd.Left + cmdAdd.Width + 16
            cmdvideos.Left = cmdNewList.Left
            cmdImportAll.Left = cmdNewList.Left + cmdNewList.Width + 16
            chkonlineSearch.Left = cmdImportAll.Left
            cmdGroups.Left = cmdImport.Left
            cmdGroups.Width = cmdImport.Width

            Form1Ref.PanelDownloading.Left = 0
            Form1Ref.PanelDownloading.Top = Form1Ref.PanelTop.Height
            Form1Ref.PanelDownloading.Width = Form1Ref.Width
            Form1Ref.PanelDownloading.Height = Form1Ref.Height - Form1Ref.PanelTop.Height

            PanelList.Height = Form1Ref.ClientRectangle.Height - Form1Ref.PanelTop.Height

            ' The width test uses a fresh UserControl1's default width, not each child's own
            ' width. Every child, the scroll bar included, is stretched to the panel width less 38
            ' whenever that default is narrower.
            Dim TempUC As New UserControl1
            UCWidth = TempUC.Width
            TempUC.Dispose()

            For Each C As Control In PanelList.Controls
                If UCWidth < PanelList.Width - 38 Then
                    C.Width = PanelList.Width - 38
                End If
            Next

            PanelList.SuspendLayout()
            ' The scroll bar is always discarded and rebuilt, with its handler detached first so
            ' the disposed bar raises nothing into VSCROLLEvent.
            If vScrollBar1 IsNot Nothing Then
                RemoveHandler vScrollBar1.ValueChanged, AddressOf VSCROLLEvent
                PanelList.Controls.Remove(vScrollBar1)
                vScrollBar1.Dispose()
                vScrollBar1 = Nothing
            End If

            ' A bar appears only when content overflows: y plus two entry heights, less the panel
            ' height. For example, y 600, ctheight 101 and panel 700 give 600 + 200 - 700 = 100,
            ' which becomes Maximum.
            If y + (ctheight - 1) * 2 - PanelList.Height > 0 Then
                vScrollBar1 = New VScrollBar
                vScrollBar1.Dock = DockStyle.Right
                vScrollBar1.Minimum = 0
                vScrollBar1.Maximum = y + (ctheight - 1) * 2 - PanelList.Height
                vScrollBar1.SmallChange = 40
                vScrollBar1.LargeChange = 80
                AddHandler vScrollBar1.ValueChanged, AddressOf VSCROLLEvent
                PanelList.Controls.Add(vScrollBar1)
            End If
            PanelList.ResumeLayout()
        Catch
        End Try
    End Sub

    Friend Function DecodeXML(S As String) As String

        ' Apostrophes stored as &apos; are converted back here.
        Return CalviroVB.Replace(CalviroVB.HtmlDecode(S), "&apos;", "'")

    End Function

    Friend Function EncodeXML(S As String) As String

        ' Both raw apostrophes and the numeric &#39; form are written as &apos;.
        Return CalviroVB.Replace(CalviroVB.Replace(CalviroVB.HtmlEncode(S), "&#39;", "&apos;"), "'", "&apos;")

    End Function

    ''' <summary>
    ''' Holds the last answer from LoseChangeMade so that the silent call with NoMsg True can return
    ''' it.
    ''' </summary>
    Dim chkd As Boolean

    ''' <summary>
    ''' With NoMsg False and pending changes, the first entry lacking a name or description triggers
    ''' a single prompt. Cancel returns False and keeps the pending flag. OK clears it and returns
    ''' True. With no incomplete entry, it also clears the flag and returns True.
    ''' </summary>
    Public Function LoseChangeMade(NoMsg As Boolean) As Boolean
        If NoMsg = True Then
            Return chkd
        End If

        If ChangesMadeNotComplete = True Then

            For Each C As Control In PanelList.Controls
                Try
                    Dim UC As UserControl1 = C
                    If UC.txtDesc.Text = "" Or UC.txtGame.Text = "" Then
                        Dim xn As CalviroVB.MsgBoxResult
                        xn = CalviroVB.MsgBox("Recent changes will not be saved if you continue." & CalviroVB.vbNewLine & CalviroVB.vbNewLine & "Both a name and description is required to save a game list item." & CalviroVB.vbNewLine & CalviroVB.vbNewLine & "Do you wish to continue and lose changes?", CalviroVB.MsgBoxStyle.OkCancel, "Confirm lose changes.")
                        If xn = CalviroVB.MsgBoxResult.Cancel Then
                            chkd = False
                            Return False
                        Else
                            ChangesMadeNotComplete = False

                            chkd = True
                            Return True
                        End If
                    End If

                Catch
                End Try
            Next

        End If
        ChangesMadeNotComplete = False
        chkd = True
        Return True
    End Function

    ''' <summary>
    ''' True while the selection is being reverted, so the nested SelectedIndexChanged skips the
    ''' checks and the load.
    ''' </summary>
    Dim SysChangeLock As Boolean

    Private Sub DropSystem_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DropSystem.SelectedIndexChanged

        ' Or and And do not short-circuit, so both LoseChangeMade and CheckAndSaveChanges run on
        ' every change even after the first has refused. A refusal sets the lock and restores
        ' LastSysIndex, which raises this event again under the lock.
        If (LoseChangeMade(SysChangeLock) = False And SysChangeLock = False) Or (CheckAndSaveChanges(SysChangeLock) = False And SysChangeLock = False) Then
            SysChangeLock = True
            DropSystem.SelectedIndex = LastSysIndex
            Exit Sub
        End If

        If SysChangeLock = False Then


            ' The three system arrays are indexed in parallel with DropSystem's items, so one
            ' SelectedIndex gives the section name, the display name and the custom name.
            lblsys.Text = ArrSystemNames(DropSystem.SelectedIndex).ToString
            LastSys = DropSystem.Items(DropSystem.SelectedIndex).ToString
            LastSysSection = ArrSystemNames(DropSystem.SelectedIndex).ToString
            LastSysIniSection = ArrCustomSystemNames(DropSystem.SelectedIndex).ToString

            LoadSystem(ArrSystemNames(DropSystem.SelectedIndex).ToString, DropSystem.Items(DropSystem.SelectedIndex).ToString, ArrCustomSystemNames(DropSystem.SelectedIndex).ToString, False)
            LastSysIndex = DropSystem.SelectedIndex
            ChangesMadeNotComplete = False

        End If
        ' Releasing the lock here means that, after a revert, only the nested call was skipped and
        ' the next user change is checked normally.
        SysChangeLock = False

    End Sub

    Private Sub Form1_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus

    End Sub

    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' Acts only when the window state changes, for example on maximize or restore, and skips
        ' minimize. Drag resizing is handled in ResizeEnd.
        If LastWindowState <> Me.WindowState Then
            LastWindowState = Me.WindowState
            If LastWindowState <> FormWindowState.Minimized Then
                Resizeform()
            End If
        End If

    End Sub

    Private Sub Form1_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Resizeform()
    End Sub

    Private Sub Form1_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
    End Sub

    Private Sub PanelList_Paint(sender As Object, e As PaintEventArgs) Handles PanelList.Paint

    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        AddItem()
    End Sub

    Private Function cSafeDbl(S As Object) As Double

        ' Blank or space-only input gives 0.
        If CalviroVB.Replace(S.ToString, " ", "") = "" Then
            Return 0
        End If

        Try
            ' The string is converted in the current culture. "1.00" equals 100 only where '.'
            ' groups thousands, which marks a comma-decimal culture.
            If "1.00" = 100 Then

                Try
                    ' In such a culture, "2.5" becomes "2,5", which the implicit conversion on
                    ' return reads as 2.5.
                    Return CalviroVB.Replace(S.ToString, ".", ",")
                Catch
                    Try
                        Return S
                    Catch
                        Return 0
                    End Try
                End Try


            Else

                Dim X As Double = 0
                Try
                    ' The direct conversion is tried first. Only if it throws is the dotted text
                    ' rewritten with a comma and converted again.
                    X = S
                Catch
                    X = CalviroVB.Replace(S.ToString, ".", ",")
                End Try
                Return X

            End If


        Catch
            Try
                Return CalviroVB.Replace(S.ToString, ".", ",")
            Catch
                Return 0
            End Try
        End Try

    End Function

End Class
