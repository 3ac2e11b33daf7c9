''' <summary>
''' A group of tables read from a file in Databases\Groups: the file, the group's name, and the
''' tables it lists.
''' </summary>
Public Structure GroupInfo
    Public a As String
    Public b As String
    Public c As DatabaseRef()
End Structure
