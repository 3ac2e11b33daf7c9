''' <summary>
''' One line of a menu: the caption shown and the command it runs. Title and Value,
''' and Name and GetOut of the information menu, read the same fields.
''' </summary>
Public Structure MenuEntry

    Public Caption As String
    Public Command As String
    ' A mark drawn beside the caption ("X" for the current choice).
    Public Displayed As String

    Public Property Title As String
        Get
            Return Caption
        End Get
        Set(ByVal value As String)
            Caption = value
        End Set
    End Property

    Public Property Value As String
        Get
            Return Command
        End Get
        Set(ByVal value As String)
            Command = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return Caption
        End Get
        Set(ByVal value As String)
            Caption = value
        End Set
    End Property

    Public Property GetOut As String
        Get
            Return Command
        End Get
        Set(ByVal value As String)
            Command = value
        End Set
    End Property

End Structure
