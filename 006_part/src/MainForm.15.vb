' Pushes this app's display and key settings into the pinball player's registry keys and ini
' files. It also handles a few desktop chores: spotting a mouse press in the lower corner of the
' chosen monitor, opening a device handle, toggling the desktop, and counting CPU cores.
' SyncPinballSettings first deletes the player's current-user keys. It then writes full-screen,
' Escape and size values into up to two ini files, repeats them under three registry paths, and
' hands each key binding to SaveKeyBinding. SaveKeyBinding forwards to SaveKeyBindingCode, which
' reopens both ini files on every call. The edge-swipe check keeps its state in edgeSwipeActive
' between polls, so it reacts once per press.
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports System.Text

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the first poll of each mouse press is judged, because edgeSwipeActive is set before any
    ''' position test. Any False after that leaves the flag set, so later polls in the same press
    ''' are ignored until the button is released. Example: monitor at X=1920, width 1920, height
    ''' 1080, no rotation, cursor at (3500, 1000). Then intPos is 1580, which is above 1440 (1920 -
    ''' 480), and intCross is 1000, which is above 864 (80% of 1080), so the result is True.
    ''' </summary>
    Public Function DetectEdgeSwipe() As Boolean
        ' A released button resets the flag, so the next press is judged again.
        If Not InputState.IsMouseDown() Then
            edgeSwipeActive = False
            Return False
        End If
        If edgeSwipeActive Then
            Return False
        End If
        edgeSwipeActive = True
        ' A dual-monitor full-screen setup never counts as a swipe, but the press is still marked
        ' as handled.
        If DisplaySettings.DualMonitorFullScreen Then
            Return False
        End If
        Dim intPos As Integer = System.Windows.Forms.Cursor.Position.X
        Dim intStart As Integer = MonitorList.Monitors(DisplaySettings.MonitorIndex).Bounds.X
        Dim intSize As Integer = MonitorList.Monitors(DisplaySettings.MonitorIndex).Bounds.Width
        Dim intCross As Integer, intCrossStart As Integer, intCrossSize As Integer
        ' The X test allows a cursor exactly on the right edge (intStart + intSize). The Y test
        ' only rejects positions above the top edge.
        If intPos > intStart + intSize Then
            Return False
        ElseIf intPos < intStart Then
            Return False
        End If
        intCross = System.Windows.Forms.Cursor.Position.Y
        intCrossStart = MonitorList.Monitors(DisplaySettings.MonitorIndex).Bounds.Y
        intCrossSize = MonitorList.Monitors(DisplaySettings.MonitorIndex).Bounds.Height
        If intCross < intCrossStart Then
            Return False
        End If
        ' On a rotated screen the axes swap, and the start values become 0, so raw cursor
        ' coordinates are measured from the screen origin rather than from the monitor's bounds.
        If DisplaySettings.Rotation <> 0 Then
            intPos = System.Windows.Forms.Cursor.Position.Y
            intSize = MonitorList.Monitors(DisplaySettings.MonitorIndex).Bounds.Height
            intStart = 0
            intCross = System.Windows.Forms.Cursor.Position.X
            intCrossSize = MonitorList.Monitors(DisplaySettings.MonitorIndex).Bounds.Width
            intCrossStart = 0
        End If
        If DisplaySettings.Rotation = 90 Then
            ' At 90 degrees the cross axis is mirrored, so the same physical corner is still
            ' measured as a far-end distance.
            intCross = intCrossSize - intCross
        End If
        intPos -= intStart
        intCross -= intCrossStart
        ' The cross position must lie in the last 20% of the cross size, e.g. above 864 on a
        ' 1080-high monitor.
        If Not intCross > intCrossSize * 0.8 Then
            Return False
        End If
        ' Normally the swipe must start in the last quarter along the main axis. At 270 degrees it
        ' must start in the first quarter instead, e.g. below 480 on a 1920-wide axis.
        If Not DisplaySettings.Rotation = 270 Then
            If intPos > intSize - intSize / 4 Then
                Return True
            End If
        Else
            If intPos < intSize / 4 Then
                Return True
            End If
        End If
        Return False
    End Function


    ''' <summary>
    ''' Any failure while building the device handle leaves objDevice as Nothing and returns False,
    ''' so callers can test the result instead of catching exceptions.
    ''' </summary>
    Public Function TryInitializeHandle() As Boolean
        Try
            objDevice = New DeviceHandle(DeviceHandle.HandleType.Primary)
        Catch
            Try
                objDevice = Nothing
            Catch
            End Try
            Return False
        End Try
        Return True
    End Function

    Protected Overrides Sub Finalize()
        MyBase.Finalize()
    End Sub

#Disable Warning CA1416 ' Validate platform compatibility
#Enable Warning CA1416 ' Validate platform compatibility

#Disable Warning CA1416 ' Validate platform compatibility
#Enable Warning CA1416 ' Validate platform compatibility


    ''' <summary>
    ''' Writes a small shell command file to the temp folder and opens it with shell execution, so
    ''' the shell's handler runs its ToggleDesktop command. Any failure while writing or launching
    ''' is ignored.
    ''' </summary>
    Public Sub CreateShowDesktopShortcut()

        Try
            Dim strDesktopPath As String
            strDesktopPath = Path.GetTempPath & "\ShowDesktop.scf"
            Dim writer As StreamWriter = File.CreateText(strDesktopPath)
            writer.WriteLine("[Shell]")
            writer.WriteLine("Command = 2")
            writer.WriteLine("IconFile=explorer.exe,3")
            writer.WriteLine("[Taskbar]")
            writer.WriteLine("Command=ToggleDesktop")
            writer.Flush()
            writer.Close()
            writer.Dispose()
            Dim p As Process = New Process()
            p.StartInfo.FileName = strDesktopPath
            p.StartInfo.UseShellExecute = True
            p.Start()
        Catch

        End Try

    End Sub

    'START - FOR FUNCTIONS THE GET THE CPU INFORMATION

