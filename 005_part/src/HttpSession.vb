Imports System.Net

''' <summary>
''' A web client whose requests time out after the given number of milliseconds. Requests to the
''' online service and its publish address go to its stand-in, OnlineService.
''' </summary>
Public Class HttpSession
    Inherits WebClient

    Private ReadOnly timeout As Integer

    Shared Sub New()
        WebRequest.RegisterPrefix(OnlineService.Address, New OnlineService())
        WebRequest.RegisterPrefix(OnlineService.PublishAddress, New OnlineService())
    End Sub

    Public Sub New(ByVal timeout As Integer)
        Me.timeout = timeout
    End Sub

    Protected Overrides Function GetWebRequest(ByVal address As Uri) As WebRequest
        Dim request As WebRequest = MyBase.GetWebRequest(address)
        request.Timeout = timeout
        Return request
    End Function

End Class
