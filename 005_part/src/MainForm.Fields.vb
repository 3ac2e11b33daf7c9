Partial Public Class MainForm

    Public Enum playback_speed
        Normal = 0
    End Enum

    Private _lastSystemFilter As Object
    Private activeCommand As PendingCommand
    Private ActiveGameID As Integer
    Private activeVideo As MediaDecoder
    Private activityChecked As Boolean
    Private agj As String()
    Private agk As Object()
    Private agt As Object
    Private agu As Boolean
    Private agx As Boolean
    Private agy As Boolean
    Private agz As Object
    Private ahc As Object
    Private ahe As Object
    Private ahh As Object
    Private ahi As Integer

    ' A confirmed exit hold is the quit request that the loop acts on.
    Private Property exitConfirmed As Boolean
        Get
            Return AppState.QuitRequested
        End Get
        Set(ByVal value As Boolean)
            AppState.QuitRequested = value
        End Set
    End Property

    ' The display's frame rate, as InitializeDisplay stores it in ahi.
    Private ReadOnly Property refreshRate As Integer
        Get
            Return ahi
        End Get
    End Property

    Private ReadOnly Property GameDisplay_FPS As Integer
        Get
            Return ahi
        End Get
    End Property
    Private aho As Object
    Private ahp As Object
    Private ahv As Boolean
    Private ahw As Boolean
    Private aib As Boolean
    Private aih As Object
    Private aio As Object
    Private aji As String()
    Private ajo As Boolean
    Private ajq As SystemEntry() = {}
    Private ajt As New List(Of String)
    Private aju As Object
    Private ajy As Object
    Private akl As Object
    Private akm As Boolean
    Private akn As Integer
    Private ako As Boolean
    Private akp As Integer
    Private akq As Object
    Private akr As Object
    Private aks As Boolean
    Private akt As String
    Private akv As Object()
    Private akw As Boolean
    Private akx As Boolean
    Private ala As Boolean
    Private alc As Object
    Private ald As Object
    Private alg As Boolean
    Private aln As Object
    Private alo As Object
    Private alp As Boolean
    Private alq As Boolean
    Private als As String
    Private alu As Object
    Private alz As Integer
    ' Read only: the wider (1/5) exit corner is never switched on.
    Private alternateExitMode As Boolean
    Private ame As Boolean
    Private amf As Boolean
    Private amh As Headsoft.SWF
    Private ami As Integer
    Private amj As GroupInfo()
    Private amk As Object
    Private aml As Object
    Private amn As Object
    Private amp As Object
    Private amq As Object
    Private amr As Object
    Private amt As String
    Private amv As CompanyLogo()
    Private amw As Boolean
    Private amz As Object()
    Private ana As Integer
    Private anb As Boolean
    Public AnimationBackColor As Color
    Private anl As Object
    Private anm As Object
    Private ann As Object
    Private ano As Object
    Private anp As Object
    Private anq As Object
    Private anw As String
    Private anx As Object
    Private anz As Boolean
    Private aoa As Boolean
    Private aoc As Object() = New Object(700) {}
    Private aod As Object
    Private aoe As Object
    Private aof As Object
    Private aog As Object
    Private aok As Boolean
    Private aom As Object
    Private aoo As Object
    Private aop As Object
    Private aoq As Object
    Private aor As Object
    Private aos As Object
    Private aot As Object
    Private aou As Object
    Private aov As Object
    Private aow As Object
    Private aox As Integer
    Private appFocused As Boolean
    Private appLaunched As Boolean
    Private appLoaded As Boolean
    Private appLoading As Boolean
    Private appSection As String
    ' The Apps menu row shows when an App_ section is on, as ie holds it.
    Private ReadOnly Property AppsEnabled As Boolean
        Get
            Return ie
        End Get
    End Property
    Private appVisible As Boolean
    Private aq As Object
    Private ArrayMenuUI As Object() = {}
    Private arrowDownRenderer As Object
    Private arrowUpRenderer As Object
    Private aryAmbiance As New List(Of String)
    Private attractPlayer As Object
    Private attractPlayerId As Object
    Private attractRenderer As Object
    Private audioInitialized As Boolean
    Private audioReady As Boolean
    Private AutoPlayList As New ArrayList
    Private AutoPlayMonitor As Integer
    Private BackColour As Color
    Private BackglassLayout As Boolean
    Private backgroundAlpha As Integer
    Public BackgroundColor As Color
    Private backgroundDisabled As Boolean
    Private backgroundIndex As Object
    Public BackgroundMediaDC As IntPtr
    Private backgroundRenderers As Object()
    Public BasePath As String
    Private bBasicMenuMode As Object
    Private bClosingMainForm As Boolean
    Private bEnableFileMatching As Object
    Private bExitProgram As Boolean
    Private BigBoxLayout As Boolean
    Private blnCPUNameCalled As Boolean
    Private blnDMDStopGracefully As Boolean
    Private blnVPx_Filter_Favorites As Boolean
    Private blnVPx_Filter_LastPlayed As Boolean
    Private blnVPx_Filter_MostPlayed As Boolean
    Private blnVPx_Filter_RecentlyAdded As Boolean
    Private booStartUpMediaLoading As Boolean
    Private booSystemsListEnable As Boolean
    Private BottomEdgeLatched As Boolean
    Private bPlayStartupVideoTry As Boolean
    Private bRestartPC As Boolean
    Private bShutdownPC As Boolean
    Private bSteamLauncher As Boolean
    Private bStopDMDVideo As Boolean
    Private bStopMUSIC As Boolean
    Private bTABLEPinballFX2 As Boolean
    Private bTABLEPinballFX3 As Boolean
    Private bWaitForPinballFX2 As Boolean
    Private bWaitForPinballFX3 As Boolean
    Private CacheFadeImage As Boolean
    Private CaptureCancelled As Boolean
    Private CaptureFailureCount As Integer
    Private CECArr As String()
    Private CecCodes As Integer
    Private CecRunning As Boolean
    Public components As System.ComponentModel.IContainer
    Private configIni As IniFile3
    Private cornerPressActive As Boolean
    Private cornerHoldStart As Integer
    Private Counter10 As Integer
    Private Counter11 As Integer
    Private Counter12 As Integer
    Private Counter13 As Integer
    Private Counter2 As Integer
    Private Counter3 As Integer
    Private Counter4 As Integer
    Private Counter5 As Integer
    Private Counter6 As Integer
    Private Counter7 As Integer
    Private Counter8 As Integer
    Private Counter9 As Integer
    Private CRFExtension As String
    Private CurrentListFile As Object
    Private currentListFilter As Object
    Private currentListName As Object
    Private currentListPath As Object
    Private CurrentlyPlayingThread As Object
    Private CurrentPlayingCount As Integer
    Private currentSlide As Object
    Private currentVideoPath As String
    Private cursorHidden As Boolean
    Private cursorsRestored As Boolean
    Private CustomScreen As Boolean
    Private DarkTime As Integer
    Private DdaGrabFailed As Boolean
    Private DdagrabUnavailable As Boolean
    ' The year filter AppPaths last applied.
    Private ReadOnly Property DecadeFilter As Object
        Get
            Return ig
        End Get
    End Property
    Private defaultBackgroundIndex As Object
    Private DefaultImage As Object
    Private defaultOverlay As Object
    Private defaultOverlayHoriz As Object
    Private DefaultText As String
    Private defaultUnderlay As Object
    Private defaultUnderlayHoriz As Object
    ' The desktop mode setting, as the settings reader stores it in anz.
    Private ReadOnly Property desktopMode As Boolean
        Get
            Return anz
        End Get
    End Property
    Private display As New ScreenLayout()
    Private DisplayExitScreen As Boolean
    Public dmd_orientation As Object
    Public dmd_theme_image_x As Integer
    Public DMD_Theme_Load As Boolean
    Public dmd_theme_use_type_x As Boolean
    Private dmdFinished As Boolean
    Private DMDLayout As Boolean
    Private DMDT_Drawing As Object
    Private DMDT_MenuBackground As Object
    Private DMDT_Title As Object
    Public DmdThemeImages As Object()
    Private DMDTInformationFileO As Integer
    Private DMDTLogin As Integer
    Private dmdVideoEnabled As Boolean
    Private DownSound As Object
    Private dScaleRatio As Double
    Private EasterEggFadeTime As Double
    Private EnableMPV As Boolean
    Private EnableMusic As Boolean
    Private EnableVideos As Boolean
    Private EncoderPreset As String
    Private EncoderRateControl As String
    Private exitArmed As Boolean
    Private ExitBackColor As Object
    Private ExitCecArr As String()
    Private ExitCecCount As Integer
    Private ExitEvent As Boolean
    Private exitFade As Integer
    Private ExitG1 As Boolean
    Private exitHoldStart As Date
    ' A remote exit, as the upload threads test it.
    Private Property ExitRequested As Boolean
        Get
            Return AppState.ExitRequested
        End Get
        Set(ByVal value As Boolean)
            AppState.ExitRequested = value
        End Set
    End Property
    Private fadeAlpha As Integer
    Private FadeAudio As Boolean
    Private FadeDC As IntPtr
    Private FadeInTime As Double
    Private FadeOutTime As Double
    Private FallbackMediaSearch As Boolean
    Private FastEncoderSpeed As Integer
    Private fatalError As Object
    ' The favourites filter AppPaths last applied.
    Private ReadOnly Property FavouritesOnly As Boolean
        Get
            Return CBool(ij)
        End Get
    End Property
    Private FfmpegFailureCount As Integer
    Private FixedFrameRate As Boolean
    Private flyerRenderer As Object
    Private FrameGrabber As NetVideoPlayer.CaptureVideoPlayer
    Private FrameGrabberReady As Boolean
    Private frameOverlay As Object
    Public FramePlaybackSpeed As playback_speed
    Private frameRate As String
    Private frmLogin As Object
    Private frmMusic As Object
    Private frmVirtualArcade As Object
    Private fullScreenUnderlay As Object
    Private GameList As GameEntry() = {}

    ' The game list as the launch and loading-media code name it.
    Private ReadOnly Property Games As GameEntry()
        Get
            Return GameList
        End Get
    End Property
    Private GameSlots1 As GameEntry()
    Private GameSlots2 As GameEntry()
    Public GameStarted As Boolean
    Private gameState As Integer = 2
    Private GameStatus As String
    Public GameWindowReady As Boolean
    Private gifBackgroundColor As Object
    Private GoingInGame As Boolean
    Private GrabberExe As String
    Private graphicsReady As Boolean
    Private hasRatings As Boolean
    Private HelpLayout As Boolean
    Private hideCursorEnabled As Boolean
    Private hideUpdateNotice As Boolean
    Private hm As Boolean
    Private hooksEnabled As Object
    Private hp As GameEntry()
    Private hq As New ArrayList
    Private hr As New ArrayList
    Private hs As New ArrayList
    Private ht As String()
    Private hu As New Dictionary(Of String, Integer)
    Private hv As Boolean
    Private hw As Boolean
    Private HWAccelerateVideo As Boolean
    Private hx As Boolean
    Private hy As Boolean
    ' A high-score text file read in place of PINemHi's output; none is named.
    Private highScoreFile As String = ""
    Private hz As Boolean
    Private ia As Boolean
    Private ib As Boolean
    Private ic As Boolean
    Private IconsHidden As Boolean
    Private idleCounter As Integer
    Private ie As Boolean
    Private ig As Object
    Private IgnoreCECexit As Boolean
    Private ih As Object
    Private ii As Object
    Private ij As Object
    Private ik As Object
    Private il As Object
    Private im As Object
    Private [in] As Object
    Private IndexArray As Integer()
    Private infoBarRenderer As FrameRenderer
    Private infoBarRows As Object
    Private infoBarSpacing As Object
    Private infoTextRenderer As Object
    Private iniStatistics As IniFile3
    Private InitCursorPosition As Object

    ' Attract mode is on, as the idle state code names it.
    Private Property InMenu As Boolean
        Get
            Return screensaverActive
        End Get
        Set(ByVal value As Boolean)
            screensaverActive = value
        End Set
    End Property
    Private inputDelayStart As Object
    Private InstanceId As Object
    Private InstructionCard As Object
    Private instructionCardRenderer As Object
    Private InstructionDelay As Integer
    Private InstructionDelayStart As Integer
    Private InstructionLine As Integer
    Private InstructionsLeft As Integer
    ' The instructions of the selected table: its instructions file, or Nothing when it has none.
    Private ReadOnly Property InstructionsLoader As Object
        Get
            If selectedIndex < 0 OrElse selectedIndex > UBound(gameList) OrElse gameList(selectedIndex).InstructionsFile = "" Then Return Nothing
            Return gameList(selectedIndex).InstructionsFile
        End Get
    End Property
    Private InstructionsPage As Integer
    Private InstructionsTop As Integer
    Private InstructionTable As Integer
    Private intVirtualArcadeMultiplier As Integer
    Private intVPx_Filter_Rating As Integer
    Private ip As Object
    Private iq As System.Drawing.Text.PrivateFontCollection
    Private isClosing As Boolean
    Private IsRefreshing As Boolean
    Public IsRenderActive As Boolean = True
    Private ItemHeight As Integer
    Private ItemList1 As New ArrayList
    Private ItemList2 As New ArrayList
    Private ItemList3 As New ArrayList
    Private ItemList4 As New ArrayList
    Private ItemList5 As New ArrayList
    Private ItemList6 As New ArrayList
    Private ItemList7 As New ArrayList
    Private ItemList8 As New ArrayList
    Private ItemSlot1 As Object
    Private ItemSlot10 As Object
    Private ItemSlot11 As Object
    Private ItemSlot12 As Object
    Private ItemSlot13 As Object
    Private ItemSlot14 As Object
    Private ItemSlot15 As Object
    Private ItemSlot16 As Object
    Private ItemSlot17 As Object
    Private ItemSlot18 As Object
    Private ItemSlot19 As Object
    Private ItemSlot2 As Object
    Private ItemSlot20 As Object
    Private ItemSlot21 As Object
    Private ItemSlot22 As Object
    Private ItemSlot23 As Object
    Private ItemSlot24 As Object
    Private ItemSlot25 As Object
    Private ItemSlot26 As Object
    Private ItemSlot27 As Object
    Private ItemSlot28 As Object
    Private ItemSlot29 As Object
    Private ItemSlot3 As Object
    Private ItemSlot30 As Object
    Private ItemSlot31 As Object
    Private ItemSlot32 As Object
    Private ItemSlot33 As Object
    Private ItemSlot34 As Object
    Private ItemSlot35 As Object
    Private ItemSlot36 As Object
    Private ItemSlot37 As Object
    Private ItemSlot38 As Object
    Private ItemSlot39 As Object
    Private ItemSlot4 As Object
    Private ItemSlot40 As Object
    Private ItemSlot5 As Object
    Private ItemSlot6 As Object
    Private ItemSlot7 As Object
    Private ItemSlot8 As Object
    Private ItemSlot9 As Object
    Private jk As RenderContext

    ' The playfield's render context, under the other names the drawing code uses.
    Private Property renderer As RenderContext
        Get
            Return jk
        End Get
        Set(ByVal value As RenderContext)
            jk = value
        End Set
    End Property

    Private ReadOnly Property graphicsDevice As RenderContext
        Get
            Return jk
        End Get
    End Property

    Private jl As Object()

    ' The settings file, as the statistics loader reads a system's type from it.
    Private ReadOnly Property jr As IniFile3
        Get
            Return configIni
        End Get
    End Property
    Private jt As Object
    Private jumpInterval As Object
    Private keepAwakeEnabled As Boolean
    Private keyboardRenderer As Object
    Private KeyList As String()
    Private kj As Object()
    Private ku As Integer
    Private kv As Object
    Private kx As Object
    Private ky As Object
    Private la As InfoLine()
    Private LargeFont As Double
    Private lastActivityTick As Integer
    Private lastCursorPosition As Point
    Private lastDrawTick As Integer
    Private lastExitPollTick As Integer
    Private lastFrameTick As Integer
    ' The time of the last input, as the idle test reads it.
    Private Property lastInputTick As Integer
        Get
            Return AppState.LastInputTick
        End Get
        Set(ByVal value As Integer)
            AppState.LastInputTick = value
        End Set
    End Property
    Private lastJumpTick As Integer
    Private lastKeepAwakeTick As Integer
    Private lastSoundChannel As Object
    Private lastSoundTick As Integer
    Private lastSystemName As String
    Private lastTick As Integer
    Private latestVersion As String
    Private launchChannel As Object
    Public LaunchFlags As LaunchOptions
    Private launchSample As Object
    Private launchSoundId As Object
    Private launchSoundStream As Object
    ' The one-click launch setting, as the settings reader stores it in akr.
    Private ReadOnly Property LaunchWithoutMenu As Boolean
        Get
            Return akr
        End Get
    End Property
    Private LeftEdgeLatched As Boolean
    Private leftFlipperChannel As Object
    Private leftFlipperSample As Object
    ' The list, or the list's filter file, that AppPaths last applied.
    Private ReadOnly Property ListFilter As Object
        Get
            Return ii & ip
        End Get
    End Property
    Private listFilters As String()
    Private ListName As String
    Private ListTitle As Object
    ' The selected entry, where the remote launch's scan starts (five entries on, as the wheel
    ' starts five entries back).
    Private ReadOnly Property listTop As Integer
        Get
            Return SelectedIndex
        End Get
    End Property
    Private lj As Object()
    Private lk As Object
    Private ll As Integer
    Private lm As Object
    Private lngGoto As Object
    Public Load_Video As Boolean
    Private loadedListFiles As New List(Of String)
    Private loadedMediaCount As Integer
    Private loadingThread As Threading.Thread
    Private LoadIni As Boolean
    Private LoadVideosNoAudio As Boolean
    Private LockObject As Object
    Private Login_LoggedIn As Boolean
    Private Login_Vote As Integer
    Private Login_VoteN As String
    Private LoginAlpha As Integer
    Private loginChannel As Object
    Private LoginImage As Object
    Private LoginOffset As Integer
    Private loginSample As Object
    Private LoginSound As Object
    Private LoginState As Integer
    Private logLock As New Object
    Private logoFileIndex As New Dictionary(Of String, Integer)
    Private logoFrames As Object()
    Private LogoPlayerAvailable As Boolean
    Private logoRenderer As Object
    Private logoSortIndex As Integer()
    Private logoSortKeys As String()
    Private logWriter As StreamWriter
    Private Lookup1 As New Dictionary(Of String, Integer)
    Private Lookup2 As New Dictionary(Of String, Integer)
    Private Lookup3 As New Dictionary(Of String, Integer)
    Private Lookup4 As New Dictionary(Of String, Integer)
    Private lostDeviceHandled As Boolean
    Private lowActivity As Boolean
    Private lp As Integer
    Private lq As Object
    Private lr As String
    Private ls As String
    Private MagicPauseFadeOutTime As Double
    ' The manufacturer filter AppPaths last applied.
    Private ReadOnly Property ManufacturerFilter As Object
        Get
            Return ih
        End Get
    End Property
    Private manufacturerRenderer As Object
    Private maxBackgroundAlpha As Object
    Private MaxFrameBufferRate As Integer
    ' The backglass video's withAudio flag as the backglass window reads it; no setting sets it, so its video is silent.
    Public MediaRoot As Boolean
    Private MediaThread As System.Threading.Thread
    Private MediumFadeTime As Double
    Private MediumFont As Double
    Private MenuActive As Boolean
    Private menuBackground As FrameRenderer
    Private MenuBarHeight As Object
    Private MenuBarSavedTableID As Object

    ' The last activity, as the idle state code names it.
    Private Property MenuDisplayStart As Integer
        Get
            Return lastActivityTick
        End Get
        Set(ByVal value As Integer)
            lastActivityTick = value
        End Set
    End Property
    Private MenuDisplayTime As Integer
    Private MenuFade As Integer
    Private menuHighlight As FrameRenderer
    Private MenuIndex As Integer
    Private menuItemBackground As FrameRenderer
    Private MenuItems As MenuEntry()
    Private MenuRedraw As Boolean

    ' The menu's selected row as the menu drawing names it.
    Private ReadOnly Property menuSelection As Integer
        Get
            Return MenuIndex
        End Get
    End Property
    Private menuStream As Object
    Private menuStreamFile As String
    Private middleSwipeActive As Boolean
    Private minimizedFullScreen As Boolean
    ' The rating filter AppPaths last applied.
    Private ReadOnly Property MinimumRating As Object
        Get
            Return CInt([in])
        End Get
    End Property
    Private mj As Integer
    Private mk As String
    Private ml As Boolean
    Private MonitorFile As System.IO.FileSystemWatcher()
    Private MonitorHyperPause As Object
    Private MonitorMPV As Object
    Private mp As String
    Private mq As String
    Private mr As String
    Private MSaver As Boolean
    Private msText As String
    Private mt As String
    Private MusicLayout As Boolean
    Private musicStream As Object
    Private musicTracks As New List(Of String)
    Private muteMusicInScreensaver As Object
    Private mv As String
    Private mw As String
    Private mx As String
    Private mz As String
    Private nc As Object
    Private nd As String
    Private ne As String
    Private nextSlide As Object
    Private NextSound As Object
    Private nh As Integer
    Private ni As Integer
    Private NoAudiox As String
    Private nr As Object
    Private ns As Boolean
    Private nt As String
    Private NumberValue1 As Double
    Private NumberValue2 As Double
    Private nx As Object
    Private oe As String
    Private [of] As Object
    Private og As Boolean
    Private OnlineStatus As Integer
    Private OptionFlag1 As Boolean
    Private OptionFlag10 As Boolean
    Private OptionFlag11 As Boolean
    Private OptionFlag12 As Boolean
    Private OptionFlag13 As Boolean
    Private OptionFlag14 As Boolean
    Private OptionFlag15 As Boolean
    Private OptionFlag16 As Boolean
    Private OptionFlag17 As Boolean
    Private OptionFlag18 As Boolean
    Private OptionFlag19 As Boolean
    Private OptionFlag2 As Boolean
    Private OptionFlag20 As Boolean
    Private OptionFlag21 As Boolean
    Private OptionFlag22 As Boolean
    Private OptionFlag23 As Boolean
    Private OptionFlag24 As Boolean
    Private OptionFlag25 As Boolean
    Private OptionFlag26 As Boolean
    Private OptionFlag27 As Boolean
    Private OptionFlag28 As Boolean
    Private OptionFlag29 As Boolean
    Private OptionFlag3 As Boolean
    Private OptionFlag30 As Boolean
    Private OptionFlag31 As Boolean
    Private OptionFlag32 As Boolean
    Private OptionFlag33 As Boolean
    Private OptionFlag34 As Boolean
    Private OptionFlag35 As Boolean
    Private OptionFlag36 As Boolean
    Private OptionFlag37 As Boolean
    Private OptionFlag38 As Boolean
    Private OptionFlag39 As Boolean
    Private OptionFlag4 As Boolean
    Private OptionFlag40 As Boolean
    Private OptionFlag41 As Boolean
    Private OptionFlag43 As Boolean
    Private OptionFlag44 As Boolean
    Private OptionFlag45 As Boolean
    Private OptionFlag46 As Boolean
    Private OptionFlag47 As Boolean
    Private OptionFlag48 As Boolean
    Private OptionFlag49 As Boolean
    Private OptionFlag5 As Boolean
    Private OptionFlag50 As Boolean
    Private OptionFlag51 As Boolean
    Private OptionFlag52 As Boolean
    Private OptionFlag53 As Boolean
    Private OptionFlag54 As Boolean
    Private OptionFlag55 As Boolean
    Private OptionFlag56 As Boolean
    Private OptionFlag57 As Boolean
    Private OptionFlag58 As Boolean
    Private OptionFlag59 As Boolean
    Private OptionFlag6 As Boolean
    Private OptionFlag60 As Boolean
    Private OptionFlag61 As Boolean
    Private OptionFlag62 As Boolean
    Private OptionFlag63 As Boolean
    Private OptionFlag64 As Boolean
    Private OptionFlag65 As Boolean
    Private OptionFlag66 As Boolean
    Private OptionFlag67 As Boolean
    Private OptionFlag68 As Boolean
    Private OptionFlag69 As Boolean
    Private OptionFlag7 As Boolean
    Private OptionFlag70 As Boolean
    Private OptionFlag8 As Boolean
    Private OptionFlag9 As Boolean
    Private overlay As Object
    Private overlayAlpha As Integer
    Private overlayChecked As Boolean
    Private overlayExists As Boolean
    Private overlayPath As String
    ' The instructions page is the selected entry's preview.
    Private Property OverlayRenderer As FrameRenderer
        Get
            Return previewRenderer
        End Get
        Set(ByVal value As FrameRenderer)
            previewRenderer = value
        End Set
    End Property
    Private PauseDuration(2) As Object
    Private PendingCommands As New List(Of PendingCommand)
    ' The rows and the selected row of the rating menu (state 25) are those of the menu drawn.
    Private Property PhotoListInformation As MenuEntry()
        Get
            Return MenuItems
        End Get
        Set(ByVal value As MenuEntry())
            MenuItems = value
        End Set
    End Property
    ' The selected row of the rating menu.
    Private Property PhotoListInformationT As Integer
        Get
            Return MenuIndex
        End Get
        Set(ByVal value As Integer)
            MenuIndex = value
        End Set
    End Property
    Private PhotoListInformationTime As Integer
    ' Play Alternate: the next launch runs AltExecutable with AltParameters.
    Private playAlternate As Boolean
    Private PhotoListLogoO As Integer
    Private PinballArcadeInterfaceX As Object
    Private PlayfieldLayout As Boolean
    Private playfieldRenderer As Object
    Private PlaylistEntries As PlaylistEntry()
    Private PlayMovieRealDMD As Threading.Thread
    ' The startup's request for the intro video, which state 4 reads under this name.
    Private ReadOnly Property playStartupVideo As Boolean
        Get
            Return bPlayStartupVideoTry
        End Get
    End Property
    ' The most-played filter AppPaths last applied.
    Private ReadOnly Property PopularOnly As Boolean
        Get
            Return CBool(ik)
        End Get
    End Property
    Private PreloadFadeFiles As Boolean
    Private PreloadMedia As Boolean
    Private previewAlpha As Integer
    Private previewBackground As Object
    Private previewBackgroundAlpha As Integer
    Private PreviewIndex As Integer
    Private previewRenderer As FrameRenderer
    Private previewVideo As Object
    Private PreviousSound As Object
    Private Processes As ProcessManager
    Private RatingFilter As Object
    Private ratingRenderer As Object
    ' The Ratings menu row shows with [Interface] ShowRatings, as amq holds it.
    Private ReadOnly Property RatingsEnabled As Boolean
        Get
            Return CBool(amq)
        End Get
    End Property
    Private RealDMDMovie As Object
    ' The last-played filter AppPaths last applied.
    Private ReadOnly Property RecentOnly As Boolean
        Get
            Return CBool(il)
        End Get
    End Property
    Private RecorderEncoder As Object
    Private RecordingCancelled As Boolean
    Private RECORDINGQUALITY As Integer
    Private RecordingSucceeded As Boolean
    Private refreshMedia As Boolean
    Private RegistryStore As RegistryAccess2
    Private reloadVideo As Boolean
    Private reloadWithOptions As Object
    Private RemoteActionPending As Boolean

    ' The main window draws its media and menus (the sub-screen windows read IsRenderActive).
    Private ReadOnly Property renderActive As Boolean
        Get
            Return IsRenderActive
        End Get
    End Property
    Private Renderers As FrameRenderer()

    ' The three video frame renderers as the slideshow and the video state name them.
    Private ReadOnly Property slideRenderers As FrameRenderer()
        Get
            Return Renderers
        End Get
    End Property

    Private ReadOnly Property videoFrames As FrameRenderer()
        Get
            Return Renderers
        End Get
    End Property
    Private renderFrame As Boolean
    Private RenderSizes As Size()
    Private RenderStateInfo As RenderState
    Private RepeatActive As Boolean
    ' The exit menu's restart is the restart the exit code runs.
    Private Property RestartOnExit As Boolean
        Get
            Return bRestartPC
        End Get
        Set(ByVal value As Boolean)
            bRestartPC = value
        End Set
    End Property
    ' The basic menu mode setting, as startup stores it in bBasicMenuMode.
    Private ReadOnly Property RestrictedMode As Boolean
        Get
            Return bBasicMenuMode
        End Get
    End Property
    Private RightEdgeLatched As Boolean
    Private rightFlipperChannel As Object
    Private rightFlipperSample As Object
    Private romMappings As RomMapping()
    Private sampleVolume As Object
    Private savedPriorityBoost As Object
    Private savedPriorityClass As Object
    Private SaverLayout As Boolean
    Private screensaverActive As Boolean
    Private screensaverDelay As Object
    Private screensaverEnabled As Object
    Private screensaverStream As Object
    Private screensaverTracks As Object() = {}
    Private ScreenShot As Boolean
    Private ScreenShotName As String
    Private ScriptSlots As ScriptSlot()
    Private ScrollActive As Boolean
    Private ScrollOffset As Integer
    Private ScrollPosition As Integer
    Private scrollTarget As Integer
    Private SearchActive As Boolean
    Private SearchIndex As Integer
    Private SearchText As String
    Private selectChannel As Object
    Private SelectedIndex As Integer

    ' The selected entry as the loading media and high-score code name it.
    Private ReadOnly Property CurrentGameIndex As Integer
        Get
            Return SelectedIndex
        End Get
    End Property

    Private ReadOnly Property SelectedGameIndex As Integer
        Get
            Return SelectedIndex
        End Get
    End Property
    Private SelectedIndex2 As Integer
    Private selectSample As Object
    Private SelectSound As Object
    Private SessionKey As String
    Private settingsChanged As Boolean
    Public SettingStore As SettingsStore
    Private shadowColor As Color
    Private showFrameOverlay As Object
    Private ShowGameLoadingMedia As Boolean
    Private showInfo As Boolean
    ' The exit menu's shutdown is the shutdown the exit code runs.
    Private Property ShutdownOnExit As Boolean
        Get
            Return bShutdownPC
        End Get
        Set(ByVal value As Boolean)
            bShutdownPC = value
        End Set
    End Property
    ' A remote shutdown, as the main loop's quit test reads it.
    Private Property ShutdownRequested As Boolean
        Get
            Return AppState.ShutdownRequested
        End Get
        Set(ByVal value As Boolean)
            AppState.ShutdownRequested = value
        End Set
    End Property
    Private shuttingDown As Boolean
    Private skipFrames3 As Boolean
    Private skipFrames4 As Boolean
    Private skipFrames5 As Boolean
    Private skipFrames6 As Boolean
    Private skipFrames7 As Boolean
    Private skipFrames8 As Boolean
    Private skipFrames9 As Boolean
    Private slideFrameReady As Boolean
    Private slideshowAction As Integer
    ' The sizes of the video frame renderers, as the slideshow names them.
    Private ReadOnly Property slideSizes As Size()
        Get
            Return RenderSizes
        End Get
    End Property
    Private soundBusy As Object
    Private StartTick As Integer
    Private startupHelper As Object
    Private statusMessage As Object
    Private statusState As Integer
    Private statusThread As Threading.Thread
    Public StopSearch As Boolean
    Private StopStreaming As Boolean
    Private strCPUName As Object
    Private StreamAborted As Boolean
    Private StreamQuality As Object
    Private StreamSessionId As String
    Private StreamSource As String
    Private StreamType As Object
    Private streamVolume As Object
    Private streamVolumeSetting As Object
    Private strFFMPEG As String
    Private strLg As Object
    Private strPartner As Object
    Private strPLAYSPECIFICMUSICTHEME As String
    Private strSelfRestart As Object
    Private strVPx_Filter_Company As String
    Private strVPx_Filter_Custom As String
    Private strVPx_Filter_FilterINI As String
    Private strVPx_Filter_Name As Object
    Private strVPx_Filter_System As String
    Private strVPx_Filter_Year As String
    Private subtitleRenderer As Object
    Private SuperTinyFont As Double
    Private suppressMusic As Boolean
    ' The system filter AppPaths last applied.
    Private ReadOnly Property SystemFilter As Object
        Get
            Return _lastSystemFilter
        End Get
    End Property
    ' The Systems menu row shows with [Interface] EnableSystemsList, as booSystemsListEnable holds it.
    Private ReadOnly Property SystemsMenuEnabled As Boolean
        Get
            Return booSystemsListEnable
        End Get
    End Property
    Private TableItems As TableItem()
    Public TableMode As Boolean
    Private TextAreaWidth As Object
    Private TextArray1 As String()
    Private TextArray2 As String()
    Private TextArray3 As String()
    Private TextBuffer As String()
    Private textColor As Color
    Private TextColourFavouriteMode As Color
    Private textFont As Object
    Private TextLines As TextLine()

    ' The notice lines, the menu text renderer and the menu's text row as the notice code names them.
    Private ReadOnly Property LoginTextList As TextLine()
        Get
            Return TextLines
        End Get
    End Property

    Private ReadOnly Property MODEL As Object
        Get
            Return textFont
        End Get
    End Property

    Private ReadOnly Property RowImage As MenuTheme
        Get
            Return theme
        End Get
    End Property
    Private TextShadowColourFavouriteMode As Color
    Private TextValue1 As String
    Private TextValue10 As String
    Private TextValue11 As String
    Private TextValue12 As String
    Private TextValue13 As String
    Private TextValue14 As String
    Private TextValue15 As String
    Private TextValue16 As String
    Private TextValue17 As String
    Private TextValue18 As String
    Private TextValue2 As String
    Private TextValue3 As String
    Private TextValue4 As String
    Private TextValue5 As String
    Private TextValue6 As String
    Private TextValue7 As String
    Private TextValue8 As String
    Private TextValue9 As String
    Private theme As New MenuTheme()
    Public ThemeSoundTick As Integer

    ' The online status session's thread, as the shutdown waits for it.
    Private ReadOnly Property ThreadAllowMultiple As Threading.Thread
        Get
            Return statusThread
        End Get
    End Property
    Private ThreadFilterINIs As Threading.Thread
    Private ThreadRemoteDisk As Threading.Thread
    Private tickerPosition As Integer
    Private tickerWidth As Object
    Private TickValue As Long
    Private TimeOffsetHours As Object
    Private TinyFont As Double
    Private titleRenderer As Object
    Private titleTextRenderer As Object
    Private TopEdgeLatched As Boolean
    Private TopperLayout As Boolean
    Private TopRatedOnly As Boolean
    Private underlayAlpha As Integer
    Private underlayChecked As Boolean
    Private underlayExists As Boolean
    Private underlayPath As String
    Private underlayRenderer As FrameRenderer
    Private updateAvailable As Boolean
    Private UploadStatistics As Boolean
    Private UpSound As Object
    Private UseIntroThemeAsVideoLoadingMedia As Object
    Private UserId As Object
    Private UseShapes As Boolean
    Private vCurBrowseRoot As String
    Private vDriveLst As Object()
    Private VideoCaptureCodec As String
    Private VideoCaptureCodecBackup As String
    Private VideoCaptureCRF As Integer
    Private VideoCaptureCRFLow As Integer
    Private VideoCodec As String = "libx264"
    Private videoLayout As Object
    Private videoLoading As Object
    Public VideoPlayer As NetVideoPlayer.CaptureVideoPlayer
    Private VideosLayout As Boolean
    Private VideosName As String

    ' The Visual Pinball folder, as the high-score lookup names it: its system's WorkingPath.
    Private ReadOnly Property visualPinballPath As String
        Get
            Return SettingStore.c("visualpinball", "WorkingPath")
        End Get
    End Property
    Private vLstIsDirty As Boolean
    Private WelcomeText As String

    ' The welcome text as the ticker draws it.
    Private Property tickerText As String
        Get
            Return WelcomeText
        End Get
        Set(ByVal value As String)
            WelcomeText = value
        End Set
    End Property
    Private WheelLayout As Boolean
    Private wheelRenderer As Object
    Private WindowHandle As Object
    Public WindowIsFullscreen As Boolean
    Private yearRenderer As Object

End Class
