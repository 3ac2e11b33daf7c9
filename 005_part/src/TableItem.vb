''' <summary>
''' One table of the table list.
''' </summary>
Public Class TableItem
End Class
