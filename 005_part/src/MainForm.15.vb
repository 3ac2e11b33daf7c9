' Counts processor cores, and writes display, escape and key-binding values into three registry
' key paths and into up to two INI files. CountPhysicalCores walks an unmanaged buffer of tc
' records. DetectCpuInfo falls back from CountPhysicalCores to a parsed string and records the
' result in SettingStore only on that fallback path. WriteDefaultSettings sets the shared Player
' values for each target, then hands each binding to WriteKeyBinding, which converts the Keys
' value and calls WriteKeyValue. WriteKeyValue opens the INI files again on every call, so one
' WriteDefaultSettings run constructs each present INI file anew for each of its 27 binding
' writes.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Counts the tc records whose b field is zero. Any failure of the second fg call surfaces as a
    ''' Win32Exception.
    ''' </summary>
    Public Function CountPhysicalCores() As Integer
        Dim bufferSize As Integer = 0

        Dim coreCount As Integer = 0

        ' The first call passes a zero pointer. The size allocated next is whatever bufferSize
        ' holds after this call.
        fg(IntPtr.Zero, bufferSize)

        Dim buffer As IntPtr = Marshal.AllocHGlobal(bufferSize)

        Try
            If (Not fg(buffer, bufferSize)) Then
                ' A parameterless Win32Exception picks up the last Win32 error code.
                Throw New Win32Exception()
            End If

            Dim itemSize As Integer = Marshal.SizeOf(GetType(tc))

            ' Integer division drops trailing bytes that do not fill a whole record; a 100-byte
            ' buffer with 48-byte records gives 2 items.
            Dim itemCount As Integer = bufferSize \ itemSize

            coreCount = 0

            Dim pointer As IntPtr = buffer

            For index As Integer = 0 To itemCount - 1
                Dim info As tc = CType(Marshal.PtrToStructure(pointer, GetType(tc)), tc)

                If (info.b = 0) Then
                    coreCount += 1
                End If

                ' Advances by the managed size of tc, so the layout of tc must match the records
                ' in the buffer.
                pointer = IntPtr.Add(pointer, itemSize)
            Next

            Return coreCount
        Finally
            ' Runs on both the return and the throw paths, so the unmanaged buffer is never
            ' leaked.
            Marshal.FreeHGlobal(buffer)
        End Try
    End Function

    ''' <summary>
    ''' A successful CountPhysicalCores returns at once, skipping the SettingStore writes below.
    ''' </summary>
    Private Function DetectCpuInfo() As Integer
        Dim cores As Integer = 1

        Try
            Return CountPhysicalCores()
        Catch
        End Try

        Try
            ' If parsing fails, cores keeps its starting value of 1.
            cores = Integer.Parse(he("cpu get NumberOfCores"))
        Catch
        End Try

        SettingStore.bcc("internal", "cpucores", cores)
        SettingStore.bch("internal", "cpuname", ff())

        SettingStore.bcj()

        Return cores
    End Function

    ''' <summary>
    ''' Gives the value of Environment.ProcessorCount, or 1 if reading it throws.
    ''' </summary>
    Private Function GetProcessorCount() As Integer
        Try
            Return Environment.ProcessorCount
        Catch
        End Try

        Return 1
    End Function

    Public Sub WriteDefaultSettings()
        RegistryAccess.b(RegistryAccess2.RegistryRoots.a, "Software\Visual Pinball")
        RegistryAccess.b(RegistryAccess2.RegistryRoots.a, "Software\Visual Pinball\DX9")
        RegistryAccess.b(RegistryAccess2.RegistryRoots.a, "Software\Visual Pinball\Player")
        RegistryAccess.b(RegistryAccess2.RegistryRoots.a, "Software\Visual Pinball\VP10")
        RegistryAccess.b(RegistryAccess2.RegistryRoots.a, "Software\Visual Pinball\DX9\Player")
        RegistryAccess.b(RegistryAccess2.RegistryRoots.a, "Software\Visual Pinball\VP10\Player")

        ' Each item in keyPaths is converted through NumberParser.a inside the loop before use.
        Dim keyPaths = New ArrayList()

        Dim appDataIni As IniFile = Nothing
        Dim workingIni As IniFile = Nothing

        ' Each INI file is used only if dr accepts its path; otherwise its variable stays Nothing
        ' and its block is skipped.
        If (dr(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\VPinballX\VPinballX.ini")) Then
            appDataIni = New IniFile(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\VPinballX\VPinballX.ini")
        End If

        If (dr(SettingStore.c("visualpinball", "WorkingPath") + "\VPinballX.ini")) Then
            workingIni = New IniFile(SettingStore.c("visualpinball", "WorkingPath") + "\VPinballX.ini")
        End If

        keyPaths.Add("Software\Visual Pinball\DX9\Player")
        keyPaths.Add("Software\Visual Pinball\VP10\Player")
        keyPaths.Add("Software\Visual Pinball\Player")

        If (appDataIni IsNot Nothing) Then
            ' FullScreen is written as "0" when DisplaySettings.i is true and as "1" otherwise.
            If (DisplaySettings.i) Then
                appDataIni.bca("Player", "FullScreen", "0")
            Else
                appDataIni.bca("Player", "FullScreen", "1")
            End If

            If (InputState.KeyAction.i = Keys.Escape) Then
                appDataIni.bbw("Player", "DisableESC", 1)
            Else
                appDataIni.bbw("Player", "DisableESC", 0)
            End If

            ' With -20 as the fallback for a missing value, a stored ExitGameKey equal to the
            ' mapped KeyAction.i key is bumped by one; for example, stored 5 and mapped 5 becomes
            ' 6.
            If (KeyCodeMapper.a(InputState.KeyAction.i) = appDataIni.a("player", "ExitGameKey", -20)) Then
                appDataIni.bbw("Player", "ExitGameKey", appDataIni.a("player", "ExitGameKey", -20) + 1)
            End If

            Call appDataIni.bbw("Player", "Width", DisplaySettings.a)
            Call appDataIni.bbw("Player", "Height", DisplaySettings.b)
        End If

        ' Repeats the appDataIni steps for the INI file under WorkingPath.
        If (workingIni IsNot Nothing) Then
            If (DisplaySettings.i) Then
                workingIni.bca("Player", "FullScreen", "0")
            Else
                workingIni.bca("Player", "FullScreen", "1")
            End If

            If (InputState.KeyAction.i = Keys.Escape) Then
                workingIni.bbw("Player", "DisableESC", 1)
            Else
                workingIni.bbw("Player", "DisableESC", 0)
            End If

            If (KeyCodeMapper.a(InputState.KeyAction.i) = workingIni.a("player", "ExitGameKey", -20)) Then
                workingIni.bbw("Player", "ExitGameKey", workingIni.a("player", "ExitGameKey", -20) + 1)
            End If

            Call workingIni.bbw("Player", "Width", DisplaySettings.a)
            Call workingIni.bbw("Player", "Height", DisplaySettings.b)
        End If

        For Each item In keyPaths
            Dim keyPath As String = NumberParser.a(item)

            RegistryAccess.a(RegistryAccess2.RegistryRoots.a, keyPath, "Width", DisplaySettings.a, True)
            RegistryAccess.a(RegistryAccess2.RegistryRoots.a, keyPath, "Height", DisplaySettings.b, True)

            If (InputState.KeyAction.i = Keys.Escape) Then
                RegistryAccess.a(RegistryAccess2.RegistryRoots.a, keyPath, "DisableESC", 1, True)
            Else
                RegistryAccess.a(RegistryAccess2.RegistryRoots.a, keyPath, "DisableESC", 0, True)
            End If

            ' Same collision rule as for the INI files, read and written per key path.
            If (KeyCodeMapper.a(InputState.KeyAction.i) = RegistryAccess.a(RegistryAccess2.RegistryRoots.a, keyPath, "ExitGameKey", -20)) Then
                RegistryAccess.a(RegistryAccess2.RegistryRoots.a, keyPath, "ExitGameKey", RegistryAccess.a(RegistryAccess2.RegistryRoots.a, keyPath, "ExitGameKey", -20) + 1, True)
            End If

            ' Each call also opens the INI files and writes the same Player value there, so the
            ' INI files are rewritten once per key path.
            WriteKeyBinding(keyPath, "AddCreditKey", InputState.KeyAction.p, AbortMonitor.InputAction.l)

            WriteKeyBinding(keyPath, "LFlipKey", InputState.KeyAction.a, AbortMonitor.InputAction.a)
            WriteKeyBinding(keyPath, "RFlipKey", InputState.KeyAction.b, AbortMonitor.InputAction.b)
            WriteKeyBinding(keyPath, "LMagnaSave", InputState.KeyAction.c, AbortMonitor.InputAction.c)
            WriteKeyBinding(keyPath, "RMagnaSave", InputState.KeyAction.d, AbortMonitor.InputAction.d)

            WriteKeyBinding(keyPath, "PlungerKey", InputState.KeyAction.q, AbortMonitor.InputAction.m)
            WriteKeyBinding(keyPath, "StartGameKey", InputState.KeyAction.f, AbortMonitor.InputAction.f)

            ' A joystick button of -1 means no Joy value is written for these two bindings.
            WriteKeyBinding(keyPath, "VolumeUp", InputState.KeyAction.n, -1)
            WriteKeyBinding(keyPath, "VolumeDown", InputState.KeyAction.o, -1)
        Next
    End Sub

    ''' <summary>
    ''' Passes the numeric Keys value straight through to WriteKeyValue.
    ''' </summary>
    Public Sub WriteKeyBinding(keyPath As String, valueName As String, key As Keys, joystickButton As Integer)
        WriteKeyValue(keyPath, valueName, Convert.ToInt32(CInt(key)), joystickButton)
    End Sub

    ''' <summary>
    ''' Writes the mapped key code to the registry path and to the Player section of each present
    ''' INI file. A non-negative joystickButton adds a matching "Joy"-prefixed value.
    ''' </summary>
    Public Sub WriteKeyValue(keyPath As String, valueName As String, keyCode As Integer, joystickButton As Integer)
        Dim appDataIni As IniFile = Nothing
        Dim workingIni As IniFile = Nothing

        If (dr(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\VPinballX\VPinballX.ini")) Then
            appDataIni = New IniFile(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\VPinballX\VPinballX.ini")
        End If

        If (dr(SettingStore.c("visualpinball", "WorkingPath") + "\VPinballX.ini")) Then
            workingIni = New IniFile(SettingStore.c("visualpinball", "WorkingPath") + "\VPinballX.ini")
        End If

        ' Registry write failures are swallowed here; the INI writes below are not guarded.
        Try
            RegistryAccess.a(RegistryAccess2.RegistryRoots.a, keyPath, valueName, KeyCodeMapper.a(keyCode), True)
        Catch
        End Try

        If (appDataIni IsNot Nothing) Then
            appDataIni.bbw("Player", valueName, KeyCodeMapper.a(keyCode))
        End If

        If (workingIni IsNot Nothing) Then
            workingIni.bbw("Player", valueName, KeyCodeMapper.a(keyCode))
        End If

        ' Buttons are stored one higher than passed; button 0 is written as 1, and negative values
        ' are skipped.
        If (joystickButton >= 0) Then
            Try
                RegistryAccess.a(RegistryAccess2.RegistryRoots.a, keyPath, "Joy" + valueName, joystickButton + 1, True)
            Catch
            End Try

            If (appDataIni IsNot Nothing) Then
                appDataIni.bbw("Player", "Joy" + valueName, joystickButton + 1)
            End If

            If (workingIni IsNot Nothing) Then
                workingIni.bbw("Player", "Joy" + valueName, joystickButton + 1)
            End If
        End If
    End Sub
End Class
