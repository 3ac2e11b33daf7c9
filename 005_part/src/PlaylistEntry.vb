''' <summary>
''' One entry of the attract-mode playlist.
''' </summary>
Public Class PlaylistEntry
End Class
