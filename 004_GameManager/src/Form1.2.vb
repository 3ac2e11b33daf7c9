' Writes the games edited in the form's panels to an XML database file and provides a helper for
' locating tags in that format. SaveSystem first copies each visible entry in PanelList onto its
' hidden twin in PanelHidden. It then reads every hidden entry into the shared GameList array,
' sorts the array by description through SortGameList, and writes one game element per entry.
' GameList is rebuilt on every save. GetXMLTagPosition finds a tag in a line of XML text and
' returns 0 when it does not find one.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub SaveSystem(ByVal Sys As String, ByVal File As String)
        Dim sw As StreamWriter

        ' The file is created or overwritten before any data is gathered, under
        ' Databases\Sys\File.xml below the startup path.
        sw = System.IO.File.CreateText(ApplicationStartupPath & "\Databases\" & Sys & "\" & File & ".xml")

        ' Sized for the worst case of one entry per hidden control, then trimmed to the filled
        ' count after the loop.
        ReDim GameList(Me.PanelHidden.Controls.Count - 1)
        Dim iCount As Integer = -1
        'Copy from PanelList to PanelHidden to capture any Alternative Ratings
        For i As Integer = 0 To Me.PanelHidden.Controls.Count - 1
            ' Visible entries are named n0, n1 and so on, and their hidden twins are named n0copy,
            ' n1copy and so on. An index with no visible entry keeps its hidden copy unchanged.
            If Not Me.PanelList.Controls("n" & i.ToString) Is Nothing Then
                CType(Me.PanelList.Controls("n" & i.ToString), UserControl1).CreateCopy(CType(Me.PanelHidden.Controls("n" & i.ToString & "copy"), UserControl1), "n" & i.ToString & "copy")
            End If
        Next
        For Each cntrl As Control In Me.PanelHidden.Controls
            Try
                ' A control that is not a UserControl1 fails this cast and is passed over by the
                ' empty Catch.
                Dim UC As UserControl1 = CType(cntrl, UserControl1)
                ' Entries without a description or game name are dropped and do not take a slot.
                If UC.txtDesc.Text = "" Then Continue For
                If UC.txtGame.Text = "" Then Continue For
                iCount += 1
                GameList(iCount).GameName = UC.txtDesc.Text
                GameList(iCount).RomName = UC.txtGame.Text
                GameList(iCount).Manufacturer = UC.txtManu.Text
                GameList(iCount).year = UC.txtYear.Text
                GameList(iCount).Type = UC.txtType.Text
                GameList(iCount).HideBackglass = UC.chkHideBackGlass.Checked
                GameList(iCount).HideDMD = UC.chkHideDMD.Checked
                GameList(iCount).HideTopper = UC.chkHideTopper.Checked
                GameList(iCount).Enabled = UC.chkEnabled.Checked

                ' Maps list index to stored rating: index 0 gives 0, index 1 gives -1, and higher
                ' indices shift down by one, so index 4 gives 3.
                Select Case UC.DropRating.SelectedIndex
                    Case 0
                        GameList(iCount).Rating = 0
                    Case 1
                        GameList(iCount).Rating = -1
                    Case Else
                        GameList(iCount).Rating = UC.DropRating.SelectedIndex - 1
                End Select
                GameList(iCount).AlternateExe = UC.AlternateEXE
                GameList(iCount).SendKeysOnStart = UC.SendKeysOnStart
                GameList(iCount).SendKeysOnExit = UC.SendKeysOnExit
                UC.NewlyAddedItem = False
                ' ROM is stored only when the button text, after LCase, is not rom; otherwise the
                ' field keeps its default from the ReDim.
                If CalviroVB.LCase(UC.cmdROM.Text) <> "rom" Then
                    GameList(iCount).ROM = CalviroVB.LCase(UC.cmdROM.Text)
                End If

                If UC.DropGrid.Enabled Then
                    If UC.DropGrid.SelectedIndex >= 0 Then GameList(iCount).Grid = UC.DropGrid.Items(UC.DropGrid.SelectedIndex).ToString
                End If
            Catch
            End Try
        Next
        ' Drops the unused slots; when no entry qualified, iCount is -1 and the array ends up
        ' empty.
        ReDim Preserve GameList(iCount)
        Call SortGameList()
        sw.WriteLine("<menu>")
        For i As Integer = 0 To CalviroVB.UBound(GameList)
            sw.WriteLine(CalviroVB.vbTab & "<game name=""" & EncodeXML(GameList(i).RomName) & """>")
            sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<description>" & EncodeXML(GameList(i).GameName) & "</description>")
            sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<rom>" & EncodeXML(GameList(i).ROM) & "</rom>")
            sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<manufacturer>" & EncodeXML(GameList(i).Manufacturer) & "</manufacturer>")
            sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<year>" & EncodeXML(GameList(i).year) & "</year>")
            sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<type>" & EncodeXML(GameList(i).Type) & "</type>")
            ' Booleans are written with ToString, giving True or False.
            sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<hidedmd>" & GameList(i).HideDMD.ToString & "</hidedmd>")
            sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<hidetopper>" & GameList(i).HideTopper.ToString & "</hidetopper>")
            sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<hidebackglass>" & GameList(i).HideBackglass.ToString & "</hidebackglass>")
            sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<enabled>" & GameList(i).Enabled.ToString & "</enabled>")
            sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<rating>" & GameList(i).Rating.ToString & "</rating>")
            ' Optional elements are written only when they hold text, so a reader must allow them
            ' to be absent.
            If GameList(i).Grid <> "" Then sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<gridposition>" & EncodeXML(GameList(i).Grid) & "</gridposition>")
            If GameList(i).AlternateExe <> "" Then sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<alternateexe>" & EncodeXML(GameList(i).AlternateExe) & "</alternateexe>")
            If GameList(i).SendKeysOnStart <> "" Then sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<sendkeysonstart>" & EncodeXML(GameList(i).SendKeysOnStart) & "</sendkeysonstart>")
            If GameList(i).SendKeysOnExit <> "" Then sw.WriteLine(CalviroVB.vbTab & CalviroVB.vbTab & "<sendkeysonexit>" & EncodeXML(GameList(i).SendKeysOnExit) & "</sendkeysonexit>")
            sw.WriteLine(CalviroVB.vbTab & "</game>")
        Next i
        sw.WriteLine("</menu>")
        sw.Flush()
        sw.Close()
    End Sub

    Private Sub SortGameList()

        Dim intCnt As Integer = CalviroVB.UBound(GameList)

        Dim arrStr(intCnt) As String
        For i As Integer = 0 To intCnt
            ' The key is the trimmed description, two spaces, a separator and the original index;
            ' for example, Bravo at 0 and Alpha at 1 give Bravo  ||--||0 and Alpha  ||--||1. The
            ' index keeps equal names distinct and records where each entry came from.
            arrStr(i) = (" " & GameList(i).GameName).Trim() & "  ||--||" & i.ToString
        Next
        Array.Sort(arrStr)

        Dim TempGameList(intCnt) As _GameList
        ' GameList is overwritten in place below, so entries are read back from this copy.
        Array.Copy(GameList, TempGameList, intCnt + 1)

        For i As Integer = 0 To intCnt
            Dim GameName() As String = CalviroVB.Split(arrStr(i), "||--||")
            ' The text after the separator is the original index; in the example, slot 0 receives
            ' entry 1, Alpha.
            GameList(i) = TempGameList(CInt(GameName(1)))
        Next

    End Sub
    Private Function GetXMLTagPosition(ByVal SrcString As String, ByVal Tag As String) As Integer

        ' A quick check with spaces, tabs and brackets removed returns 0 when the tag's name does
        ' not occur at all.
        If Not SrcString.Replace(" ", "").Replace(CalviroVB.vbTab, "").Contains(Tag.Replace("<", "").Replace(">", "").Replace(" ", "")) Then Return 0

        If Not Tag.Contains("=") Then
            Dim InStrValue As Integer = 0
            If Not Tag.Contains("<") Then
                InStrValue = CalviroVB.InStr(SrcString, Tag)
            Else
                ' For a bracketed tag, finds the bare name and steps back one position to its
                ' opening bracket; for example, <rom> in <rom>abc</rom> gives 2 - 1 = 1.
                InStrValue = CalviroVB.InStr(SrcString, CalviroVB.Mid(Tag, 2, CalviroVB.Len(Tag) - 2)) - 1
            End If
            Dim NextStartTag As Integer = CalviroVB.InStr(CalviroVB.InStr(InStrValue, SrcString, ">"), SrcString, "<")
            ' Looks for a < after the tag's closing >. When none follows, InStr returns 0 and so
            ' does the function. In the example the next < is at 9, so 1 is returned.
            If NextStartTag <= InStrValue + 2 Then Return 0
            Return InStrValue
        End If

        ' A tag with an attribute, such as <game name=, is matched on the text between its < and
        ' =, which gives the 1-based position just after the bracket.
        Return CalviroVB.InStr(SrcString, CalviroVB.Mid(CalviroVB.Split(Tag, "=")(0), 2))

    End Function

End Class
