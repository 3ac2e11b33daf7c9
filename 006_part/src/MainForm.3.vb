' Holds the form's state as fields set when an instance is built, and supplies helpers for
' launching external programs and creating folders. The constructor stops early when another
' process with the same name is already running. Otherwise it runs startup, then a static
' initializer whose exceptions are swallowed. The two process launchers share the same
' start-and-wait logic. One logs the command line and needs an instance, while the other is Shared
' and can run without a form. Folder creation rewrites path separators for every path except those
' starting with a double backslash.
Imports Microsoft.Win32
Imports System.IO
Imports System.Management

Partial Public Class MainForm

    Private flag01 As Boolean = False
    Private flag02 As Boolean = False
    Private flag03 As Boolean = False
    Private flag04 As Boolean = False
    Private flag05 As Boolean = False
    Private flag06 As Boolean = False
    Private flag07 As Boolean = False
    Private flag08 As Boolean = False
    Private flag09 As Boolean = True
    Private flag10 As Boolean = False
    Private text01 As String = ""
    Private flag11 As Boolean = False
    Private backgroundColor As Color = Color.Black
    Private flag12 As Boolean = False
    Private flag13 As Boolean = False
    Private flag14 As Boolean = False
    Private flag15 As Boolean = True
    Private flag16 As Boolean = True
    Private flag17 As Boolean = True
    Private flag18 As Boolean = True
    Private flag19 As Boolean = True
    Private flag20 As Boolean = False
    ''' <summary>
    ''' Codec name followed by a pixel-format option, kept as one piece so it can be dropped into an
    ''' encoder command line; the x264 string below has the same shape.
    ''' </summary>
    Private nvencEncoderArgs As String = "h264_nvenc -pix_fmt yuv420p"
    Private x264EncoderArgs As String = "libx264 -pix_fmt yuv420p"
    Private encoderQuality1 As Integer = 21
    Private encoderQuality2 As Integer = 21
    Private flag21 As Boolean = False
    Private flag22 As Boolean = False
    Private factor01 As Double = 2.0
    Private factor02 As Double = 3.1
    Private factor03 As Double = 2.6
    Private factor04 As Double = 2.6
    Private factor05 As Double = 3.5
    Private flag23 As Boolean = True
    Private flag24 As Boolean = False
    Private text02 As String = ""
    Private flag25 As Boolean = False
    Private flag26 As Boolean = False
    Private flag27 As Boolean = False
    Private flag28 As Boolean = False
    Private flag29 As Boolean = False
    Private flag30 As Boolean = False
    Private flag31 As Boolean = False
    ''' <summary>
    ''' New String(-1) {} yields a zero-length array rather than Nothing, so Length checks and For
    ''' Each loops work before anything is loaded; the other (-1) arrays here behave the same way.
    ''' </summary>
    Private textList01 As String() = New String(-1) {}
    Private flag32 As Boolean = False
    Private folderWatchers As FileSystemWatcher() = New FileSystemWatcher(-1) {}
    Private text03 As String = ""
    Private databaseEntries As DatabaseEntry() = New DatabaseEntry(-1) {}
    Private flag33 As Boolean = False
    Private flag34 As Boolean = False
    Private list01 As New ArrayList()
    Private counter01 As Integer = 0
    Private flag35 As Boolean = False
    Private flag36 As Boolean = True
    Private flag37 As Boolean = True
    Private flag38 As Boolean = False
    Private flag39 As Boolean = False
    Private flag40 As Boolean = False
    Private flag41 As Boolean = False
    Private flag42 As Boolean = False
    Private flag43 As Boolean = False
    Private flag44 As Boolean = False
    Private flag45 As Boolean = False
    Private flag46 As Boolean = False
    Private flag47 As Boolean = False
    Private flag48 As Boolean = True
    Private flag49 As Boolean = False
    Private text04 As String = ""
    Private flag50 As Boolean = False
    Private flag51 As Boolean = False
    Private flag52 As Boolean = False
    ''' <summary>
    ''' Starts at -1, which lies outside every array index, so it matches no element until it is
    ''' assigned.
    ''' </summary>
    Private index01 As Integer = -1
    Private text05 As String = ""
    Private list02 As New ArrayList()
    Private text06 As String = ""
    Private text07 As String = ""
    Private text08 As String = ""
    Private appData As New GlobalData()
    Private list03 As New ArrayList()
    ''' <summary>
    ''' IntPtr.Zero is the null handle, so no window is referenced until a real handle is stored.
    ''' </summary>
    Private windowHandle As IntPtr = IntPtr.Zero
    Private flag53 As Boolean = False
    Private flag54 As Boolean = True
    Private flag55 As Boolean = True
    Private groups As GroupInfo() = New GroupInfo(-1) {}
    Private flag56 As Boolean = True
    Private flag57 As Boolean = True
    Private flag58 As Boolean = True
    Private flag59 As Boolean = True
    Private text09 As String = ""
    Private flag60 As Boolean = False
    Private counter02 As Integer = 0
    Private textList02 As String() = New String(-1) {}
    Private textList03 As String() = New String(-1) {}
    Private counter03 As Integer = 0
    Private flag61 As Boolean = False
    ''' <summary>
    ''' An upper bound of 0 gives one element holding Nothing, unlike the empty arrays above.
    ''' </summary>
    Private romMappings As RomMapping() = New RomMapping(0) {}
    Private text10 As String = ""
    Private flag62 As Boolean = False
    Private flag63 As Boolean = False
    Private flag64 As Boolean = False
    Private flag65 As Boolean = False
    ''' <summary>
    ''' An upper bound of 200 gives 201 slots, indices 0 through 200, all initially Nothing.
    ''' </summary>
    Private textList04 As String() = New String(200) {}
    Private flag66 As Boolean = False
    Private factor06 As Double = 1.0
    Private factor07 As Double = 15.0
    ''' <summary>
    ''' Captured once, when the instance is built; TickCount counts milliseconds since system start
    ''' and turns negative after about 24.9 days of uptime.
    ''' </summary>
    Private startTick As Integer = Environment.TickCount
    Private joystick As New JoystickInput()
    Private counter04 As Integer = 0
    Private counter05 As Integer = 0
    Private counter06 As Integer = 0
    Private counter07 As Integer = 0
    Private flag67 As Boolean = False
    Private flag68 As Boolean = False
    Private flag69 As Boolean = False
    Private gameEntries As GameEntry() = New GameEntry(-1) {}
    Private flag70 As Boolean = False
    Private grabberExe As String = "hardgrab.exe"
    Private list04 As New ArrayList()
    Private tablesFolder As String = "Tables"
    Private list05 As New ArrayList()
    Private flag71 As Boolean = False
    Private flag72 As Boolean = False
    Private flag73 As Boolean = False
    Private flag74 As Boolean = False
    Private flag75 As Boolean = False
    Private flag76 As Boolean = False
    Private flag77 As Boolean = False
    Private flag78 As Boolean = False
    Private counter08 As Integer = 0
    Private flag79 As Boolean = False
    Private text11 As String = ""
    Private text12 As String = ""
    Private text13 As String = ""
    Private list06 As New ArrayList()
    Private list07 As New ArrayList()
    Private list08 As New ArrayList()
    Private textList05 As String() = New String(-1) {}
    Private lookup01 As New Dictionary(Of String, Integer)()
    Private lookup02 As New Dictionary(Of String, Integer)()
    Private lookup03 As New Dictionary(Of String, Integer)()
    Private lookup04 As New Dictionary(Of String, Integer)()
    Private textList06 As String() = New String(-1) {}
    Private numberList01 As Integer() = New Integer(-1) {}
    Private counter09 As Integer = 4
    Private flag80 As Boolean = False
    Private flag81 As Boolean = False
    ''' <summary>
    ''' An upper bound of 2 gives three slots, indices 0 to 2; surfaceSizes and infoLines below have
    ''' the same three-slot length.
    ''' </summary>
    Private displaySurfaces As DisplaySurface() = New DisplaySurface(2) {}
    Private surfaceSizes As Size() = New Size(2) {}
    Private counter10 As Integer = 0
    Private flag82 As Boolean = False
    Private counter11 As Integer = 0
    Private currentRenderOptions As New RenderOptions()
    Private welcomeText As String = "Welcome to PinballX Lite.       Version 7.23.       Created by Calviro."
    Private infoLines As InfoLine() = New InfoLine(2) {}
    Private list09 As New ArrayList()
    Private index02 As Integer = -1
    ''' <summary>
    ''' An upper bound of 7 gives eight slots in each array, and every slot starts as Nothing.
    ''' </summary>
    Private gameSlots1 As GameEntry() = New GameEntry(7) {}
    Private gameSlots2 As GameEntry() = New GameEntry(7) {}
    Private counter12 As Integer = 0
    Private text14 As String = ""
    Private text15 As String = ""
    Private text16 As String = ""
    Private index03 As Integer = -1
    Private text17 As String = ""
    Private text18 As String = ""
    Private text19 As String = ""
    Private text20 As String = ""
    Private counter13 As Integer = 0
    Private counter14 As Integer = 0
    Private losslessPreset As String = "-preset lossless"
    ''' <summary>
    ''' The leading space lets this be appended directly after another argument string without a
    ''' separator.
    ''' </summary>
    Private rateControlArgs As String = " -rc vbr_hq"
    Private lockObject As New Object()
    Private flag83 As Boolean = False
    Private flag84 As Boolean = False
    Private flag85 As Boolean = False
    Private flag86 As Boolean = False
    Private counter15 As Long = 0L
    Private text21 As String = ""
    Private flag87 As Boolean = False
    Private flag88 As Boolean = False
    Private textList07 As String() = New String(-1) {}
    Private flag89 As Boolean = False
    Private counter16 As Integer = 0

    Private Sub New()
        ' UBound is the process count minus one, so a value above 0 means at least two processes
        ' share this name, this one included; returning here skips startup and leaves every field
        ' at its initial value.
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName)) > 0 Then Return
        Dim selectedIndex As Integer = -1
        Dim counter As Integer = 0
        Dim waitForExit As Boolean = False
        ' RunStartup runs before AppStartup.Initialize, and any exception from Initialize is
        ' discarded, so construction finishes even if it fails.
        Me.RunStartup()
        Try
            AppStartup.Initialize()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Launches through the shell, because UseShellExecute is True, in the given working directory;
    ''' with S_Dir "C:\Games", S_Program "app.exe" and S_Param "-x", the log gets "C:\Games\app.exe
    ''' -x".
    ''' </summary>
    Private Function StartProcessWithLog(ByVal S_Dir As String, ByVal S_Program As String,
                                 ByVal B_Hide As Boolean, ByVal S_Param As String,
                                 ByVal Wait_For_End_Of_App As Boolean) As System.Diagnostics.Process

        Dim proc As New Process()

        proc.StartInfo.WorkingDirectory = S_Dir
        proc.StartInfo.FileName = S_Program
        proc.StartInfo.Arguments = S_Param
        proc.StartInfo.UseShellExecute = True
        ' The log entry is written before Start, so launches that then fail are logged too.
        WriteLog(S_Dir & "\" & S_Program & " " & S_Param)

        ' Only a True B_Hide changes the window style; otherwise the default style is kept.
        If B_Hide Then proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        Try
            proc.Start()
            ' When waiting, the caller is blocked until the program exits and gets back a Process
            ' that has already been disposed; without waiting, the running Process is returned and
            ' disposing it is left to the caller.
            If Wait_For_End_Of_App Then
                proc.WaitForExit()
                ' A failure in Dispose is ignored, so a run that completed still returns the
                ' process instead of Nothing.
                Try : proc.Dispose() : Catch : End Try
            Else
                Return proc
            End If

            Return proc
        Catch
            Return Nothing
        End Try
        ' When Start throws, Nothing is returned, so a failed launch can be told apart from a
        ' started process.
        Return proc
    End Function

    ''' <summary>
    ''' Same launch, wait and return behaviour as StartProcessWithLog, but Shared and without a log
    ''' entry, so it can be called without a form instance.
    ''' </summary>
    Private Shared Function StartProcess(ByVal S_Dir As String, ByVal S_Program As String,
                                        ByVal B_Hide As Boolean, ByVal S_Param As String,
                                        ByVal Wait_For_End_Of_App As Boolean) As System.Diagnostics.Process

        Dim proc As New Process()

        proc.StartInfo.WorkingDirectory = S_Dir
        proc.StartInfo.FileName = S_Program
        proc.StartInfo.Arguments = S_Param
        proc.StartInfo.UseShellExecute = True

        If B_Hide Then proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        Try
            proc.Start()
            If Wait_For_End_Of_App Then
                proc.WaitForExit()
                Try : proc.Dispose() : Catch : End Try
            Else
                Return proc
            End If

            Return proc
        Catch
            Return Nothing
        End Try
        Return proc
    End Function

    Private Sub EnsureDirectory(ByVal a_sPath As String)
        ' Paths starting with a double backslash are passed unchanged; all other paths have every
        ' backslash replaced, so "C:\Data\Media" becomes "C:/Data/Media". CreateDirectory builds
        ' any missing parent folders and does nothing when the folder already exists.
        If Mid(a_sPath, 1, 2) = "\\" Then
            Directory.CreateDirectory(a_sPath)
        Else
            Directory.CreateDirectory(Replace(a_sPath, "\", "/"))
        End If
    End Sub

End Class
