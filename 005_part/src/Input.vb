''' <summary>
''' The plug-in side of input: the key-change flags of the current frame, the settings handed to
''' plug-ins, and the requests plug-ins can make. The plug-in calls for key events and requests
''' are not part of the plug-in contract Config uses, so Dispatch hands nothing on and no request is set.
''' </summary>
Public NotInheritable Class Input

    ''' <summary>Requests a plug-in can make.</summary>
    Public Enum InputKey
        MenuKey
        Screensaver
    End Enum

    ''' <summary>What plug-ins are told about the front end.</summary>
    Public Class PluginSettings
        ' Settings file.
        Public c As String = ""
        ' Rotated playfield width and height, rotation, windowed flag and playfield monitor.
        Public j As Integer
        Public k As Integer
        Public l As Integer
        Public m As Boolean
        Public n As Integer
        ' Monitors of the BackGlass, DMD and Topper.
        Public o As Integer
        Public p As Integer
        Public ae As Integer
    End Class

    Public Shared e As New PluginSettings

    ' Set by InputState.Poll when a key went down or up this frame.
    Public Shared KeyDownPending As Boolean
    Public Shared KeyUpPending As Boolean

    ''' <summary>Hands the key and button states to the loaded plug-ins.</summary>
    Public Shared Sub Dispatch(ByVal keyStates As Boolean(), ByVal buttonStates As Boolean(), ByVal gameState As Integer)
    End Sub

    ''' <summary>MenuKey: a key went down this frame, which ends attract mode.</summary>
    Public Shared Function IsPressed(ByVal key As InputKey) As Boolean
        Return key = InputKey.MenuKey AndAlso KeyDownPending
    End Function

    ''' <summary>Screensaver: no plug-in holds attract mode back.</summary>
    Public Shared Function IsEnabled(ByVal key As InputKey) As Boolean
        Return key = InputKey.Screensaver
    End Function

    ''' <summary>True when a plug-in drives the DMD itself.</summary>
    Public Shared Function b() As Boolean
        Return False
    End Function

    Public Shared Sub Cleanup()
    End Sub

    Public Shared Sub Release()
    End Sub

End Class
