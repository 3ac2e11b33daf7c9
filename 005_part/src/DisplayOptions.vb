''' <summary>
''' The main window as the other windows reach it, and the video playback choices read from
''' [Display].
''' </summary>
Public NotInheritable Class DisplayOptions

    Public Shared frmMain As MainForm

    Public Shared Property AppSettings As MainForm
        Get
            Return frmMain
        End Get
        Set(ByVal value As MainForm)
            frmMain = value
        End Set
    End Property

    Public Shared bUseMediaFoundation As Boolean
    Public Shared bUseMcis As Boolean
    Public Shared bUseMpc As Boolean
    Public Shared RotateVideo As Boolean
    Public Shared MiniDmdRunning As Boolean
    Public Shared HasBackground As Boolean
    Public Shared IsPlaying As Boolean

End Class
