Partial Public Class IniFile3

    ' The names the game statistics code reads the statistics file under: LOC is its path,
    ' GetValue and Write read and set a value, Flush saves, ReadDB loads the file again and è
    ' records that the file has been brought up to the current version.
    Public è As Boolean

    Public ReadOnly Property LOC As String
        Get
            Return _filePath
        End Get
    End Property

    Public Function GetValue(ByVal section As String, ByVal key As String, ByVal defaultValue As Object) As String
        Return GetString(section, key, CStr(defaultValue))
    End Function

    Public Sub Write(ByVal section As String, ByVal key As String, ByVal value As Object)
        SetValue(section, key, CStr(value))
    End Sub

    Public Sub Flush()
        Save()
    End Sub

    Public Sub ReadDB()
        Load()
    End Sub

End Class
