' Wraps Windows registry writes and a VPinMAME controller session. CRegistry creates keys and
' writes values under a chosen hive. When local-machine access throws, it retries under the
' current-user hive, and a fallback for a subkey containing "gameex" sets ForceCurrentUser, which
' redirects later writes. VPinMAME starts a ROM through a Controller and presets switch states by
' ROM name right after Run. It then waits until the controller reports running and starts a
' background thread that keeps re-closing switch 22, and switch 82 for some names. AppExiting,
' controller and LastRom are shared between the caller's thread and that background thread, and
' StopRom ends both loops by setting AppExiting.
Imports System.Threading
Imports System.Windows.Forms

Imports VPinMAMELib
Imports System.Net.Sockets
Imports Microsoft.Win32

Public Class CRegistry
    Public Enum RootKey
        HKEY_CURRENT_USER
        HKEY_LOCAL_MACHINE
        HKEY_CLASSES_ROOT
        HKEY_USERS
        HKEY_CURRENT_CONFIG
    End Enum

    ''' <summary>
    ''' When True, SetValue opens every key under the current-user hive whatever root is requested;
    ''' SetValue sets it itself and nothing here clears it.
    ''' </summary>
    Public ForceCurrentUser As Boolean = False

    ''' <summary>
    ''' Creates the subkey, or opens it if it already exists, then closes it at once; returns True
    ''' on success. ForceCurrentUser is not consulted here.
    ''' </summary>
    Public Function CreateKey( _
    ByVal Key As RootKey, _
    ByVal SubKey As String) As Boolean

        Dim bReturnValue As Boolean
        Dim newKey As Microsoft.Win32.RegistryKey
        'create subkey

        Try
            Select Case Key
                Case RootKey.HKEY_CURRENT_USER
                    newKey = Registry.CurrentUser.CreateSubKey(SubKey)
                Case RootKey.HKEY_LOCAL_MACHINE
                    newKey = Registry.LocalMachine.CreateSubKey(SubKey)
                Case RootKey.HKEY_USERS
                    newKey = Registry.Users.CreateSubKey(SubKey)
                Case RootKey.HKEY_CURRENT_CONFIG
                    newKey = Registry.CurrentConfig.CreateSubKey(SubKey)
                Case RootKey.HKEY_CLASSES_ROOT
                    newKey = Registry.ClassesRoot.CreateSubKey(SubKey)
            End Select
            ' CreateSubKey hands back an open handle; it is closed because callers reopen the key
            ' themselves before writing.
            If Not newKey Is Nothing Then newKey.Close()
            bReturnValue = True

            'error handling
        Catch exp As Exception
            ' Only a local-machine failure gets a second try under the current user, for example
            ' when machine-wide writes are denied; any other hive returns False.
            If Key = RootKey.HKEY_LOCAL_MACHINE Then
                Try
                    newKey = Registry.CurrentUser.CreateSubKey(SubKey)
                    If Not newKey Is Nothing Then newKey.Close()
                    bReturnValue = True
                    Return bReturnValue

                Catch ee As Exception

                End Try
            End If

            bReturnValue = False
        End Try
        Return bReturnValue
    End Function
    ''' <summary>
    ''' Returns True only when Value was actually written. A throwing open under local machine falls
    ''' back to current user; a throwing open under another hive creates the key if allowed and
    ''' reopens it. A missing key, which OpenSubKey reports as Nothing rather than by throwing, is
    ''' handled after the Try.
    ''' </summary>
    Public Function SetValue( _
    ByVal Key As RootKey, _
    ByVal SubKey As String, _
    ByVal Item As String, _
    ByVal Value As Object, _
    ByVal CreateIfNotExist As Boolean) _
    As Boolean
        'create/alter key values

        Dim bReturnValue As Boolean
        Dim SetKey As Microsoft.Win32.RegistryKey = Nothing
        'open subkey

        Try

            If ForceCurrentUser Then
                SetKey = Registry.CurrentUser.OpenSubKey(SubKey, True)
            Else
                Select Case Key
                    Case RootKey.HKEY_CURRENT_USER
                        SetKey = Registry.CurrentUser.OpenSubKey(SubKey, True)
                    Case RootKey.HKEY_LOCAL_MACHINE
                        SetKey = Registry.LocalMachine.OpenSubKey(SubKey, True)
                    Case RootKey.HKEY_USERS
                        SetKey = Registry.Users.OpenSubKey(SubKey, True)
                    Case RootKey.HKEY_CURRENT_CONFIG
                        SetKey = Registry.CurrentConfig.OpenSubKey(SubKey, True)
                    Case RootKey.HKEY_CLASSES_ROOT
                        SetKey = Registry.ClassesRoot.OpenSubKey(SubKey, True)
                End Select

            End If

            'error handling
        Catch ex As Exception
            If Key = RootKey.HKEY_LOCAL_MACHINE Then
                Try
                    If InStr(LCase(SubKey), "gameex") > 0 Then
                        ForceCurrentUser = True
                    End If
                    SetKey = Registry.CurrentUser.OpenSubKey(SubKey, True)


                Catch exp As Exception
                    Return False
                End Try

            Else


                ' Reached only when opening a hive other than local machine threw.
                If CreateIfNotExist Then
                    If CreateKey(Key, SubKey) = False Then
                        Return False
                    Else
                        Try
                            Select Case Key
                                Case RootKey.HKEY_CURRENT_USER
                                    SetKey = Registry.CurrentUser.OpenSubKey(SubKey, True)
                                Case RootKey.HKEY_LOCAL_MACHINE
                                    SetKey = Registry.LocalMachine.OpenSubKey(SubKey, True)
                                Case RootKey.HKEY_USERS
                                    SetKey = Registry.Users.OpenSubKey(SubKey, True)
                                Case RootKey.HKEY_CURRENT_CONFIG
                                    SetKey = Registry.CurrentConfig.OpenSubKey(SubKey, True)
                                Case RootKey.HKEY_CLASSES_ROOT
                                    SetKey = Registry.ClassesRoot.OpenSubKey(SubKey, True)
                            End Select


                        Catch nn As Exception
                            Return False
                        End Try
                    End If
                Else
                    Return False
                End If
            End If
        End Try
        ' Covers the common missing-key case. The recursive call passes CreateIfNotExist False, so
        ' it can recurse at most once, and a still-missing key then falls through to return False.
        If SetKey Is Nothing And CreateIfNotExist Then
            ' After a gameex fallback the key is created under current user, matching where the
            ' recursive call will open it via ForceCurrentUser.
            If ForceCurrentUser Then Key = RootKey.HKEY_CURRENT_USER
            If CreateKey(Key, SubKey) = False Then Return False
            Return SetValue(Key, SubKey, Item, Value, False)
        End If
        'set value
        Try
            ' A Nothing Value is never written: the key is closed on the next line and the method
            ' returns False.
            If Not SetKey Is Nothing And Not Value Is Nothing Then
                SetKey.SetValue(Item, Value)
                SetKey.Close()
                Return True
            End If
            If Not SetKey Is Nothing Then SetKey.Close()
        Catch ex As Exception
            'error handling
            Try 'try catch just incase the close() function also throws an error
                ' Close sits in its own Try so that a second failure cannot escape after the write
                ' already failed.
                SetKey.Close()
            Catch
            End Try

            Return False
        End Try
        Return False
    End Function
