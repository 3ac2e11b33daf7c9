Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Process-wide state of the front end: the application folder, the command-line switches that
''' Main parses, the monitor numbers of the sub-screens and a few window functions.
''' </summary>
Public NotInheritable Class AppState

    ' The application folder. The other path names read and write the same value.
    Public Shared AppPath As String = Application.StartupPath

    Public Shared ReadOnly Property AppFolder As String
        Get
            Return AppPath
        End Get
    End Property

    Public Shared ReadOnly Property RootPath As String
        Get
            Return AppPath
        End Get
    End Property

    Public Shared ReadOnly Property amt As String
        Get
            Return AppPath
        End Get
    End Property

    Public Shared ReadOnly Property BasePath As String
        Get
            Return AppPath
        End Get
    End Property

    Public Shared ReadOnly Property aqf As String
        Get
            Return AppPath
        End Get
    End Property

    Public Shared Property strWorkingPath As String
        Get
            Return AppPath
        End Get
        Set(ByVal value As String)
            AppPath = value
        End Set
    End Property

    ' Switches from Main: -launch and -createvideos / -createvideosall.
    Public Shared LaunchRequested As Boolean
    Public Shared CommandSystem As String = ""
    Public Shared CommandArgument As String = ""
    Public Shared CommandGame As String = ""
    Public Shared CommandOption As Boolean
    Public Shared CreateVideos As Boolean
    Public Shared CreateVideosAll As Boolean
    Public Shared VideoFilter As String = ""
    Public Shared SkipPlayfield As Boolean
    Public Shared SkipBackglass As Boolean
    Public Shared SkipDmd As Boolean
    Public Shared SkipTopper As Boolean

    ' Run state.
    Public Shared QuitRequested As Boolean
    Public Shared ShutdownRequested As Boolean
    ' The quit request, as the online session's exit and the upload threads name it.
    Public Shared Property ExitRequested As Boolean
        Get
            Return QuitRequested
        End Get
        Set(ByVal value As Boolean)
            QuitRequested = value
        End Set
    End Property
    ' A quit or a remote shutdown, as the online status session tests it.
    Public Shared ReadOnly Property ShuttingDown As Boolean
        Get
            Return QuitRequested OrElse ShutdownRequested
        End Get
    End Property
    Public Shared ShowSplash As Boolean
    Public Shared LoadingScreenShown As Boolean
    Public Shared HideBackglass As Boolean
    Public Shared CloseAfterGameStarted As Boolean
    Public Shared DmdMirror As Boolean
    Public Shared GameWindowTitle As String = ""
    Public Shared WaitForprocess As String = ""
    Public Shared LastInputTick As Integer
    Public Shared RealDMDStartTickCount As Integer
    ' The game manager's requests on the command line: a launch, a video capture (Main sets them).
    Public Shared Property bPARTNERLAUNCH As Boolean
        Get
            Return LaunchRequested
        End Get
        Set(ByVal value As Boolean)
            LaunchRequested = value
        End Set
    End Property

    Public Shared Property bPARTNEREXIT As Boolean
        Get
            Return CreateVideos
        End Get
        Set(ByVal value As Boolean)
            CreateVideos = value
        End Set
    End Property
    Public Shared bExitFadePoint As Boolean

    ' Video playback backend: Verbose chooses Media Foundation, Active the sample grabber, Changed
    ' forces the sample grabber; Closing is set once the choice has been logged.
    Public Shared Verbose As Boolean
    Public Shared Active As Boolean
    Public Shared Changed As Boolean
    Public Shared Closing As Boolean

    ''' <summary>The main window.</summary>
    Public Shared ReadOnly Property AppState2 As MainForm
        Get
            Return DisplayOptions.frmMain
        End Get
    End Property

    ''' <summary>Media Foundation ships with Windows 8 (NT 6.2) and later.</summary>
    Public Shared Function MediaFoundationAvailable() As Boolean
        Return Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version >= New Version(6, 2)
    End Function

    ' Mouse cursors saved while the front end hides them, and the switch that leaves them alone;
    ' ans stops a pending upload wait.
    Public Shared ArrowCursor As String = ""
    Public Shared HandCursor As String = ""
    Public Shared KeepCursor As Boolean
    Public Shared ans As Boolean

    Public Declare Function SystemParametersInfo Lib "user32" (ByVal action As Integer, ByVal param As Integer, ByVal value As String, ByVal update As Integer) As Integer
    Public Declare Auto Function WNetGetConnection Lib "mpr.dll" (ByVal localName As String, ByVal remoteName As Text.StringBuilder, ByRef length As Integer) As Integer
    Public Declare Auto Function WNetAddConnection2 Lib "mpr.dll" (ByRef resource As NetResource, ByVal password As String, ByVal userName As String, ByVal flags As UInteger) As UInteger

    ' [Input] flags.
    Public Shared bEnableGun As Boolean
    Public Shared bDrawArrows As Boolean
    Public Shared bDrawQuit As Boolean
    Public Shared blnCursorMode As Boolean

    ' Monitors: playfield, and the BackGlass, DMD, Topper and Apron "Monitor" settings.
    Public Shared ReadOnly Property PlayfieldMonitor As Integer
        Get
            Return DisplaySettings.MonitorIndex
        End Get
    End Property

    Public Shared ReadOnly Property BackglassMonitorIndex As Integer
        Get
            Return ars
        End Get
    End Property

    Public Shared ars As Integer
    Public Shared art As Integer
    Public Shared aru As Integer
    Public Shared arv As Integer

    ' Real DMD area, and whether it was set to the 128 x 32 default.
    Public Shared arx As Rectangle
    Public Shared ary As Boolean

    ' ROM folder of the emulator, logical and physical processor counts, windowed full screen,
    ' highest refresh rate, and the handle of a found window.
    Public Shared aqg As String = ""
    Public Shared aqn As Integer
    Public Shared aqo As Integer
    Public Shared aqr As Boolean
    Public Shared arg As Integer
    Public Shared by As IntPtr

    ''' <summary>The time the machine booted.</summary>
    Public Shared Function af() As DateTime
        Return Now.AddMilliseconds(-CDbl(Environment.TickCount And Integer.MaxValue))
    End Function

    ''' <summary>The names of the running processes.</summary>
    Public Shared Function ag() As ArrayList
        Dim names As New ArrayList
        For Each running As Process In Process.GetProcesses()
            Try
                names.Add(running.ProcessName)
            Catch ex As Exception
            End Try
        Next
        Return names
    End Function

    ''' <summary>The main-window titles of the running processes.</summary>
    Public Shared Function GetWindowTitles() As ArrayList
        Dim titles As New ArrayList
        For Each running As Process In Process.GetProcesses()
            Try
                If running.MainWindowTitle <> "" Then titles.Add(running.MainWindowTitle)
            Catch ex As Exception
            End Try
        Next
        Return titles
    End Function

    ''' <summary>Removes the characters that a file name cannot hold.</summary>
    Public Shared Function SanitizeFileName(ByVal name As String) As String
        Dim invalidChars As String = New String(Path.GetInvalidFileNameChars()) & "\/:*?<>|" & Chr(34) & Chr(8) & Chr(0)
        For i As Integer = 1 To Len(invalidChars)
            name = Replace(name, Mid(invalidChars, i, 1), "")
        Next
        Return name
    End Function

    Public Shared Function be(ByVal name As String) As String
        Return SanitizeFileName(name)
    End Function

    Public Shared Function av(ByVal name As String) As String
        Return SanitizeFileName(name)
    End Function

    ''' <summary>A file name as the media lookups store it: trimmed and in lower case.</summary>
    Public Shared Function au(ByVal name As String) As String
        Return LCase(Trim(name))
    End Function

    Public Shared Function PlatformIsArm() As Boolean
        Return RuntimeInformation.OSArchitecture = Architecture.Arm OrElse RuntimeInformation.OSArchitecture = Architecture.Arm64
    End Function

    Public Shared Function IsTouchScreen() As Boolean
        Return False
    End Function

    ''' <summary>True while a window of the program has the focus.</summary>
    Public Shared Function IsAppActive() As Boolean
        Return Form.ActiveForm IsNot Nothing
    End Function

    ''' <summary>Brings the window of the handle to the front.</summary>
    Public Shared Sub ao(ByVal handle As IntPtr)
        Dim window As Control = Control.FromHandle(handle)
        If window IsNot Nothing Then window.BringToFront()
    End Sub

    ''' <summary>Activates the window of the handle.</summary>
    Public Shared Sub ActivateWindow(ByVal handle As IntPtr)
        Dim window As Form = TryCast(Control.FromHandle(handle), Form)
        If window IsNot Nothing Then window.Activate()
    End Sub

    Public Shared Sub at(ByVal handle As IntPtr)
        ao(handle)
    End Sub

    Public Shared Sub aq(ByVal handle As IntPtr)
        ActivateWindow(handle)
    End Sub

    ''' <summary>Shows or hides the desktop taskbar; there is none to change outside Windows.</summary>
    Public Shared Sub ShowTaskbar(ByVal show As Boolean)
    End Sub

    Public Shared Sub j(ByVal show As Boolean)
        ShowTaskbar(show)
    End Sub

End Class
