''' <summary>
''' One slot of the script list.
''' </summary>
Public Class ScriptSlot
End Class
