''' <summary>
''' The display options the windows read from the main window's LaunchFlags: the rotation, a
''' left rotation, whether the current screen resolution is kept, pillarboxed backglass video and
''' the small screenshot windows. Nothing sets them, so the windows see the defaults.
''' </summary>
Public Structure LaunchOptions
    Public Rotation As Integer
    Public RotateLeft As Boolean
    Public UseCurrentResolution As Boolean
    Public UsePillarbox As Boolean
    Public WindowScreenshot As Boolean
End Structure
