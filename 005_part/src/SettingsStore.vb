''' <summary>
''' The front end's settings file (FilePath, under the application folder). Reads return the
''' default when the key is missing or does not parse as the default's type; each write is saved
''' to the file at once. The short and long member names are the ones the callers use.
''' </summary>
Public Class SettingsStore

    Private ReadOnly file As IniFile3

    ''' <summary>The settings file under the application folder.</summary>
    Public Shared ReadOnly Property FilePath As String
        Get
            Return AppState.AppPath & "\config\PinballX.ini"
        End Get
    End Property

    Public Sub New()
        file = New IniFile3(FilePath)
    End Sub

    ' Reads; the type of the default chooses the overload.
    Public Function a(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        Return file.GetString(section, key, defaultValue)
    End Function

    Public Function a(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Return file.GetInt(section, key, defaultValue)
    End Function

    Public Function a(ByVal section As String, ByVal key As String, ByVal defaultValue As Long) As Long
        Return file.GetLong(section, key, defaultValue)
    End Function

    Public Function a(ByVal section As String, ByVal key As String, ByVal defaultValue As Double) As Double
        Return file.GetDouble(section, key, defaultValue)
    End Function

    Public Function a(ByVal section As String, ByVal key As String, ByVal defaultValue As Boolean) As Boolean
        Select Case LCase(Trim(file.GetString(section, key, "")))
            Case "true", "1", "yes", "on"
                Return True
            Case "false", "0", "no", "off"
                Return False
            Case Else
                Return defaultValue
        End Select
    End Function

    Public Function GetValue(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        Return a(section, key, defaultValue)
    End Function

    Public Function GetValue(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Return a(section, key, defaultValue)
    End Function

    Public Function ReadValue(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        Return a(section, key, defaultValue)
    End Function

    Public Function Read(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Return a(section, key, defaultValue)
    End Function

    Public Function ReadInt(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Return a(section, key, defaultValue)
    End Function

    Public Function ReadInteger(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Return a(section, key, defaultValue)
    End Function

    Public Function InnerInt(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Return a(section, key, defaultValue)
    End Function

    Public Function ReadBoolean(ByVal section As String, ByVal key As String, ByVal defaultValue As Boolean) As Boolean
        Return a(section, key, defaultValue)
    End Function

    ''' <summary>A value with "" as the default.</summary>
    Public Function c(ByVal section As String, ByVal key As String) As String
        Return a(section, key, "")
    End Function

    ''' <summary>A key of a system's section ([VisualPinball], [System_1] ...).</summary>
    Public Function GetSystemValue(ByVal systemName As String, ByVal key As String) As String
        Return a(systemName, key, "")
    End Function

    ' Writes.
    Public Sub bch(ByVal section As String, ByVal key As String, ByVal value As String)
        file.SetValue(section, key, value)
        file.Save()
    End Sub

    Public Sub bcc(ByVal section As String, ByVal key As String, ByVal value As Long)
        bch(section, key, value.ToString())
    End Sub

    Public Sub bci(ByVal section As String, ByVal key As String, ByVal value As Long)
        bcc(section, key, value)
    End Sub

    Public Sub Write(ByVal section As String, ByVal key As String, ByVal value As Long)
        bcc(section, key, value)
    End Sub

    Public Sub WriteInteger(ByVal section As String, ByVal key As String, ByVal value As Long)
        bcc(section, key, value)
    End Sub

    Public Sub WriteBoolean(ByVal section As String, ByVal key As String, ByVal value As Boolean)
        bch(section, key, value.ToString())
    End Sub

    ''' <summary>Saves pending changes.</summary>
    Public Sub bcj()
        file.Save()
    End Sub

End Class
