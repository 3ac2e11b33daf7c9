''' <summary>
''' One line of the ROM find list: the emulator a table runs on and the ROM it uses.
''' </summary>
Public Structure RomMapping
    Public Emulator As String
    Public Rom As String
End Structure
