Partial Public Class IniFile3

    ''' <summary>
    ''' Removes a section: its header and every line up to the next header. The section lists and
    ''' the value cache are rebuilt the way Load builds them, and the file is marked for Save.
    ''' </summary>
    Public Sub DeleteSection(ByVal section As String)
        Dim header As String = "[" & (" " & section).Trim.ToLower & "]"
        Dim kept As New List(Of Integer)
        Dim inSection As Boolean = False
        For x As Integer = 0 To UBound(Me._lines)
            Dim sLower As String = LCase(Trim(Me._lines(x)))
            If Left(sLower, 1) = "[" AndAlso Right(sLower, 1) = "]" Then inSection = (sLower = header)
            If Not inSection Then kept.Add(x)
        Next x
        If kept.Count = Me._lines.Length Then Return
        Me._lines = kept.Select(Function(x) Me._lines(x)).ToArray()
        Me._keyPrefixes = kept.Select(Function(x) Me._keyPrefixes(x)).ToArray()
        Me._sectionNameList.Clear()
        Me._sectionStartIndices.Clear()
        For x As Integer = 0 To UBound(Me._lines)
            Dim sTrim As String = Trim(Me._lines(x))
            If Left(sTrim, 1) = "[" And Right(sTrim, 1) = "]" Then
                Me._sectionNameList.Add(sTrim.ToLower)
                Me._sectionStartIndices.Add(x + 1)
            End If
        Next x
        Me._sectionNameList.Add("ZZZZZZZZZ")
        Me._sectionStartIndices.Add(UBound(Me._lines))
        Me.SyncSectionNames()
        Me.BuildCache()
        Me._isDirty = True
    End Sub

End Class