#Disable Warning CA1416 ' Validate platform compatibility
    ''' <summary>
    ''' Uses the usual two-call pattern. The first call, with a null buffer, only reports the byte
    ''' size needed; the second fills a buffer of that size. The entry count is that size divided by
    ''' the structure size, e.g. 96 bytes of 24-byte entries gives 4 entries. Only entries whose
    ''' Relationship is 0 (a processor core) are counted. The buffer is freed in Finally even when
    ''' the second call throws.
    ''' </summary>
    Public Function CountCpuCores() As Integer
        Dim ReturnLength As Integer = 0
        GetLogicalProcessorInformation(IntPtr.Zero, ReturnLength)

        Dim MyBuffer As IntPtr = Marshal.AllocHGlobal(ReturnLength)

        Try
            If Not GetLogicalProcessorInformation(MyBuffer, ReturnLength) Then
                ' The parameterless Win32Exception picks up the last Win32 error code.
                Throw New Win32Exception()
            End If

            Dim pData As SYSTEM_LOGICAL_PROCESSOR_INFORMATION
            Dim pDataSize As Integer = Marshal.SizeOf(GetType(SYSTEM_LOGICAL_PROCESSOR_INFORMATION))

            Dim CoreCount As Integer = ReturnLength \ pDataSize
            Dim physicalCpuCount As Integer = 0

            Dim Ptr As IntPtr = MyBuffer
            For I As Integer = 0 To CoreCount - 1
                pData = CType(Marshal.PtrToStructure(Ptr, GetType(SYSTEM_LOGICAL_PROCESSOR_INFORMATION)), SYSTEM_LOGICAL_PROCESSOR_INFORMATION)
                If pData.Relationship = 0 Then
                    physicalCpuCount += 1
                End If
                Ptr = IntPtr.Add(Ptr, pDataSize)
            Next
            Return physicalCpuCount
        Finally
            Marshal.FreeHGlobal(MyBuffer)
        End Try
    End Function
#Enable Warning CA1416 ' Validate platform compatibility
    ''' <summary>
    ''' On success the count is returned directly and nothing is saved. Only when CountCpuCores
    ''' throws does it fall back to a WMI core count, defaulting to 1 if parsing fails. In that case
    ''' it stores the count and the processor name in the "internal" ini section and saves.
    ''' </summary>
    Private Function SaveCpuInfo() As Integer
        Dim iCPUcores As Integer = 1
        Try
            Return CountCpuCores()
        Catch
            Try
                iCPUcores = Integer.Parse(GetWMI("cpu get NumberOfCores"))

            Catch

            End Try


            IniReader.Set_Value_Number("internal", "cpucores", iCPUcores)
            IniReader.Set_Value("internal", "cpuname", GetProcessorName())

            IniReader.Save()
            Return iCPUcores
        End Try
    End Function
    ''' <summary>
    ''' Returns the logical processor count, which can be higher than the core count above.
    ''' </summary>
    Private Function GetProcessorCount() As Integer
        Try
            Return Environment.ProcessorCount
        Catch
            'If we cannot use environ properties.. we default to 1 core
            Return 1
        End Try

    End Function

    'END - FOR FUNCTIONS THE GET THE CPU INFORMATION
#Disable Warning CA1416 ' Validate platform compatibility
    Public Sub SyncPinballSettings()
        ' Every player key under the current user is removed before anything is written, so only
        ' the values set below remain.
        RegistryAccess.DeleteKey(GlobalData.RegistryContext.CurrentUser, "Software\Visual Pinball")
        RegistryAccess.DeleteKey(GlobalData.RegistryContext.CurrentUser, "Software\Visual Pinball\DX9")
        RegistryAccess.DeleteKey(GlobalData.RegistryContext.CurrentUser, "Software\Visual Pinball\Player")
        RegistryAccess.DeleteKey(GlobalData.RegistryContext.CurrentUser, "Software\Visual Pinball\VP10")
        RegistryAccess.DeleteKey(GlobalData.RegistryContext.CurrentUser, "Software\Visual Pinball\DX9\Player")
        RegistryAccess.DeleteKey(GlobalData.RegistryContext.CurrentUser, "Software\Visual Pinball\VP10\Player")

        Dim arrVPVersion As ArrayList = New ArrayList
        Dim objVPIni_New As IniFile2 = Nothing
        Dim objVPIni_Old As IniFile2 = Nothing
        ' The ini file in the roaming app-data folder and the one in the configured working folder
        ' are each updated only if the path is valid; either may be skipped.
        If IsValidFilePath(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\VPinballX\VPinballX.ini") Then
            objVPIni_New = New IniFile2(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\VPinballX\VPinballX.ini")
        End If
        If IsValidFilePath(IniReader.Get_Value("visualpinball", "WorkingPath") & "\VPinballX.ini") Then
            objVPIni_Old = New IniFile2(IniReader.Get_Value("visualpinball", "WorkingPath") & "\VPinballX.ini")
        End If
        arrVPVersion.Add("Software\Visual Pinball\DX9\Player")
        arrVPVersion.Add("Software\Visual Pinball\VP10\Player")
        arrVPVersion.Add("Software\Visual Pinball\Player")
        If Not objVPIni_New Is Nothing Then
            ' Full screen is written as "0" when this app runs dual-monitor full screen, otherwise
            ' as "1".
            If DisplaySettings.DualMonitorFullScreen Then
                objVPIni_New.Write_Value_String("Player", "FullScreen", "0")
            Else
                objVPIni_New.Write_Value_String("Player", "FullScreen", "1")
            End If
            ' DisableESC is 1 whenever this app's exit key is Escape.
            If InputState.KeyConfig.ExitGameKey = Keys.Escape Then
                objVPIni_New.Write_Value_Number("Player", "DisableESC", 1)
            Else
                objVPIni_New.Write_Value_Number("Player", "DisableESC", 0)
            End If
            ' If the stored ExitGameKey already equals the scan code of this app's exit key, it is
            ' moved up by one so the two do not collide. -20 is the value used when none is
            ' stored.
            If KeyMap.GetScanCode(InputState.KeyConfig.ExitGameKey) = objVPIni_New.Get_Value_Number("player", "ExitGameKey", -20) Then
                objVPIni_New.Write_Value_Number("Player", "ExitGameKey", objVPIni_New.Get_Value_Number("player", "ExitGameKey", -20) + 1)
            End If
            objVPIni_New.Write_Value_Number("Player", "Width", DisplaySettings.FullScreenWidth)
            objVPIni_New.Write_Value_Number("Player", "Height", DisplaySettings.FullScreenHeight)

        End If
        If Not objVPIni_Old Is Nothing Then
            If DisplaySettings.DualMonitorFullScreen Then
                objVPIni_Old.Write_Value_String("Player", "FullScreen", "0")
            Else
                objVPIni_Old.Write_Value_String("Player", "FullScreen", "1")
            End If
            If InputState.KeyConfig.ExitGameKey = Keys.Escape Then
                objVPIni_Old.Write_Value_Number("Player", "DisableESC", 1)
            Else
                objVPIni_Old.Write_Value_Number("Player", "DisableESC", 0)
            End If

            If KeyMap.GetScanCode(InputState.KeyConfig.ExitGameKey) = objVPIni_Old.Get_Value_Number("player", "ExitGameKey", -20) Then
                objVPIni_Old.Write_Value_Number("Player", "ExitGameKey", objVPIni_Old.Get_Value_Number("player", "ExitGameKey", -20) + 1)
            End If
            objVPIni_Old.Write_Value_Number("Player", "Width", DisplaySettings.FullScreenWidth)
            objVPIni_Old.Write_Value_Number("Player", "Height", DisplaySettings.FullScreenHeight)

        End If

        ' The same size, Escape and exit-key rules are repeated under each of the three registry
        ' paths, followed by every key binding.
        For Each strVersion As String In arrVPVersion
            RegistryAccess.SetValue(GlobalData.RegistryContext.CurrentUser, strVersion, "Width", DisplaySettings.FullScreenWidth, True)
            RegistryAccess.SetValue(GlobalData.RegistryContext.CurrentUser, strVersion, "Height", DisplaySettings.FullScreenHeight, True)
            If InputState.KeyConfig.ExitGameKey = Keys.Escape Then
                RegistryAccess.SetValue(GlobalData.RegistryContext.CurrentUser, strVersion, "DisableESC", 1, True)
            Else
                RegistryAccess.SetValue(GlobalData.RegistryContext.CurrentUser, strVersion, "DisableESC", 0, True)
            End If
            If KeyMap.GetScanCode(InputState.KeyConfig.ExitGameKey) = RegistryAccess.GetValue(GlobalData.RegistryContext.CurrentUser, strVersion, "ExitGameKey", -20) Then
                RegistryAccess.SetValue(GlobalData.RegistryContext.CurrentUser, strVersion, "ExitGameKey", RegistryAccess.GetValue(GlobalData.RegistryContext.CurrentUser, strVersion, "ExitGameKey", -20) + 1, True)
            End If

            SaveKeyBinding(strVersion, "AddCreditKey", InputState.KeyConfig.AddCreditKey, Session.JoystickKeys.AddCreditVPKey)
            SaveKeyBinding(strVersion, "LFlipKey", InputState.KeyConfig.LeftFlipperKey, Session.JoystickKeys.LeftFlipVPKey)
            SaveKeyBinding(strVersion, "RFlipKey", InputState.KeyConfig.RightFlipperKey, Session.JoystickKeys.RightFlipVPKey)
            SaveKeyBinding(strVersion, "LMagnaSave", InputState.KeyConfig.LeftMagnaSaveKey, Session.JoystickKeys.MagnaSaveLeftVPKey)
            SaveKeyBinding(strVersion, "RMagnaSave", InputState.KeyConfig.RightMagnaSaveKey, Session.JoystickKeys.MagnaSaveRightVPKey)
            SaveKeyBinding(strVersion, "PlungerKey", InputState.KeyConfig.PlungerKey, Session.JoystickKeys.PlungerVPKey)
            SaveKeyBinding(strVersion, "StartGameKey", InputState.KeyConfig.StartGameKey, Session.JoystickKeys.StartVPKey)
            ' Volume keys pass -1, so no joystick value is written for them.
            SaveKeyBinding(strVersion, "VolumeUp", InputState.KeyConfig.VolumeUpKey, -1)
            SaveKeyBinding(strVersion, "VolumeDown", InputState.KeyConfig.VolumeDownKey, -1)
        Next
    End Sub
    Public Sub SaveKeyBinding(ByVal strVersion As String, ByVal strSect As String, ByVal vKey As Keys, ByVal intPlayerKey As Integer)
        SaveKeyBindingCode(strVersion, strSect, CInt(vKey), intPlayerKey)
    End Sub
    ''' <summary>
    ''' Each call reopens both ini files and writes the key's scan code under strSect in the
    ''' registry and in each file found. A registry failure is ignored, so the ini writes still
    ''' happen.
    ''' </summary>
    Public Sub SaveKeyBindingCode(ByVal strVersion As String, ByVal strSect As String, ByVal intKey As Integer, ByVal intPlayerKey As Integer)

        Dim objVPIni_New As IniFile2 = Nothing
        Dim objVPIni_Old As IniFile2 = Nothing
        If IsValidFilePath(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\VPinballX\VPinballX.ini") Then
            objVPIni_New = New IniFile2(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\VPinballX\VPinballX.ini")
        End If
        If IsValidFilePath(IniReader.Get_Value("visualpinball", "WorkingPath") & "\VPinballX.ini") Then
            objVPIni_Old = New IniFile2(IniReader.Get_Value("visualpinball", "WorkingPath") & "\VPinballX.ini")
        End If
        Try
            RegistryAccess.SetValue(GlobalData.RegistryContext.CurrentUser, strVersion, strSect, KeyMap.GetScanCodeFromValue(intKey), True)
        Catch
        End Try
        If Not objVPIni_New Is Nothing Then
            objVPIni_New.Write_Value_Number("Player", strSect, KeyMap.GetScanCodeFromValue(intKey))
        End If
        If Not objVPIni_Old Is Nothing Then
            objVPIni_Old.Write_Value_Number("Player", strSect, KeyMap.GetScanCodeFromValue(intKey))
        End If

        ' A negative intPlayerKey means no joystick binding. Otherwise the button is stored one
        ' higher under "Joy" plus the key name, e.g. button 0 becomes JoyLFlipKey = 1.
        If intPlayerKey >= 0 Then
            Try
                RegistryAccess.SetValue(GlobalData.RegistryContext.CurrentUser, strVersion, "Joy" & strSect, intPlayerKey + 1, True)
            Catch

            End Try
            If Not objVPIni_New Is Nothing Then
                objVPIni_New.Write_Value_Number("Player", "Joy" & strSect, intPlayerKey + 1)
            End If
            If Not objVPIni_Old Is Nothing Then
                objVPIni_Old.Write_Value_Number("Player", "Joy" & strSect, intPlayerKey + 1)
            End If
        End If
    End Sub
#Enable Warning CA1416 ' Validate platform compatibility
End Class
