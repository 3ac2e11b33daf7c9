Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading.Tasks

''' <summary>
''' Stand-in for the online service that the status session posts to. The service can't be had
''' here, so HttpSession hands it every request to the service's address and to its publish address
''' (where the remote app's viewer uploads media) and nothing leaves the machine. Each post is
''' accepted with "ok||1||0" (the session's number 1, time offset 0 hours,
''' no remote command); the last post is kept in LastRequest.
''' </summary>
Public Class OnlineService
    Implements IWebRequestCreate

    Public Const Address As String = "https://online.example/"
    Public Const PublishAddress As String = "https://publish-host.example/"
    Public Shared LastRequest As String = ""

    Public Function Create(ByVal uri As Uri) As WebRequest Implements IWebRequestCreate.Create
        Return New Request(uri)
    End Function

    Private Class Request
        Inherits WebRequest

        Private ReadOnly address As Uri
        Private ReadOnly body As New MemoryStream()

        Public Sub New(ByVal address As Uri)
            Me.address = address
        End Sub

        Public Overrides Property Method As String = "GET"
        Public Overrides Property Headers As New WebHeaderCollection()
        Public Overrides Property ContentType As String
        Public Overrides Property ContentLength As Long
        Public Overrides Property Timeout As Integer
        Public Overrides Property Credentials As ICredentials
        Public Overrides Property Proxy As IWebProxy
        Public Overrides Property PreAuthenticate As Boolean

        Public Overrides ReadOnly Property RequestUri As Uri
            Get
                Return address
            End Get
        End Property

        Public Overrides Function GetRequestStream() As Stream
            Return body
        End Function

        Public Overrides Function BeginGetRequestStream(ByVal callback As AsyncCallback, ByVal state As Object) As IAsyncResult
            Return Done(callback, state)
        End Function

        Public Overrides Function EndGetRequestStream(ByVal result As IAsyncResult) As Stream
            Return body
        End Function

        Public Overrides Function GetResponse() As WebResponse
            LastRequest = Encoding.UTF8.GetString(body.ToArray())
            Return New Response(address, "ok||1||0")
        End Function

        Public Overrides Function BeginGetResponse(ByVal callback As AsyncCallback, ByVal state As Object) As IAsyncResult
            Return Done(callback, state)
        End Function

        Public Overrides Function EndGetResponse(ByVal result As IAsyncResult) As WebResponse
            Return GetResponse()
        End Function

        Public Overrides Sub Abort()
        End Sub

        Private Shared Function Done(ByVal callback As AsyncCallback, ByVal state As Object) As IAsyncResult
            Dim source As New TaskCompletionSource(Of Object)(state)
            source.SetResult(Nothing)
            If callback IsNot Nothing Then Task.Run(Sub() callback(source.Task))
            Return source.Task
        End Function
    End Class

    Private Class Response
        Inherits WebResponse

        Private ReadOnly address As Uri
        Private ReadOnly data As Byte()

        Public Sub New(ByVal address As Uri, ByVal text As String)
            Me.address = address
            data = Encoding.UTF8.GetBytes(text)
        End Sub

        Public Overrides ReadOnly Property Headers As WebHeaderCollection = New WebHeaderCollection()
        Public Overrides Property ContentType As String = "text/plain; charset=utf-8"

        Public Overrides Property ContentLength As Long
            Get
                Return data.Length
            End Get
            Set(ByVal value As Long)
            End Set
        End Property

        Public Overrides ReadOnly Property ResponseUri As Uri
            Get
                Return address
            End Get
        End Property

        Public Overrides Function GetResponseStream() As Stream
            Return New MemoryStream(data, False)
        End Function
    End Class

End Class
