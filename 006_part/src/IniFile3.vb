#Region "Imports statements"
#End Region

''' <summary>
''' Keeps the whole file in memory as lines. _keyPrefixes is index-aligned with _lines.
''' _sectionNameList, _sectionStartIndices and _sectionNames run in parallel, and each ends in a
''' "ZZZZZZZZZ" entry that can never match a bracketed name. Reads come only from _valueCache, and
''' nothing reaches disk until Save.
''' </summary>
Partial Public Class IniFile3

#Region "Variables"

    ''' <summary>
    ''' This array contains all lines inside the *.ini file.
    ''' Each line is placed into a separate element of the array.
    ''' </summary>
    ''' <remarks></remarks>
    Public _lines() As String = {}

    ''' <summary>
    ''' This array corresponds with _lines and contains the lower case key followed by "=",
    ''' or the lower case line when it holds no key.
    ''' </summary>
    ''' <remarks></remarks>
    Public _keyPrefixes() As String = {}

    ''' <summary>
    ''' This array contains section names in *.ini file.
    ''' Each element contains the lower case section name with square brackets.
    ''' </summary>
    ''' <remarks></remarks>
    Public _sectionNames() As String = {}

    ''' <summary>
    ''' This list contains the lower case section names with square brackets, in file order.
    ''' </summary>
    ''' <remarks></remarks>
    Public _sectionNameList As ArrayList

    ''' <summary>
    ''' Corresponding to the section list, contains the index of the line that follows each section header.
    ''' </summary>
    ''' <remarks></remarks>
    Public _sectionStartIndices As ArrayList

    ''' <summary>
    ''' This variable is set when file was changed since last load.
    ''' </summary>
    ''' <remarks></remarks>
    Public _isDirty As Boolean = False

    ''' <summary>
    ''' ini file path 
    ''' </summary>
    ''' <remarks></remarks>
    Private _filePath As String

    ''' <summary>
    ''' Dictionary for caching retrieved values from ini file.
    ''' </summary>
    Public _valueCache As New Dictionary(Of String, String)

#End Region

    ''' <summary>
    ''' Create new instance of the class and assign filepath.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal sFile As String)
        ' The lists must exist before Load, because Load clears them.
        Me._filePath = sFile
        Me._sectionNameList = New ArrayList
        Me._sectionStartIndices = New ArrayList
        Me.Load()
    End Sub

    ''' <summary>
    ''' Read or write *.ini file path.
    ''' </summary>
    ''' <value> String value to be written in to file path</value>
    ''' <remarks>
    ''' </remarks>
    Property FilePath() As String
        Get
            Return Me._filePath
        End Get
        Set(value As String)
            ' Setting the path does not reload. Load, Save and ReadValueFromFile then use the new
            ' path.
            Me._filePath = value
        End Set
    End Property

#Region "ReadWrite Text"
#Region "General"

