' Wraps Windows registry access behind one enum of root hives, with methods to read strings,
' integers and value names, test, create and delete keys, and write values. Each method maps the
' enum to the matching Registry root, opens the subkey, and turns failures into a default, an
' empty array or False instead of throwing. When an HKEY_LOCAL_MACHINE operation fails, most
' methods retry under HKEY_CURRENT_USER. For paths containing "gameex", reads and writes can set
' the shared ForceCurrentUser flag, after which those paths go to the current user's hive from
' then on.
Imports Microsoft.Win32

Public Class CRegistry
    ''' <summary>
    ''' Starts False and is only ever set True, by a failed HKEY_LOCAL_MACHINE read or write on a
    ''' path containing "gameex". Once set, GetValueString, GetAllValueNameStrings, GetValueInt and
    ''' SetValue send such paths to HKEY_CURRENT_USER whatever Key says. KeyExists, CreateKey and
    ''' DeleteKey ignore it.
    ''' </summary>
    Public ForceCurrentUser As Boolean = False
    ''' <summary>
    ''' Every Select Case below lists all five members and has no Case Else, so a value outside this
    ''' enum leaves the key Nothing and the method falls into its failure path.
    ''' </summary>
    Enum RootKey
        HKEY_CURRENT_USER
        HKEY_LOCAL_MACHINE
        HKEY_CLASSES_ROOT
        HKEY_USERS
        HKEY_CURRENT_CONFIG
    End Enum
    ''' <summary>
    ''' Returns the value as a string via ToString, or DefaultValue when the key or entry cannot be
    ''' read.
    ''' </summary>
    Public Function GetValueString(ByVal Key As RootKey, ByVal SubKey As String, ByVal Entry As String, ByVal DefaultValue As String) As Object
        Dim objRegistrySubKey As RegistryKey = Nothing
        Try
            ' The match ignores case because both sides are lowered, so "Software\GameEx" becomes
            ' "software\gameex" and InStr returns a position above zero.
            If (ForceCurrentUser And InStr(LCase(SubKey), "gameex") > 0) Then
                objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey)
            Else
                Select Case Key
                    Case RootKey.HKEY_CURRENT_USER
                        objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey)
                    Case RootKey.HKEY_LOCAL_MACHINE
                        objRegistrySubKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SubKey)
                    Case RootKey.HKEY_USERS
                        objRegistrySubKey = Microsoft.Win32.Registry.Users.OpenSubKey(SubKey)
                    Case RootKey.HKEY_CURRENT_CONFIG
                        objRegistrySubKey = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(SubKey)
                    Case RootKey.HKEY_CLASSES_ROOT
                        objRegistrySubKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(SubKey)
                End Select
            End If

            ' A missing subkey makes OpenSubKey return Nothing, so this call throws and control
            ' reaches the Catch below rather than returning Nothing.
            Return objRegistrySubKey.GetValue(Entry, DefaultValue).ToString

        Catch
            ' Only HKEY_LOCAL_MACHINE gets a second try, in HKEY_CURRENT_USER. On a "gameex" path
            ' the flag is set before that value is read, so later calls skip HKEY_LOCAL_MACHINE
            ' even if this read still fails. This path returns the raw object without ToString.
            If (Key = RootKey.HKEY_LOCAL_MACHINE) Then
                Try
                    CloseKey(objRegistrySubKey)
                    objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey)
                    If (InStr(LCase(SubKey), "gameex") > 0) Then ForceCurrentUser = True
                    Return objRegistrySubKey.GetValue(Entry, DefaultValue)
                Catch
                End Try
            End If

            Return DefaultValue
        Finally
            ' Runs after every Return above, including those inside the Catch, so the key opened
            ' last is always released.
            CloseKey(objRegistrySubKey)
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty array, not Nothing, when the subkey is missing or cannot be opened, so
    ''' callers can loop over the result without a check. Unlike the value readers, it has no
    ''' HKEY_CURRENT_USER fallback and never sets ForceCurrentUser.
    ''' </summary>
    Public Function GetAllValueNameStrings(ByVal Key As RootKey, ByVal SubKey As String) As String()
        Dim objRegistrySubKey As RegistryKey = Nothing
        Try
            If (ForceCurrentUser And InStr(LCase(SubKey), "gameex") > 0) Then
                objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey)
            Else
                Select Case Key
                    Case RootKey.HKEY_CURRENT_USER
                        objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey)
                    Case RootKey.HKEY_LOCAL_MACHINE
                        objRegistrySubKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SubKey)
                    Case RootKey.HKEY_USERS
                        objRegistrySubKey = Microsoft.Win32.Registry.Users.OpenSubKey(SubKey)
                    Case RootKey.HKEY_CURRENT_CONFIG
                        objRegistrySubKey = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(SubKey)
                    Case RootKey.HKEY_CLASSES_ROOT
                        objRegistrySubKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(SubKey)
                End Select
            End If

            GetAllValueNameStrings = objRegistrySubKey.GetValueNames()

        Catch
            Return New String() {}
        Finally
            CloseKey(objRegistrySubKey)
        End Try
    End Function

    ''' <summary>
    ''' Follows the same lookup and fallback as GetValueString, but converts the stored value with
    ''' CInt.
    ''' </summary>
    Public Function GetValueInt(ByVal Key As RootKey, ByVal SubKey As String, ByVal Entry As String, ByVal DefaultValue As Integer) As Integer
        Dim objRegistrySubKey As RegistryKey = Nothing
        Try
            If (ForceCurrentUser And InStr(LCase(SubKey), "gameex") > 0) Then
                objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey)
            Else
                ' HKEY_CLASSES_ROOT is opened like the other hives.
                Select Case Key
                    Case RootKey.HKEY_CURRENT_USER
                        objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey)
                    Case RootKey.HKEY_LOCAL_MACHINE
                        objRegistrySubKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SubKey)
                    Case RootKey.HKEY_USERS
                        objRegistrySubKey = Microsoft.Win32.Registry.Users.OpenSubKey(SubKey)
                    Case RootKey.HKEY_CURRENT_CONFIG
                        objRegistrySubKey = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(SubKey)
                    Case RootKey.HKEY_CLASSES_ROOT
                        objRegistrySubKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(SubKey)
                End Select
            End If

            ' CInt throws on a stored string that is not numeric, such as "abc". That also lands
            ' in the Catch, so for HKEY_LOCAL_MACHINE a bad value triggers the HKEY_CURRENT_USER
            ' retry and can set ForceCurrentUser, just as a missing key does.
            Return CInt(objRegistrySubKey.GetValue(Entry, DefaultValue))

        Catch
            If (Key = RootKey.HKEY_LOCAL_MACHINE) Then
                Try
                    CloseKey(objRegistrySubKey)
                    objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey)
                    If (InStr(LCase(SubKey), "gameex") > 0) Then ForceCurrentUser = True
                    Return CInt(objRegistrySubKey.GetValue(Entry, DefaultValue))
                Catch
                End Try
            End If

            Return DefaultValue
        Finally
            CloseKey(objRegistrySubKey)
        End Try
    End Function
    ''' <summary>
    ''' Reports whether the subkey can be opened for reading. A missing key gives Nothing from
    ''' OpenSubKey and so False without an exception.
    ''' </summary>
    Public Function KeyExists(ByVal Key As RootKey, ByVal SubKey As String) As Boolean
        Dim objRegistrySubKey As RegistryKey = Nothing

        Try

            ' This ignores ForceCurrentUser. HKEY_CLASSES_ROOT is checked like the other hives.
            Select Case Key
                Case RootKey.HKEY_CURRENT_USER
                    objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey)
                Case RootKey.HKEY_LOCAL_MACHINE
                    objRegistrySubKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SubKey)
                Case RootKey.HKEY_USERS
                    objRegistrySubKey = Microsoft.Win32.Registry.Users.OpenSubKey(SubKey)
                Case RootKey.HKEY_CURRENT_CONFIG
                    objRegistrySubKey = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(SubKey)
                Case RootKey.HKEY_CLASSES_ROOT
                    objRegistrySubKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(SubKey)

            End Select

            If Not objRegistrySubKey Is Nothing Then Return True Else Return False

        Catch
            ' Reached only when opening throws, not when the key is merely absent, so an absent
            ' HKEY_LOCAL_MACHINE key returns False without checking HKEY_CURRENT_USER.
            If (Key = RootKey.HKEY_LOCAL_MACHINE) Then
                Try
                    objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey)
                    If Not objRegistrySubKey Is Nothing Then Return True Else Return False
                Catch
                End Try
            End If

            Return False
        Finally
            CloseKey(objRegistrySubKey)
        End Try
    End Function

    ''' <summary>
    ''' CreateSubKey opens the key if it already exists, so calling this on an existing key still
    ''' returns True. The handle is closed at once because callers reopen keys themselves.
    ''' </summary>
    Public Function CreateKey(ByVal Key As RootKey, ByVal SubKey As String) As Boolean
        Try

            Select Case Key
                Case RootKey.HKEY_CURRENT_USER
                    CloseKey(Microsoft.Win32.Registry.CurrentUser.CreateSubKey(SubKey))
                Case RootKey.HKEY_LOCAL_MACHINE
                    CloseKey(Microsoft.Win32.Registry.LocalMachine.CreateSubKey(SubKey))
                Case RootKey.HKEY_USERS
                    CloseKey(Microsoft.Win32.Registry.Users.CreateSubKey(SubKey))
                Case RootKey.HKEY_CURRENT_CONFIG
                    CloseKey(Microsoft.Win32.Registry.CurrentConfig.CreateSubKey(SubKey))
                Case RootKey.HKEY_CLASSES_ROOT
                    CloseKey(Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(SubKey))
            End Select

            Return True

        Catch
            ' A failed HKEY_LOCAL_MACHINE create is retried under HKEY_CURRENT_USER, and True then
            ' means the key was made in HKEY_CURRENT_USER instead.
            If (Key = RootKey.HKEY_LOCAL_MACHINE) Then
                Try
                    CloseKey(Microsoft.Win32.Registry.CurrentUser.CreateSubKey(SubKey))
                    Return True
                Catch
                End Try
            End If
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Removes the subkey and everything beneath it, and returns False on any exception.
    ''' </summary>
    Public Function DeleteKey(ByVal Key As RootKey, ByVal SubKey As String) As Boolean
        Try

            Select Case Key
                Case RootKey.HKEY_CURRENT_USER
                    Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(SubKey, False)
                Case RootKey.HKEY_LOCAL_MACHINE
                    ' The one-argument overload throws when the subkey does not exist, so for
                    ' HKEY_LOCAL_MACHINE and HKEY_CLASSES_ROOT a missing key returns False. The
                    ' other hives pass False and return True for a missing key.
                    Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(SubKey)
                Case RootKey.HKEY_USERS
                    Microsoft.Win32.Registry.Users.DeleteSubKeyTree(SubKey, False)
                Case RootKey.HKEY_CURRENT_CONFIG
                    Microsoft.Win32.Registry.CurrentConfig.DeleteSubKeyTree(SubKey, False)
                Case RootKey.HKEY_CLASSES_ROOT
                    Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree(SubKey)
            End Select

            Return True

        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Opens the subkey writable, creating it when asked, and then stores Value under Item. It
    ''' returns True only after SetValue has run, and False when the key cannot be obtained or Value
    ''' is Nothing.
    ''' </summary>
    Public Function SetValue(ByVal Key As RootKey, ByVal SubKey As String, ByVal Item As String, ByVal Value As Object, ByVal CreateIfNotExist As Boolean) As Boolean
        Dim objRegistrySubKey As RegistryKey = Nothing

        Try

            ' Here the flag redirects writes of "gameex" paths to HKCU, as the reads do.
            If (ForceCurrentUser And InStr(LCase(SubKey), "gameex") > 0) Then
                objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey, True)
            Else
                Select Case Key
                    Case RootKey.HKEY_CURRENT_USER
                        objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey, True)
                    Case RootKey.HKEY_LOCAL_MACHINE
                        objRegistrySubKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SubKey, True)
                    Case RootKey.HKEY_USERS
                        objRegistrySubKey = Microsoft.Win32.Registry.Users.OpenSubKey(SubKey, True)
                    Case RootKey.HKEY_CURRENT_CONFIG
                        objRegistrySubKey = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(SubKey, True)
                    Case RootKey.HKEY_CLASSES_ROOT
                        objRegistrySubKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(SubKey, True)
                End Select
            End If

            ' A missing key is created in the hive chosen above when CreateIfNotExist is set.
            If objRegistrySubKey Is Nothing And CreateIfNotExist Then
                ' Key is reassigned here. If CreateSubKey then throws for a "gameex" path, the
                ' Catch sees HKEY_CURRENT_USER rather than HKEY_LOCAL_MACHINE and takes the
                ' CreateKey branch.
                If (ForceCurrentUser And InStr(LCase(SubKey), "gameex") > 0) Then Key = RootKey.HKEY_CURRENT_USER
                Select Case Key
                    Case RootKey.HKEY_CURRENT_USER
                        objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(SubKey)
                    Case RootKey.HKEY_LOCAL_MACHINE
                        objRegistrySubKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(SubKey)
                    Case RootKey.HKEY_USERS
                        objRegistrySubKey = Microsoft.Win32.Registry.Users.CreateSubKey(SubKey)
                    Case RootKey.HKEY_CURRENT_CONFIG
                        objRegistrySubKey = Microsoft.Win32.Registry.CurrentConfig.CreateSubKey(SubKey)
                    Case RootKey.HKEY_CLASSES_ROOT
                        objRegistrySubKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(SubKey)
                End Select
            End If

        Catch
            ' Unlike the reads, this fallback only opens an existing HKEY_CURRENT_USER key and
            ' does not create one. A missing key leaves Nothing, and the method ends with False,
            ' though ForceCurrentUser has already been set for "gameex" paths.
            If (Key = RootKey.HKEY_LOCAL_MACHINE) Then
                Try
                    If (InStr(LCase(SubKey), "gameex") > 0) Then ForceCurrentUser = True
                    objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey, True)
                Catch
                    Return False
                End Try
            ElseIf (CreateIfNotExist) Then
                ' CreateKey may itself fall back to HKEY_CURRENT_USER only for HKEY_LOCAL_MACHINE,
                ' and that case never reaches this branch, so the reopen below uses the same hive
                ' that was just created.
                If (CreateKey(Key, SubKey) <> True) Then
                    Return False
                End If

                Try
                    Select Case Key
                        Case RootKey.HKEY_CURRENT_USER
                            objRegistrySubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey, True)
                        Case RootKey.HKEY_LOCAL_MACHINE
                            objRegistrySubKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SubKey, True)
                        Case RootKey.HKEY_USERS
                            objRegistrySubKey = Microsoft.Win32.Registry.Users.OpenSubKey(SubKey, True)
                        Case RootKey.HKEY_CURRENT_CONFIG
                            objRegistrySubKey = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(SubKey, True)
                        Case RootKey.HKEY_CLASSES_ROOT
                            objRegistrySubKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(SubKey, True)
                    End Select

                Catch
                    Return False
                End Try
            Else
                Return False
            End If
        End Try

        Try
            ' The Is Nothing tests cannot throw, so the non-short-circuit And is harmless. If
            ' either the key or Value is Nothing, no write happens and execution falls through to
            ' the False at the end.
            If Not objRegistrySubKey Is Nothing And Not Value Is Nothing Then
                objRegistrySubKey.SetValue(Item, Value)
                objRegistrySubKey.Close()
                Return True
            End If
        Catch
            ' The key is closed before returning False so a failed SetValue, for example on a
            ' read-only key or an unsupported value type, does not leave the handle open.
            Try
                objRegistrySubKey.Close()
            Catch
            End Try

            Return False
        End Try

        ' Reached when the key or Value was Nothing. The successful path has already closed its
        ' key and returned True.
        CloseKey(objRegistrySubKey)
        Return False
    End Function

    ''' <summary>
    ''' Closes a key only when one was opened, so each caller can pass the result of OpenSubKey or
    ''' CreateSubKey without its own Nothing check.
    ''' </summary>
    Private Sub CloseKey(ByVal objKey As RegistryKey)
        If Not objKey Is Nothing Then objKey.Close()
    End Sub
End Class
