Imports Microsoft.Win32

''' <summary>
''' Reads and writes values of the Windows registry (the emulator's and the table player's
''' settings, the login). Values are read with a default for a missing key or value; writes create
''' the key when needed.
''' </summary>
Public NotInheritable Class RegistryAccess

    Private Shared Function Hive(ByVal root As RegistryAccess2.RegistryRoots) As RegistryKey
        If root = RegistryAccess2.RegistryRoots.LocalMachine Then Return Registry.LocalMachine
        Return Registry.CurrentUser
    End Function

    ''' <summary>A value, or the default when the key or value is missing or cannot be read.</summary>
    Public Shared Function GetValue(ByVal root As RegistryAccess2.RegistryRoots, ByVal keyPath As String, ByVal valueName As String, ByVal defaultValue As Object) As Object
        Try
            Using key As RegistryKey = Hive(root).OpenSubKey(keyPath)
                If key Is Nothing Then Return defaultValue
                Return key.GetValue(valueName, defaultValue)
            End Using
        Catch ex As Exception
            Return defaultValue
        End Try
    End Function

    ''' <summary>Writes a value, creating the key; returns False when it cannot be written.</summary>
    Public Shared Function SetValue(ByVal root As RegistryAccess2.RegistryRoots, ByVal keyPath As String, ByVal valueName As String, ByVal value As Object) As Boolean
        Try
            Using key As RegistryKey = Hive(root).CreateSubKey(keyPath)
                key.SetValue(valueName, value)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Writes a value; with createKey False the key must exist already.</summary>
    Public Shared Function SetValue(ByVal root As RegistryAccess2.RegistryRoots, ByVal keyPath As String, ByVal valueName As String, ByVal value As Object, ByVal createKey As Boolean) As Boolean
        If Not createKey AndAlso Not bdh(root, keyPath) Then Return False
        Return SetValue(root, keyPath, valueName, value)
    End Function

    Public Shared Sub CreateKey(ByVal root As RegistryAccess2.RegistryRoots, ByVal keyPath As String)
        b(root, keyPath)
    End Sub

    Public Shared Function a(ByVal root As RegistryAccess2.RegistryRoots, ByVal keyPath As String, ByVal valueName As String, ByVal defaultValue As Object) As Object
        Return GetValue(root, keyPath, valueName, defaultValue)
    End Function

    Public Shared Function a(ByVal root As RegistryAccess2.RegistryRoots, ByVal keyPath As String, ByVal valueName As String, ByVal value As Object, ByVal write As Boolean) As Boolean
        Return SetValue(root, keyPath, valueName, value)
    End Function

    Public Shared Function GetRegValue(ByVal root As RegistryAccess2.RegistryRoots, ByVal keyPath As String, ByVal valueName As String, ByVal defaultValue As Object) As Object
        Return GetValue(root, keyPath, valueName, defaultValue)
    End Function

    Public Shared Function SetRegValue(ByVal root As RegistryAccess2.RegistryRoots, ByVal keyPath As String, ByVal valueName As String, ByVal value As Object, ByVal write As Boolean) As Boolean
        Return SetValue(root, keyPath, valueName, value)
    End Function

    ''' <summary>Creates a key.</summary>
    Public Shared Sub b(ByVal root As RegistryAccess2.RegistryRoots, ByVal keyPath As String)
        Try
            Hive(root).CreateSubKey(keyPath).Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>True when the key exists.</summary>
    Public Shared Function bdh(ByVal root As RegistryAccess2.RegistryRoots, ByVal keyPath As String) As Boolean
        Try
            Using key As RegistryKey = Hive(root).OpenSubKey(keyPath)
                Return key IsNot Nothing
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
