Imports System.IO

''' <summary>
''' The requests of the command line that Sub Main reads: -launch plays a table of a system,
''' -createvideos and -createvideosall play tables and record their clips. CommandSystem holds the
''' table file, CommandArgument its description, CommandGame the system, CommandOption whether
''' existing clips are replaced.
''' </summary>
Partial Public Class MainForm
    Inherits Form

    ' The table's program while its clips are recorded; Play does not wait for it then.
    Private tableProcess As Process
    Private recordingClips As Boolean

    ' The capture settings as the recorders read them. The settings reader sets strFFMPEG and the
    ' VideoCapture* fields; the constructor's EncoderH264 and FormatVideo are their defaults.
    Private Property EncoderH264 As String
        Get
            Return VideoCaptureCodec
        End Get
        Set(ByVal value As String)
            VideoCaptureCodec = value
        End Set
    End Property

    Private Property FormatVideo As String
        Get
            Return VideoCaptureCodecBackup
        End Get
        Set(ByVal value As String)
            VideoCaptureCodecBackup = value
        End Set
    End Property

    Private ReadOnly Property HardwareVideoCodec As String
        Get
            Return VideoCaptureCodec
        End Get
    End Property

    Private ReadOnly Property FFMPEG_Codec_Video As String
        Get
            Return VideoCaptureCodec
        End Get
    End Property

    Private ReadOnly Property SoftwareVideoCodec As String
        Get
            Return VideoCaptureCodecBackup
        End Get
    End Property

    Private ReadOnly Property FFMPEG_Codec_Fallback As String
        Get
            Return VideoCaptureCodecBackup
        End Get
    End Property

    Private ReadOnly Property CqValue As Integer
        Get
            Return VideoCaptureCRF
        End Get
    End Property

    Private ReadOnly Property FFMPEG_CQ_Video As Integer
        Get
            Return VideoCaptureCRF
        End Get
    End Property

    Private ReadOnly Property CrfValue As Integer
        Get
            Return VideoCaptureCRFLow
        End Get
    End Property

    Private ReadOnly Property FFMPEG_CRF_Fallback As Integer
        Get
            Return VideoCaptureCRFLow
        End Get
    End Property

    Private ReadOnly Property ExtraEncoderArgs As String
        Get
            Return CRFExtension
        End Get
    End Property

    Private ReadOnly Property FFMPEG_pixfmt_RAW As String
        Get
            Return CRFExtension
        End Get
    End Property

    Private ReadOnly Property ExtraQualityArgs As String
        Get
            Return NoAudiox
        End Get
    End Property

    Private ReadOnly Property FFMPEG_pixfmt_Video As String
        Get
            Return NoAudiox
        End Get
    End Property

    Private ReadOnly Property FfmpegExecutable As String
        Get
            Return strFFMPEG
        End Get
    End Property

    Private ReadOnly Property FfmpegPath As String
        Get
            Return strFFMPEG
        End Get
    End Property

    ' The encoder of the remote app's viewer (EncodeAndUpload), the same ffmpeg.exe as its probe.
    Private ReadOnly Property EncoderPath As String
        Get
            Return strFFMPEG
        End Get
    End Property

    Private ReadOnly Property ProgramEXEFolder As String
        Get
            Return AppState.AppFolder
        End Get
    End Property

    ''' <summary>
    ''' Runs the command line's request once the list is loaded. The list becomes the system's
    ''' tables (the filter is not saved for such a start); -launch then plays the table as the
    ''' menu's Play does, the video switches record each table's clips and end the front end. An
    ''' unknown system or table is logged and the front end starts normally.
    ''' </summary>
    Private Sub StartCommandLineRequest()
        If Not AppState.bPARTNERLAUNCH AndAlso Not AppState.bPARTNEREXIT Then Return
        Dim found As Boolean = False
        For i As Integer = 0 To UBound(gameList)
            If gameList(i).u = AppState.CommandGame AndAlso (AppState.CreateVideosAll OrElse IsCommandTable(gameList(i))) Then found = True
        Next
        If Not found Then
            WriteLog("Table " & AppState.CommandSystem & " of system " & AppState.CommandGame & " not found")
            AppState.bPARTNERLAUNCH = False
            AppState.bPARTNEREXIT = False
            Return
        End If
        strVPx_Filter_System = AppState.CommandGame
        ' A list's entries carry its name, or its group's, which the list filter keeps.
        Dim inList = Function(entry As GameEntry) LCase(Mid(entry.DatabaseName, InStrRev(entry.DatabaseName, "\") + 1)) = LCase(Path.GetFileNameWithoutExtension(AppState.VideoFilter))
        Dim listName As String = ""
        For Each entry As GameEntry In hp
            If entry.u = AppState.CommandGame AndAlso inList(entry) Then listName = entry.af
        Next
        AddEntryWithOptions("", "", listName, False, False, False, 0, strVPx_Filter_System, True, False)
        ' The list repeats its aom entries to fill the wheel.
        Dim tables As New List(Of Integer)
        For i As Integer = 0 To aom - 1
            If AppState.CreateVideosAll Then
                If AppState.VideoFilter = "" OrElse inList(gameList(i)) Then tables.Add(i)
            ElseIf IsCommandTable(gameList(i)) Then
                tables.Add(i)
                Exit For
            End If
        Next
        If AppState.bPARTNERLAUNCH Then
            selectedIndex = tables(0)
            gameState = 30
        Else
            CreateTableVideos(tables)
        End If
    End Sub

    ''' <summary>The table file of the command line, with or without its extension.</summary>
    Private Function IsCommandTable(ByVal entry As GameEntry) As Boolean
        Return LCase(entry.GameName) = LCase(AppState.CommandSystem) OrElse LCase(entry.GameName) = LCase(Path.GetFileNameWithoutExtension(AppState.CommandSystem))
    End Function

    ''' <summary>
    ''' Plays each table in turn and records the clips of the playfield and of the open backglass,
    ''' DMD and topper windows, for 45 seconds or [VideoCapture] Seconds, into the media folders
    ''' that the list reads, under the table's name in lower case as the list looks it up. A clip that exists is kept unless the command line asks to replace
    ''' it; -createvideosall leaves out the screens given as pfalse, bfalse, dfalse or tfalse. The
    ''' table's program is closed after its clips, and the front end ends after the last table or
    ''' when a recording is cancelled.
    ''' </summary>
    Private Sub CreateTableVideos(ByVal tables As List(Of Integer))
        recordingClips = True
        For Each index As Integer In tables
            If CaptureCancelled OrElse RecordingCancelled OrElse IsShutdownRequested() Then Exit For
            Dim entry As GameEntry = gameList(index)
            Dim folder As String = AppState.aqf & "\Media\" & entry.u & "\"
            Dim clips As New List(Of KeyValuePair(Of String, Form))
            If Not AppState.SkipPlayfield Then clips.Add(New KeyValuePair(Of String, Form)(folder & If(anz, "Table Videos Desktop", "Table Videos"), Me))
            For Each window As Form In Application.OpenForms
                If TypeOf window Is BackGlassForm AndAlso Not AppState.SkipBackglass Then clips.Add(New KeyValuePair(Of String, Form)(folder & "Backglass Videos", window))
                If TypeOf window Is DmdForm AndAlso Not AppState.SkipDmd Then clips.Add(New KeyValuePair(Of String, Form)(folder & "DMD Videos", window))
                If TypeOf window Is TopperForm AndAlso Not AppState.SkipTopper Then clips.Add(New KeyValuePair(Of String, Form)(folder & "Topper Videos", window))
            Next
            For i As Integer = clips.Count - 1 To 0 Step -1
                If File.Exists(clips(i).Key & "\" & AppState.SanitizeFileName(LCase(entry.GameName)) & ".mp4") AndAlso Not AppState.CommandOption Then clips.RemoveAt(i)
            Next
            If clips.Count = 0 Then Continue For
            WriteLog("Creating videos: " & entry.GameName)
            selectedIndex = index
            tableProcess = Nothing
            CleanUp()
            If tableProcess Is Nothing Then Continue For
            WaitForTableScreen()
            For Each clip As KeyValuePair(Of String, Form) In clips
                Dim area As Rectangle = clip.Value.Bounds
                Dim videoPath As String = clip.Key & "\" & AppState.SanitizeFileName(LCase(entry.GameName)) & ".mp4"
                EnsureDirectory(clip.Key)
                If clip.Value Is Me Then
                    RecordScreenClip(videoPath, 0, 0, area.X, area.Y, area.Width, area.Height, DisplaySettings.MonitorIndex, Not DisplaySettings.Windowed, False)
                Else
                    RecordDesktop(videoPath, 0, 0, area.X, area.Y, area.Width, area.Height, -1, False, TypeOf clip.Value Is BackGlassForm)
                End If
            Next
            KillAllFfmpegProcesses()
            KillProcessWithRetries(tableProcess)
        Next
        exitConfirmed = True
    End Sub

    ''' <summary>
    ''' Waits, for at most ten seconds, until the playfield shows something other than black or the
    ''' table's program has ended.
    ''' </summary>
    Private Sub WaitForTableScreen()
        Dim start As Integer = Environment.TickCount
        Do While Environment.TickCount - start < 10000
            Try
                If tableProcess.HasExited Then Exit Do
                Using shot As New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1))
                    Using g As Graphics = Graphics.FromImage(shot)
                        g.CopyFromScreen(Left, Top, 0, 0, shot.Size)
                    End Using
                    If IsBlankBitmap(shot) Then Exit Do
                End Using
            Catch
                Exit Do
            End Try
            Pause(250)
            PumpMessages()
        Loop
    End Sub

End Class
