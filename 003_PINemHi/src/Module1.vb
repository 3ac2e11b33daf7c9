' Reads one setting from an INI-style text file, matching section and key without regard to case,
' and returns the original-case text after "key=" on the first matching line inside that section,
' or an empty string if none matches.
Partial Module Module1

    Function ReadIniValue(ByRef INIpath As String, ByRef KEY As String, ByRef Variable As String) As String
        Dim MyPointer As Short
        Dim MyTXT As String
        Dim RetStr As String
        Dim ReadVal As String
        Dim KeyReached As Boolean

        MyPointer = FreeFile()
        RetStr = ""
        ' KEY and Variable are ByRef, so the caller's own strings are rewritten, e.g. "Main"
        ' becomes "[main]".
        KEY = ("[" + LCase(KEY)) + "]"
        Variable = LCase(Variable)
        ' Opening in Binary mode and closing again creates the file if it is absent, so the Input
        ' open below does not fail.
        FileOpen(MyPointer, INIpath, OpenMode.Binary)
        FileClose(MyPointer)
        SetAttr(INIpath, FileAttribute.Archive)
        FileOpen(MyPointer, INIpath, OpenMode.Input)
        Do While Not EOF(MyPointer)
            ReadVal = LineInput(MyPointer)
            MyTXT = LCase(ReadVal)
            ' Any line containing "[" ends the current section, even a key line whose value holds
            ' a bracket.
            If InStr(MyTXT, "[") <> 0 Then
                KeyReached = False
            End If
            If MyTXT = KEY Then
                KeyReached = True
            End If
            If (InStr(MyTXT, "[") = 0 And KeyReached) Then
                If InStr(MyTXT, (Variable + "=")) = 1 Then
                    ' With Variable "port", the line "Port=8080" yields "8080".
                    RetStr = Mid(ReadVal, 1 + Len(Variable + "="))
                    FileClose(MyPointer)
                    Return RetStr
                End If
            End If
        Loop
        FileClose(MyPointer)
        Return RetStr
    End Function

End Module
