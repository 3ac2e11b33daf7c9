''' <summary>
''' One file or folder of a media browser list: its path, kind ("media", "videos" ...),
''' the title shown and the keys it is sorted by.
''' </summary>
Public Structure MediaFileEntry

    Public FullPath As String
    Public Kind As String
    Public DisplayName As String
    Public SortName As String
    Public SortOrder As String
    Public FolderName As String
    Public ParentPath As String

    Public Property FilePath As String
        Get
            Return FullPath
        End Get
        Set(ByVal value As String)
            FullPath = value
        End Set
    End Property

    Public Property MediaType As String
        Get
            Return Kind
        End Get
        Set(ByVal value As String)
            Kind = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return DisplayName
        End Get
        Set(ByVal value As String)
            DisplayName = value
        End Set
    End Property

End Structure
