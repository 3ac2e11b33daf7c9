''' <summary>
''' Editor for the table player's own ini file: reads whole numbers and writes numbers and text
''' into it. Each write is saved to the file at once.
''' </summary>
Public Class IniFile

    Private ReadOnly file As IniFile3

    Public Sub New(ByVal path As String)
        file = New IniFile3(path)
    End Sub

    ''' <summary>A whole number, or the default when the key is missing or not a number.</summary>
    Public Function a(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Return file.GetInt(section, key, defaultValue)
    End Function

    ''' <summary>Writes a number.</summary>
    Public Sub bbw(ByVal section As String, ByVal key As String, ByVal value As Integer)
        bca(section, key, value.ToString())
    End Sub

    ''' <summary>Writes text.</summary>
    Public Sub bca(ByVal section As String, ByVal key As String, ByVal value As String)
        file.SetValue(section, key, value)
        file.Save()
    End Sub

End Class