End Class
Public Class VPinMAME

    ''' <summary>
    ''' Created anew by each StartRom; the thread ends on its own once AppExiting is True or the
    ''' controller stops running.
    ''' </summary>
    Public ThreadCoinDoor As Thread
    Public controller As Controller
    ''' <summary>
    ''' Read by the coin door thread to decide which switches to hold.
    ''' </summary>
    Public LastRom As String
    ''' <summary>
    ''' Shared stop flag: StartRom clears it and StopRom sets it; the startup wait loop and the coin
    ''' door loop both poll it.
    ''' </summary>
    Public AppExiting As Boolean

    ''' <summary>
    ''' Runs the ROM in a new controller, presets its startup switches and, once it is running,
    ''' keeps the coin door closed on ThreadCoinDoor.
    ''' </summary>
    Public Sub StartRom(ByVal Rom As String)
        ' Cleared first so that a flag left over from an earlier StopRom does not end this session
        ' immediately.
        AppExiting = False
        LastRom = Rom
        controller = New Controller
        controller.GameName = Rom
        controller.Run()
        ' Switches are preset straight after Run, before the wait loop below.
        fixRomstartup()
        ' Polls every 10 ms until the controller runs or StopRom is called from another thread;
        ' the coin door thread starts in either case and, after a stop, exits on its first check.
        While Not AppExiting And Not IsControllerRunning()
            Threading.Thread.Sleep(10)
        End While
        ThreadCoinDoor = New Thread(AddressOf KeepCoindoorClosed)
        ThreadCoinDoor.Start()
    End Sub

    Public Sub StopRom()
        AppExiting = True
        controller.Stop()
    End Sub

    ''' <summary>
    ''' The Nothing check lets callers poll before any ROM has been started.
    ''' </summary>
    Public Function IsControllerRunning() As Boolean
        If Not controller Is Nothing Then
            If controller.Running Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Matches substrings of GameName in independent If blocks, so one name can hit several blocks
    ''' and their switches accumulate. For example, a name containing "jupk_" closes 9 through 14
    ''' from the K1 block and then 57 and 36.
    ''' </summary>
    Private Sub fixRomstartup()
        Dim nCreditButtonType As Boolean = False


        ' Names in this group get switches 22 and 24 closed at startup.
        If controller.GameName.Contains("rescu911") Or
                    controller.GameName.Contains("smb") Or
                     controller.GameName.Contains("jy_") Or
                    controller.GameName.Contains("ss_") Then
            controller.Switch(22) = True
            controller.Switch(24) = True

        Else
            If Not (controller.GameName.Contains("monopoly") Or
                    controller.GameName.Contains("poto_")) Then
                nCreditButtonType = True
            End If
        End If


        'A solo k2
        If controller.GameName.Contains("xfiles") Or
                    controller.GameName.Contains("startrp") Then


            controller.Switch(15) = True
            controller.Switch(14) = True
            controller.Switch(13) = True
            controller.Switch(12) = True
        End If

        'K1
        If controller.GameName.Contains("tomy_") Or
                    controller.GameName.Contains("tftc_") Or
                    controller.GameName.Contains("jupk_") Or
                    controller.GameName.Contains("gnr_") Or
                    controller.GameName.Contains("frankst") Then

            controller.Switch(14) = True
            controller.Switch(13) = True
            controller.Switch(12) = True
            controller.Switch(11) = True
            controller.Switch(10) = True
            controller.Switch(9) = True
        End If
        'K2
        If controller.GameName.Contains("sprk_") Or
                    controller.GameName.Contains("simpprty") Or
                    controller.GameName.Contains("gldneye") Or
                    controller.GameName.Contains("sopr") Or
                    controller.GameName.Contains("baywatch") Then

            controller.Switch(14) = True
            controller.Switch(13) = True
            controller.Switch(12) = True
            controller.Switch(11) = True
            controller.Switch(10) = True
        End If
        ' Same as the K2 set minus switch 10: only 11 through 14 are closed.
        If controller.GameName.Contains("term3") Or
                    controller.GameName.Contains("rctycn") Or
                    controller.GameName.Contains("ripleys") Or
                    controller.GameName.Contains("mav_") Or
                    controller.GameName.Contains("lotr") Or
                    controller.GameName.Contains("id4") Then

            controller.Switch(14) = True
            controller.Switch(13) = True
            controller.Switch(12) = True
            controller.Switch(11) = True

        End If
        'KDV
        If controller.GameName.Contains("rvrbt_") Or
                controller.GameName.Contains("stwr_") Then
            controller.Switch(13) = True
            controller.Switch(12) = True
            controller.Switch(11) = True
        End If
        'the CV at least
        If controller.GameName.Contains("cv_") Then
            ' Any name containing "cv_" gets switches 32 through 35 closed.
            controller.Switch(32) = True
            controller.Switch(33) = True
            controller.Switch(34) = True
            controller.Switch(35) = True

        End If



        'press on the gamecart
        If controller.GameName.Contains("jupk_") Then

            controller.Switch(57) = True
            controller.Switch(36) = True


        End If

        If controller.GameName.Contains("bbb") Then

            controller.Switch(35) = True
            controller.Switch(36) = True
            controller.Switch(37) = True
            controller.Switch(38) = True
            controller.Switch(39) = True
        End If
        If controller.GameName.Contains("hirolcas") Then

            controller.Switch(14) = True
            controller.Switch(13) = True
            controller.Switch(12) = True
            controller.Switch(11) = True
            controller.Switch(35) = True
        End If

    End Sub

    ''' <summary>
    ''' Every 5 ms it re-asserts switch 22 unless the ROM name contains "cw_", and switch 82 when it
    ''' contains "dw_". Exceptions inside one pass are swallowed so the loop continues, and the
    ''' outer catch ends the thread quietly.
    ''' </summary>
    Public Sub KeepCoindoorClosed()

        Try
            While Not AppExiting
                ' If the controller stops by itself, the thread exits even though AppExiting is
                ' still False.
                If controller.Running Then
                    Try
                        If Not LastRom.Contains("cw_") Then
                            controller.Switch(22) = True
                        End If
                        If LastRom.Contains("dw_") Then
                            controller.Switch(82) = True
                        End If
                        Threading.Thread.Sleep(5)
                    Catch exx As Exception

                    End Try
                Else
                    Exit Sub
                End If
            End While
        Catch ex As Exception

        End Try
    End Sub
End Class
