''' <summary>
''' The settings file reader under the names the program calls: IniFile3 does the work.
''' </summary>
Public Class inireadernet
    Inherits IniFile3

    Public Sub New(ByVal Path As String)
        MyBase.New(Path)
    End Sub

    Public Function ReadString(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        Return GetString(Section, Key, DefaultValue)
    End Function

    Public Function ReadInteger(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As Integer) As Integer
        Return GetInt(Section, Key, DefaultValue)
    End Function

    Public Sub Write(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        SetValue(Section, Key, Value)
    End Sub

    Public Sub Flush()
        Save()
    End Sub

End Class
