' Builds the main form's starting state by giving every layout flag, media and encoding setting,
' counter, lookup and buffer a default value. It then starts the frontend only when no other copy
' of this executable is running. Collections are created empty rather than left as Nothing, so
' later code can read their bounds at once. The global exception handlers are attached before
' startup, so failures inside RunFrontend reach them.
Imports System.IO

Partial Public Class MainForm : Inherits Form

#Region "Constructor"
    ''' <summary>
    ''' The constructor is Private, so the form can only be created from code within MainForm.
    ''' </summary>
    Private Sub New()

        ' Layouts
        BackglassLayout = False
        TopperLayout = False
        BigBoxLayout = False
        PlayfieldLayout = False
        WheelLayout = False
        MusicLayout = False
        HelpLayout = False
        DMDLayout = False
        VideosLayout = True
        SaverLayout = False

        ' Background Loading.
        DefaultText = ""
        DefaultImage = Nothing
        LoadVideosNoAudio = False
        BackColour = Color.Black
        CustomScreen = False

        ' Preload.
        PreloadMedia = False
        PreloadFadeFiles = False
        CacheFadeImage = True
        EnableMusic = True
        EnableVideos = True
        FadeAudio = True
        OptionFlag1 = True
        HWAccelerateVideo = False
        ' EncoderH264 and FormatVideo hold argument fragments in ffmpeg syntax: h264_nvenc is its
        ' hardware H.264 encoder and libx264 its software one, and both force the yuv420p pixel
        ' format.
        EncoderH264 = "h264_nvenc -pix_fmt yuv420p"
        FormatVideo = "libx264 -pix_fmt yuv420p"
        MaxFrameBufferRate = 21
        FastEncoderSpeed = 21
        EnableMPV = False
        MonitorMPV = Nothing
        MSaver = False

        ' FadeInTime and FadeOutTime
        FadeInTime = 2.0
        FadeOutTime = 3.1
        MediumFadeTime = 2.6
        MagicPauseFadeOutTime = 2.6
        EasterEggFadeTime = 3.5
        UseShapes = True

        ' Take Screen Shot
        ScreenShot = False
        ScreenShotName = ""
        OptionFlag2 = False
        MonitorHyperPause = Nothing
        OptionFlag3 = False
        OptionFlag4 = False
        OptionFlag5 = False
        OptionFlag6 = False
        OptionFlag7 = False
        OptionFlag8 = False
        ' New String() {} is an empty array, not Nothing, so UBound on it returns -1 and loops
        ' over it run zero times; the later empty arrays follow the same rule.
        KeyList = New String() {}
        ExitEvent = False
        SettingStore = New SettingsStore()

        ' File Change Monitor
        MonitorFile = New System.IO.FileSystemWatcher() {}
        VideosName = ""
        PlaylistEntries = New PlaylistEntry() {}
        OptionFlag9 = False
        OptionFlag10 = False

        ' AutoPlay monitor queue
        AutoPlayList = New ArrayList
        AutoPlayMonitor = 0
        OptionFlag11 = False
        LoadIni = True
        LogoPlayerAvailable = True
        IconsHidden = False
        OptionFlag12 = False
        OptionFlag13 = False
        OptionFlag14 = False
        OptionFlag15 = False
        OptionFlag16 = False
        OptionFlag17 = False
        OptionFlag18 = False
        OptionFlag19 = False
        OptionFlag20 = False
        ItemSlot1 = Nothing
        OptionFlag21 = True
        OptionFlag22 = False
        TextValue1 = ""
        OptionFlag23 = False
        OptionFlag24 = False
        OptionFlag25 = False
        OptionFlag26 = False
        ItemSlot2 = Nothing
        OptionFlag27 = False
        ItemSlot3 = Nothing
        ItemSlot4 = Nothing
        OptionFlag28 = False
        OptionFlag29 = False
        OptionFlag30 = False
        ' -1 lies below every zero-based index, so it cannot match a real entry until one is
        ' assigned.
        ActiveGameID = -1
        OptionFlag31 = False
        OptionFlag32 = False
        OptionFlag33 = False
        OptionFlag34 = False
        TextValue2 = ""
        ItemList1 = New ArrayList
        TextValue3 = ""
        TextValue4 = ""
        TextValue5 = ""
        ItemSlot5 = Nothing
        RegistryStore = New RegistryAccess2()
        ItemList2 = New ArrayList
        WindowHandle = IntPtr.Zero
        OptionFlag35 = False
        OptionFlag36 = True
        OptionFlag37 = True
        ItemSlot6 = Nothing
        TableItems = New TableItem() {}
        OptionFlag38 = True
        OptionFlag39 = True
        OptionFlag40 = True
        OptionFlag41 = True
        TextValue6 = ""

        ' CEC Remote Keys
        CecRunning = False
        CecCodes = 0
        CECArr = New String() {}
        ExitCecArr = New String() {}
        ExitCecCount = 0
        IgnoreCECexit = False
        ' In VB the number in New T(n) {} is the upper bound, so this array has one slot (index
        ' 0), and that slot holds Nothing.
        ScriptSlots = New ScriptSlot(0) {}
        TextValue7 = ""
        OptionFlag43 = False
        OptionFlag44 = False
        OptionFlag45 = False
        OptionFlag46 = False
        ' Upper bound 200 gives 201 string slots, each Nothing until written.
        TextBuffer = New String(200) {}
        OptionFlag47 = False
        NumberValue1 = 1.0
        NumberValue2 = 15.0
        ' Environment.TickCount counts milliseconds since system start and wraps to negative after
        ' about 24.9 days, so elapsed time stays correct across the wrap only when it is taken as
        ' a subtraction from this value.
        StartTick = Environment.TickCount
        Processes = New ProcessManager()
        Counter2 = 0
        Counter3 = 0
        Counter4 = 0
        Counter5 = 0
        OptionFlag48 = False
        OptionFlag49 = False
        OptionFlag50 = False
        gameList = New GameEntry() {}
        OptionFlag51 = False
        GrabberExe = "hardgrab.exe"
        ItemList3 = New ArrayList
        ListName = "Tables"
        ItemList4 = New ArrayList
        OptionFlag52 = False
        OptionFlag53 = False
        OptionFlag54 = False
        OptionFlag55 = False
        OptionFlag56 = False
        OptionFlag57 = False
        OptionFlag58 = False
        OptionFlag59 = False
        Counter6 = 0
        OptionFlag60 = False
        TextValue8 = ""
        TextValue9 = ""
        TextValue10 = ""
        ItemSlot7 = Nothing
        ItemList5 = New ArrayList
        ItemList6 = New ArrayList
        ItemList7 = New ArrayList
        TextArray1 = New String() {}
        Lookup1 = New Dictionary(Of String, Integer)
        Lookup2 = New Dictionary(Of String, Integer)
        Lookup3 = New Dictionary(Of String, Integer)
        Lookup4 = New Dictionary(Of String, Integer)
        TextArray2 = New String() {}
        IndexArray = New Integer() {}
        ItemSlot8 = Nothing
        ItemSlot9 = Nothing
        ItemSlot10 = Nothing
        Counter7 = 4
        OptionFlag61 = False
        OptionFlag62 = False
        ItemSlot11 = Nothing
        ItemSlot12 = Nothing
        ItemSlot13 = Nothing
        ItemSlot14 = Nothing
        ItemSlot15 = Nothing
        ItemSlot16 = Nothing
        ItemSlot17 = Nothing
        ItemSlot18 = Nothing
        ' Upper bound 2 gives three renderers and three matching sizes, indexed 0 to 2; the
        ' renderers start as Nothing and each Size as 0 by 0.
        Renderers = New FrameRenderer(2) {}
        RenderSizes = New Size(2) {}
        Counter8 = 0
        OptionFlag63 = False
        Counter9 = 0
        ItemSlot19 = Nothing
        ItemSlot20 = Nothing
        ItemSlot21 = Nothing
        ItemSlot22 = Nothing
        ItemSlot23 = Nothing
        ItemSlot24 = Nothing
        ItemSlot25 = Nothing
        ItemSlot26 = Nothing
        ItemSlot27 = Nothing
        ItemSlot28 = Nothing
        ItemSlot29 = Nothing
        ItemSlot30 = Nothing
        ItemSlot31 = Nothing
        ItemSlot32 = Nothing
        ItemSlot33 = Nothing
        ItemSlot34 = Nothing
        ItemSlot35 = Nothing
        RenderStateInfo = New RenderState()
        ItemSlot36 = Nothing
        WelcomeText = "Welcome to PinballX.       Version 7.23.       Created by Calviro."
        TextLines = New TextLine(2) {}
        ItemList8 = New ArrayList
        SelectedIndex = -1
        ' Upper bound 7 gives eight entries in each of the two game arrays, all Nothing.
        GameSlots1 = New GameEntry(7) {}
        GameSlots2 = New GameEntry(7) {}
        Counter10 = 0
        ItemSlot37 = Nothing
        TextValue11 = ""
        TextValue12 = ""
        TextValue13 = ""
        SelectedIndex2 = -1
        ItemSlot38 = Nothing
        ItemSlot39 = Nothing
        TextValue14 = ""
        TextValue15 = ""
        TextValue16 = ""
        TextValue17 = ""
        Counter11 = 0
        Counter12 = 0
        ' EncoderRateControl begins with a space, so it separates itself when appended directly
        ' after another fragment; EncoderPreset has no leading space.
        EncoderPreset = "-preset lossless"
        EncoderRateControl = " -rc vbr_hq"
        ' This object belongs to this form instance alone, so a SyncLock on it shares no lock with
        ' code that locks the form or any other object.
        LockObject = New Object()
        OptionFlag64 = False
        OptionFlag65 = False
        OptionFlag66 = False
        OptionFlag67 = False
        TickValue = 0L
        TextValue18 = ""
        OptionFlag68 = False
        OptionFlag69 = False
        TextArray3 = New String() {}
        ItemSlot40 = Nothing
        OptionFlag70 = False
        Counter13 = 0

        ' Application.ThreadException receives exceptions thrown on Windows Forms UI threads,
        ' while AppDomain.UnhandledException sees those from other threads but cannot keep the
        ' process from ending.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
        AddHandler Application.ThreadException, AddressOf OnThreadException
        ' GetProcessesByName includes this process, so a lone copy yields one element and UBound
        ' 0; a second running copy makes it 1 and skips startup.
        If UBound(System.Diagnostics.Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) <= 0 Then
            ' If RunFrontend throws, the launcher is never started and the exception leaves the
            ' constructor.
            RunFrontend()
            Try
                ' Any exception from StartupLauncher.Start is swallowed, so a launcher failure
                ' never stops form construction.
                StartupLauncher.Start()
            Catch
                ' do nothing
            End Try
        End If
    End Sub
#End Region

End Class
