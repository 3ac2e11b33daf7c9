''' <summary>
''' One file or folder of a media browser list: its path, kind ("media", "videos" ...),
''' the title shown and the keys it is sorted by. The sort reads the named fields as c, r, g, m, t, n and e.
''' </summary>
Public Structure MediaFileEntry

    Public FullPath As String
    Public Kind As String
    Public DisplayName As String
    Public SortName As String
    Public SortOrder As String
    Public FolderName As String
    Public ParentPath As String
    ' Further columns of a record, kept in order when the list is sorted.
    Public a As Integer
    Public b As String
    Public d As String
    Public f As String
    Public h As Integer
    Public i As Integer
    Public j As String
    Public o As String
    Public p As String
    Public q As String
    Public w As Integer
    Public x As String
    Public k As Integer
    Public l As Integer
    Public s As Integer
    Public u As Integer
    Public aa As Integer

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

    Public Property c As String
        Get
            Return FullPath
        End Get
        Set(ByVal value As String)
            FullPath = value
        End Set
    End Property

    Public Property r As String
        Get
            Return SortOrder
        End Get
        Set(ByVal value As String)
            SortOrder = value
        End Set
    End Property

    Public Property g As String
        Get
            Return SortName
        End Get
        Set(ByVal value As String)
            SortName = value
        End Set
    End Property

    Public Property m As String
        Get
            Return DisplayName
        End Get
        Set(ByVal value As String)
            DisplayName = value
        End Set
    End Property

    Public Property t As String
        Get
            Return Kind
        End Get
        Set(ByVal value As String)
            Kind = value
        End Set
    End Property

    Public Property n As String
        Get
            Return FolderName
        End Get
        Set(ByVal value As String)
            FolderName = value
        End Set
    End Property

    Public Property e As String
        Get
            Return ParentPath
        End Get
        Set(ByVal value As String)
            ParentPath = value
        End Set
    End Property

End Structure