#Region "Read"

    ''' <summary>
    ''' Load an Integer from a section of the ini file.
    ''' If the value isn't available or isn't numeric, the default value will
    ''' be returned.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <param name="defaultValue"></param>
    ''' <returns>the Integer stored in the ini file or the default value.</returns>
    ''' <remarks></remarks>
    Public Function GetInt(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Dim sTemp As String = GetString(section, key, defaultValue.ToString)

        ' IsNumeric accepts text that Integer.Parse rejects, such as "1.5" or the overflowing
        ' "3000000000". The Catch returns defaultValue for those.
        If Not IsNumeric(sTemp) Then
            Return defaultValue
        Else
            Try
                Return Integer.Parse(sTemp)
            Catch
                Return defaultValue
            End Try
        End If
    End Function

    ''' <summary>
    ''' Reads an Integer value from the given section of ini file, 0 by default.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetInt(ByVal section As String, ByVal key As String) As Integer
        Return GetInt(section, key, 0)
    End Function

    ''' <summary>
    ''' Locate and return a string parameter inside the general section of ini file.
    ''' </summary>
    ''' <param name="key"></param>
    ''' <param name="sDefault"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetGeneralValue(ByVal key As String, ByVal sDefault As String) As String
        Dim sTemp As String = GetString("General", key, sDefault)
        Return sTemp
    End Function

    ''' <summary>
    ''' Internal section of ini file can be modified to store and retreive various information.
    ''' Theese values will persist in ini file but will be invisible for user.
    ''' User is advised to always use default value for internal settings.
    ''' </summary>
    ''' <param name="key"></param>
    ''' <param name="sDefault"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetInternalValue(ByVal key As String, ByVal sDefault As String) As String
        Dim sTemp As String = GetString("Internal", key, sDefault)
        Return sTemp
    End Function

    ''' <summary>
    ''' This function checks whether the given section exists in the ini file.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HasSection(ByVal section As String) As Boolean
        ' _lines is empty when the file was missing at Load.
        If UBound(Me._lines) < 0 Then
            Return False
        Else
            ' Prefixing " " turns a Nothing section into "", because VB concatenation treats
            ' Nothing as empty. The lookup then uses "[]". The loop includes the sentinel, which
            ' cannot match.
            section = (" " & section).Trim.ToLower
            Dim sTemp As String = "[" & section & "]"
            For x As Integer = 0 To Me._sectionNameList.Count - 1
                If sTemp = Me._sectionNames(x) Then
                    Return True
                End If
            Next x
            Return False
        End If
    End Function

    ''' <summary>
    ''' This function returns the cached value from the given section.
    ''' Supplied 'default' will be returned in case if the value doesn't exists.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <param name="sDefault"></param>
    ''' <returns>String value from ini file; in case the key doesn't exists returned the default value.</returns>
    ''' <remarks></remarks>
    Public Function GetString(ByVal section As String, ByVal key As String, ByVal sDefault As String) As String
        Dim sTemp As String = ""
        ' The lookup key is "[section]key", both parts trimmed and lowercased. The file is never
        ' read here; only values from BuildCache or the Set methods are seen.
        If Me._valueCache.TryGetValue("[" & section.Trim.ToLower & "]" & key.Trim.ToLower, sTemp) Then
            Return sTemp
        Else
            Return sDefault
        End If
    End Function

    ''' <summary>
    ''' Updates an existing key or adds a new key into an existing section.
    ''' Returns False when the section doesn't exist.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TrySetInSection(ByVal section As String, ByVal key As String, ByVal value As String) As Boolean
        Dim lngSection As Integer
        Dim x As Integer
        Dim sSection As String
        Dim sTemp As String
        Dim aReturn() As String
        Dim lngNext As Integer

        If UBound(Me._lines) < 0 Then
            Return False
        Else
            'find section
            lngSection = -1
            section = section.ToLower.Trim
            sSection = "[" & section & "]"
            Dim blnPastSection, blnWritten As Boolean
            For x = 0 To Me._sectionNameList.Count - 1
                If sSection = Me._sectionNames(x) Then
                    ' ArrayList stores boxed Integers, hence the Convert.ToInt32.
                    lngSection = Convert.ToInt32(Me._sectionStartIndices(x))
                    Exit For
                End If
            Next x
            If lngSection = -1 Then
                Return False
            Else
                'construct section's key line beginning
                sTemp = Replace(Replace(key.ToLower, vbTab, ""), " ", "") & "="

                'find the key
                Dim y As Integer
                ' The search runs up to the start index of entry x + 1 and stops at the next section
                ' header. After Exit For, x still holds the matched entry.
                For y = lngSection To Convert.ToInt32(Me._sectionStartIndices(x + 1)) Step 1
                    If Left(Me._keyPrefixes(y), 1) = "[" And Right(Me._keyPrefixes(y), 1) = "]" Then
                        Exit For
                    End If
                    If Me._keyPrefixes(y) = sTemp Then
                        'found key. place value in to array
                        Me._lines(y) = key & "=" & value
                        Me._isDirty = True
                        'if dictionary cache is used update existing keys or add new ones.
                        If Me._valueCache IsNot Nothing Then
                            ' Remove comes before Add because Dictionary.Add throws on an existing
                            ' key.
                            Me._valueCache.Remove(sSection.ToLower & key.Trim.ToLower)
                            Me._valueCache.Add(sSection.ToLower & key.Trim.ToLower, value)
                        End If
                        Return True
                    End If
                Next y

                'reserve new array of appropriate size
                aReturn = New String(UBound(Me._lines) + 1) {}

                'go over all lines to construct new array
                blnPastSection = False
                blnWritten = False
                For y = 0 To UBound(Me._lines) Step 1
                    If y = lngSection Then
                        blnPastSection = True
                    End If

                    'special line just after desired section. add new key just above it.
                    If Not blnWritten And blnPastSection And (y = UBound(Me._lines) Or Left(Me._keyPrefixes(y), 1) = "[" And Right(Me._keyPrefixes(y), 1) = "]") Then
                        blnWritten = True
                        aReturn(lngNext) = key & "=" & value
                        lngNext = lngNext + 1
                        'write old line
                        aReturn(lngNext) = Me._lines(y)
                    Else
                        'write old line
                        aReturn(lngNext) = Me._lines(y)
                    End If

                    'increment target (aReturn) index
                    lngNext = lngNext + 1
                Next y

                'update the line arrays.
                Me._lines = New String(UBound(aReturn)) {}
                Me._keyPrefixes = New String(UBound(aReturn)) {}
                For x = 0 To UBound(aReturn) Step 1
                    Me._lines(x) = aReturn(x)
                Next x
                For x = 0 To UBound(Me._lines) Step 1
                    If InStr(Me._lines(x), "=") > 1 Then
                        Me._keyPrefixes(x) = Split(Replace(Replace(Me._lines(x).ToString.ToLower, vbTab, ""), " ", ""), "=", -1, CompareMethod.Binary)(0) & "="
                    Else
                        Me._keyPrefixes(x) = LCase(Trim(Replace(Me._lines(x), vbTab, "")))
                    End If
                Next x

                'update the start index of each following section.
                For z As Integer = 0 To Me._sectionStartIndices.Count - 1 Step 1
                    If Convert.ToInt32(Me._sectionStartIndices(z)) > lngSection Then
                        Me._sectionStartIndices(z) = Convert.ToInt32(Me._sectionStartIndices(z)) + 1
                    End If
                Next z

                'update dictionary cache by adding a new key.
                If Me._valueCache IsNot Nothing Then
                    ' Add throws ArgumentException if the cache already holds this key.
                    Me._valueCache.Add(sSection.ToLower & key.Trim.ToLower, value)
                End If

                'set file changed value
                Me._isDirty = True

                'return success
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads the ini file from disk and returns the value of the key in the given section.
    ''' Supplied 'default' will be returned in case if the file or the value doesn't exists.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <param name="sDefault"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadValueFromFile(ByVal section As String, ByVal key As String, ByVal sDefault As String) As String
        ' This reads the disk directly, so it ignores the cache and any unsaved changes.
        Dim oStreamR As IO.StreamReader
        Dim sTemp As String
        Dim sTempSplit() As String
        Dim x As Integer

        Try
            If Not IO.File.Exists(Me._filePath) Then
                Return sDefault
            End If
        Catch
            Return sDefault
        End Try

        'open ini file
        oStreamR = IO.File.OpenText(Me._filePath)
        sTemp = oStreamR.ReadToEnd
        oStreamR.Close()

        'parse to lines array
        sTempSplit = Split(sTemp, vbCrLf)

        'search for the section
        For x = 0 To UBound(sTempSplit)
            ' Spaces and tabs are removed from the file line only; the section argument is just
            ' lowercased.
            If LCase(Replace(Replace(sTempSplit(x), " ", ""), vbTab, "")) = "[" & LCase(section) & "]" Then
                Exit For
            End If
        Next x

        ' When no header matched, x is UBound + 1. The following loops then run zero times and
        ' sDefault is returned.
        If Not (x = UBound(sTempSplit)) Then
            'search for the end of the section
            Dim lngSecEnd, y As Integer
            For y = x + 1 To UBound(sTempSplit)
                If Mid(LCase(Replace(Replace(sTempSplit(y), " ", ""), vbTab, "")), 1, 1) = "[" Then
                    Exit For
                End If
            Next y

            'y at this point is just one step further than the end of the section. or the end of file
            If y = UBound(sTempSplit) Then
                lngSecEnd = UBound(sTempSplit)
            Else
                lngSecEnd = y - 1
            End If

            'now search between the section start and lngSecEnd for a key
            For z As Integer = x + 1 To lngSecEnd
                ' The argument key loses all spaces and tabs, while the file key is only trimmed.
                ' The first match wins, and its value is trimmed.
                Dim sKey As String = LCase(Replace(Replace(key, " ", ""), vbTab, ""))
                Dim sLine As String = sTempSplit(z).Trim
                Dim lngIndex As Integer = InStr(sLine, "=")
                If lngIndex > 1 Then
                    Dim sLineKey As String = Mid(sLine, 1, lngIndex - 1).Trim
                    Dim sLineValue As String = Mid(sLine, lngIndex + 1).Trim
                    If LCase(sLineKey) = sKey Then
                        'BINGO! key found
                        Return sLineValue
                    End If
                End If
            Next z
        End If

        Return sDefault
    End Function

    ''' <summary>
    ''' Locate and return a string parameter inside the given section of ini file, empty by default.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetValueOrEmpty(ByVal section As String, ByVal key As String) As String
        Return GetString(section, key, "")
    End Function

    ''' <summary>
    ''' This function reads 64 bit integer from ini file.
    ''' In the end just calls GetString function and converts result to long integer.
    ''' Returned value of default will be returned in case of error.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <param name="defaultValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLong(section As String, key As String, defaultValue As Long) As Long
        Dim sTemp As String = GetString(section, key, defaultValue.ToString)

        If Not IsNumeric(sTemp) Then
            Return defaultValue
        Else
            Try
                Return Long.Parse(sTemp)
            Catch
                Return defaultValue
            End Try
        End If
    End Function

    ''' <summary>
    ''' Reads a Double value from the given section and key of the ini file.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <param name="defaultValue"></param>
    ''' <returns>Parsed double value from file or defaultValue on error.</returns>
    ''' <remarks></remarks>
    Public Function GetDouble(section As String, key As String, ByVal defaultValue As Double) As Double
        ' defaultValue.ToString and Double.Parse both use the current culture, so a missing key
        ' round-trips the default.
        Dim sTemp As String = GetString(section, key, defaultValue.ToString)

        If Not IsNumeric(sTemp) Then
            Return defaultValue
        Else
            Try
                Return Double.Parse(sTemp)
            Catch
                Return defaultValue
            End Try
        End If
    End Function

    ''' <summary>
    ''' Reads Keys.x codes from ini file. Overwrites value in key argument when a positive code is found.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <remarks></remarks>
    Public Sub GetKeys(ByVal section As String, ByVal key As String, ByRef sKeyArgument As Keys)
        ' The current key is the default, so a missing or non-numeric entry keeps it.
        Dim lngDef As Integer = CInt(sKeyArgument)
        Dim lngTemp As Integer = GetInt(section, key, lngDef)
        lngTemp = InputState.ConvertToLng(lngTemp)
        ' Only a positive result replaces the argument; zero or a negative value leaves it
        ' unchanged.
        If lngTemp > 0 Then
            sKeyArgument = CType(lngTemp, Keys)
        End If
    End Sub

    Public Function GetBool(ByVal section As String, ByVal key As String, ByVal sDefault As Boolean) As Boolean
        Try
            ' Boolean.Parse accepts "True" or "False" in any case, with surrounding whitespace.
            ' Anything else, such as "1", returns False rather than sDefault.
            Return Boolean.Parse(GetString(section, key, sDefault.ToString))
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Locate and return a bool value in the given section of ini file, False by default.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetBoolOrFalse(ByVal section As String, ByVal key As String) As Boolean
        Return GetBool(section, key, False)
    End Function

#End Region

#Region "WriteIni"

    ''' <summary>
    ''' Writes integer value into ini file specifying the section name and the key;
    ''' Just calls SetValue function with the integer converted to string.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetInt(ByVal section As String, ByVal key As String, ByVal Value As Integer) As Boolean
        Return SetValue(section, key, Value.ToString)
    End Function

    ''' <summary>
    ''' Writes string value into ini file specifying the section name and the key;
    ''' If the section doesn't exist, it is appended to the end of the file.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetValue(ByVal section As String, ByVal key As String, ByVal Value As String) As Boolean
        ' Keys are stored lowercased and trimmed, so written lines read "key=value". The section
        ' keeps its case in a new header.
        key = key.Trim.ToLower
        section = section.Trim
        Dim aTemp() As String
        Dim x As Integer, lngCount As Integer

        If TrySetInSection(section, key, Value) Then
            Return True
        Else
            Me._isDirty = True
            ' The four extra slots give: old lines, Nothing, "[section]", "key=value", Nothing.
            ' String.Join writes Nothing as an empty line. The trailing empty slot makes later
            ' insertions into this section land after this key. With no old lines, x stays 0 and
            ' the layout is the same.
            aTemp = New String(UBound(Me._lines) + 4) {}
            x = 0
            For x = 0 To UBound(Me._lines)
                aTemp(x) = Me._lines(x)
            Next x
            aTemp(x + 1) = "[" & section & "]"
            aTemp(x + 2) = key & "=" & Value
            Me._valueCache.Add(("[" & section & "]").ToLower & key.Trim.ToLower, Value)

            Me._lines = New String(UBound(aTemp)) {}
            Me._keyPrefixes = New String(UBound(aTemp)) {}
            For y As Integer = 0 To UBound(aTemp)
                Me._lines(y) = aTemp(y)
            Next y
            For x = 0 To UBound(Me._lines)
                If InStr(Me._lines(x), "=") > 1 Then
                    Me._keyPrefixes(x) = Split(Replace(Replace(Me._lines(x).ToString.ToLower, vbTab, ""), " ", ""), "=", -1, CompareMethod.Binary)(0) & "="
                Else
                    Me._keyPrefixes(x) = LCase(Trim(Replace(Me._lines(x), vbTab, "")))
                End If
            Next x

            'rebuild the section lists
            Me._sectionNameList.Clear()
            Me._sectionStartIndices.Clear()
            For Each sLine As String In Me._lines
                lngCount = lngCount + 1
                If Left(Trim(sLine), 1) = "[" And Right(Trim(sLine), 1) = "]" Then
                    Me._sectionNameList.Add(sLine.Trim.ToLower)
                    Me._sectionStartIndices.Add(lngCount)
                End If
            Next
            ' Same sentinel as Load. The section lists are rebuilt from scratch because a header
            ' was added.
            Me._sectionNameList.Add("ZZZZZZZZZ")
            Me._sectionStartIndices.Add(lngCount - 1)
            ' _sectionNames must be re-synced after every list change, since HasSection,
            ' TrySetInSection and ToText read the array.
            Me.SyncSectionNames()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns the user visible sections of the ini file as text.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ToText() As String
        Dim sb As New System.Text.StringBuilder
        Dim sSection, sLower As String
        Dim lngEnd, lngStart As Integer
        ' Count - 2 leaves out the sentinel.
        Dim lngLast As Integer = Me._sectionNameList.Count - 2
        For x As Integer = 0 To lngLast
            sSection = Me._sectionNames(x)
            sLower = sSection.ToLower
            ' These are substring tests, so any section whose name contains one of these words is
            ' left out.
            If sLower.Contains("plugin_") OrElse sLower.Contains("internal") OrElse sLower.Contains("listtype_") OrElse sLower.Contains("list_type") OrElse sLower.Contains("setupwizard") OrElse sLower.Contains("setup_wizard") OrElse sLower.Contains("list_") OrElse sLower.Contains("cache") Then
                Continue For
            End If
            lngStart = Convert.ToInt32(Me._sectionStartIndices(x))
            If x < lngLast Then
                lngEnd = Convert.ToInt32(Me._sectionStartIndices(x + 1)) - 2
            Else
                lngEnd = UBound(Me._keyPrefixes)
            End If
            ' Headers come out lowercase, taken from _sectionNames.
            sb.Append(sSection & vbCrLf)
            For y As Integer = lngStart To lngEnd
                ' Only key lines are exported; comments and blank lines are dropped.
                If InStr(Me._keyPrefixes(y), "=") > 1 Then
                    sb.Append(Me._lines(y) & vbCrLf)
                End If
            Next y
        Next x
        ' An [Internal] section holding only Windowed is always appended, defaulting to "False",
        ' with no trailing CRLF.
        sb.Append("[Internal]" & vbCrLf)
        sb.Append("Windowed=" & GetString("Internal", "Windowed", "False"))
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Parses ini formatted text and writes every key found into the matching section.
    ''' </summary>
    ''' <param name="sText"></param>
    ''' <remarks></remarks>
    Public Sub ParseText(ByVal sText As String)
        Dim sSection As String = ""
        Dim aLines() As String = Split(sText, vbCrLf)
        For Each sRaw As String In aLines
            ' The " " prefix lets a Nothing line pass through Trim.
            Dim sLine As String = (" " & sRaw).Trim
            If Mid(sLine, 1, 1) = "[" And Right(sLine, 1) = "]" Then
                ' Every bracket is stripped, not only the outer pair.
                sSection = Replace(Replace(sLine, "[", ""), "]", "")
            Else
                ' Lines above the first header are ignored.
                If sSection <> "" Then
                    Dim lngIndex As Integer = InStr(sLine, "=")
                    If lngIndex > 1 Then
                        Dim sKey As String = Mid(sLine, 1, lngIndex - 1).Trim
                        Dim sValue As String = ""
                        ' "key=" gives an empty value. Only the key is trimmed; the value keeps
                        ' any spaces after "=".
                        If Len(sLine) > lngIndex Then
                            sValue = Mid(sLine, lngIndex + 1)
                        End If
                        ' Each key goes through SetValue, so unknown sections are appended and the
                        ' file is marked dirty.
                        SetValue(sSection, sKey, sValue)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the lines to the ini file when they were changed.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Save() As Boolean
        Dim blnResult As Boolean
        Dim oWriter As IO.StreamWriter = Nothing
        If Not Me._isDirty Then
            blnResult = True
        Else
            Me._isDirty = False
            ' With no lines, no file is written.
            If UBound(Me._lines) < 0 Then
                blnResult = True
            Else
                Try
                    Dim oStream As IO.Stream = IO.File.Create(Me._filePath)
                    ' File.Create truncates an existing file. Encoding.UTF8 writes a byte order
                    ' mark, which File.OpenText in Load detects.
                    oWriter = New IO.StreamWriter(oStream, System.Text.Encoding.UTF8)
                    ' The trailing CRLF makes the last element empty after the next Load.
                    oWriter.Write(String.Join(vbCrLf, Me._lines) & vbCrLf)
                    oWriter.Flush()
                    oWriter.Close()
                    blnResult = True
                    Try
                        oWriter.Dispose()
                    Catch
                    End Try
                    Try
                        oStream.Close()
                    Catch
                    End Try
                    Try
                        oStream.Dispose()
                    Catch
                    End Try
                Catch
                    ' oWriter is Nothing when File.Create threw; these inner Try blocks absorb the
                    ' resulting exception.
                    Me._isDirty = True
                    Try
                        oWriter.Close()
                    Catch
                    End Try
                    Try
                        oWriter.Dispose()
                    Catch
                    End Try
                End Try
            End If
        End If
        Return blnResult
    End Function

    ''' <summary>
    ''' Releases the lists and the cache.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Release()
        ' After this runs, Load and SetValue throw, because they call Clear on these lists.
        If Me._sectionNameList IsNot Nothing Then
            Me._sectionNameList.Clear()
            Me._sectionStartIndices.Clear()
            Me._sectionNameList = Nothing
            Me._sectionStartIndices = Nothing
        End If
        If Me._valueCache IsNot Nothing Then
            Me._valueCache.Clear()
            Me._valueCache = Nothing
        End If
        ' New String(0) holds one Nothing element, so UBound is 0, not -1.
        Me._lines = New String(0) {}
        Me._keyPrefixes = New String(0) {}
        Me._sectionNames = New String(0) {}
    End Sub

    ''' <summary>
    ''' Loads the ini file into the line arrays, the cache and the section lists.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load() As Boolean
        Me._lines = New String() {}
        Me._keyPrefixes = New String() {}
        Me._sectionNames = New String() {}
        Me._sectionNameList.Clear()
        Me._sectionStartIndices.Clear()
        Dim blnResult As Boolean
        If IO.File.Exists(Me._filePath) Then
            Dim oStreamR As IO.StreamReader = IO.File.OpenText(Me._filePath)
            ' Only CRLF separates lines. Each Replace pass roughly halves a run of CRLFs, so up to
            ' four in a row end as one; five become three, then two.
            Me._lines = Split(Replace(Replace(oStreamR.ReadToEnd, vbCrLf & vbCrLf, vbCrLf), vbCrLf & vbCrLf, vbCrLf), vbCrLf)
            Me._keyPrefixes = New String(UBound(Me._lines)) {}
            Dim lngCount As Integer
            Dim sValue As String
            For x As Integer = 0 To UBound(Me._lines)
                ' IndexOf > 0 means a line that starts with "=" is treated as a non-key line.
                If Me._lines(x).IndexOf("=") > 0 Then
                    ' The prefix is the lowercased text before the first "=", with tabs and spaces
                    ' removed, plus "=".
                    Me._keyPrefixes(x) = Split(Replace(Replace(Me._lines(x).ToString.ToLower, vbTab, ""), " ", ""), "=", -1, CompareMethod.Binary)(0) & "="
                    ' The value is trimmed, while the key part is kept as written through "=". For
                    ' example, "Speed = 5 " becomes "Speed =5" with prefix "speed=".
                    sValue = Trim(Mid(Me._lines(x), InStr(Me._lines(x), "=") + 1))
                    Me._lines(x) = Mid(Me._lines(x), 1, InStr(Me._lines(x), "="))
                    Me._lines(x) &= sValue
                Else
                    Me._keyPrefixes(x) = LCase(Trim(Replace(Me._lines(x), vbTab, "")))
                End If
            Next x
            ' BuildCache runs after normalization, so cached values are already trimmed.
            BuildCache()
            lngCount = 0
            For Each sLine As String In Me._lines
                lngCount = lngCount + 1
                If sLine <> "" Then
                    Dim sTrim As String = Trim(sLine)
                    If Left(sTrim, 1) = "[" And Right(sTrim, 1) = "]" Then
                        Me._sectionNameList.Add(sLine.Trim.ToLower)
                        ' lngCount was incremented before this check, so the stored index is the
                        ' line after the header. A header at index 0 stores 1.
                        Me._sectionStartIndices.Add(lngCount)
                    End If
                End If
            Next
            oStreamR.Close()
            oStreamR.Dispose()
            ' The sentinel's start index is the last line index (line count minus one), so code
            ' can read entry x + 1 even for the last real section.
            Me._sectionNameList.Add("ZZZZZZZZZ")
            Me._sectionStartIndices.Add(lngCount - 1)
            Me.SyncSectionNames()
            blnResult = True
        End If
        Return blnResult
    End Function

    ''' <summary>
    ''' Fills the value cache from the lines; repeated sections are skipped.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BuildCache()
        Dim sSection As String = ""
        If Me._valueCache IsNot Nothing Then
            Me._valueCache.Clear()
        End If
        ' This recreates the cache when Release has set it to Nothing.
        If Me._valueCache Is Nothing Then
            Me._valueCache = New Dictionary(Of String, String)
        End If
        Dim dictSeen As New Dictionary(Of String, Integer)
        Dim lngDummy As Integer = 0
        Dim sLower As String
        For x As Integer = 0 To UBound(Me._lines)
            If Me._lines(x).IndexOf("=") > 0 Then
                If sSection <> "" Then
                    Try
                        ' The cache key is the lowercased header plus the lowercased, trimmed text
                        ' before "=". A repeated key makes Add throw, and the empty
                        ' Catch keeps the first occurrence. Keys above the first header are not
                        ' cached.
                        Me._valueCache.Add(sSection & LCase(Mid(Me._lines(x), 1, InStr(Me._lines(x), "=") - 1).Trim), Mid(Me._lines(x), InStr(Me._lines(x), "=") + 1))
                    Catch
                    End Try
                End If
            Else
                sLower = LCase(Trim(Me._lines(x)))
                If Left(sLower, 1) = "[" AndAlso Right(sLower, 1) = "]" Then
                    ' A repeated header clears sSection, so its keys are skipped and the first
                    ' section's values win.
                    If dictSeen.TryGetValue(sLower, lngDummy) Then
                        sSection = ""
                    Else
                        dictSeen.Add(sLower, 1)
                        sSection = sLower
                    End If
                End If
            End If
        Next x
    End Sub

    ''' <summary>
    ''' Copies the section list into the section names array.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SyncSectionNames()
        ' ToArray(GetType(String)) returns a typed String array, so the DirectCast holds.
        Me._sectionNames = DirectCast(Me._sectionNameList.ToArray(GetType(String)), String())
    End Sub

    ''' <summary>
    ''' Writes  64bit integer into given section and key.
    ''' Just calls SetValue as string.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetLong(ByVal section As String, ByVal key As String, ByVal Value As Long) As Boolean
        Return SetValue(section, key, Value.ToString)
    End Function

    ''' <summary>
    ''' Write byte stream to the ini file in base64 format.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetBytes(ByVal section As String, ByVal key As String, ByVal Value As Byte()) As Boolean
        If Value Is Nothing Then
            ' A Nothing array writes the line "key=", and the cache stores Nothing for that key.
            Return SetValue(section, key, Nothing)
        Else
            Return SetBytes(section, key, Value, 0, Value.Length)
        End If
    End Function

    ''' <summary>
    ''' Write a portion of the byte stream to the ini file in base64 format.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <param name="Value"></param>
    ''' <param name="index"></param>
    ''' <param name="length"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetBytes(ByVal section As String, ByVal key As String, ByVal Value As Byte(), index As Integer, length As Integer) As Boolean
        If Value Is Nothing Then
            Return SetValue(section, key, Nothing)
        Else
            ' ToBase64String throws ArgumentOutOfRangeException when index and length fall outside
            ' the array. Three bytes give four characters.
            Dim base64String As String = System.Convert.ToBase64String(Value, index, length)
            Return SetValue(section, key, base64String)
        End If
    End Function

    ''' <summary>
    ''' This function writes boolean into file.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetBool(ByVal section As String, ByVal key As String, ByVal Value As Boolean) As Boolean
        Return SetValue(section, key, Value.ToString)
    End Function
#End Region

#End Region

#End Region

    Public Structure IniEntry
        Public Section As String
        Public Key As String
        Public Value As String
    End Structure

End Class
