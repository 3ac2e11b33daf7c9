''' <summary>
''' Stand-in for the proxy of the online service's login web service. No such service can be had
''' here; the values it hands out are empty.
''' </summary>
Public Class MediaPlayer

    Public LoginInput As String = ""
    Public a As String = ""

End Class
