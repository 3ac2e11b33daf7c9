''' <summary>
''' Converts a Keys code to the DirectInput scan code that the table player's settings store.
''' A key without a scan code gives 0.
''' </summary>
Public NotInheritable Class KeyCodeMapper

    Private Shared ReadOnly scanCodes As Dictionary(Of Keys, Integer) = BuildTable()

    Private Shared Function BuildTable() As Dictionary(Of Keys, Integer)
        Dim table As New Dictionary(Of Keys, Integer)
        ' Rows of the keyboard in scan-code order.
        Dim rows As String() = {"1234567890", "QWERTYUIOP", "ASDFGHJKL", "ZXCVBNM"}
        Dim firstCodes As Integer() = {2, 16, 30, 44}
        For row As Integer = 0 To rows.Length - 1
            For column As Integer = 0 To rows(row).Length - 1
                Dim character As Char = rows(row)(column)
                Dim key As Keys = If(Char.IsDigit(character), CType([Enum].Parse(GetType(Keys), "D" & character), Keys), CType([Enum].Parse(GetType(Keys), character), Keys))
                table(key) = firstCodes(row) + column
            Next
        Next
        For number As Integer = 1 To 10
            table(CType(Keys.F1 + number - 1, Keys)) = 58 + number
        Next
        Dim pairs As Object(,) = {
            {Keys.Escape, 1}, {Keys.OemMinus, 12}, {Keys.Oemplus, 13}, {Keys.Back, 14}, {Keys.Tab, 15},
            {Keys.OemOpenBrackets, 26}, {Keys.OemCloseBrackets, 27}, {Keys.Return, 28}, {Keys.ControlKey, 29},
            {Keys.LControlKey, 29}, {Keys.OemSemicolon, 39}, {Keys.OemQuotes, 40}, {Keys.Oemtilde, 41},
            {Keys.ShiftKey, 42}, {Keys.LShiftKey, 42}, {Keys.OemBackslash, 43}, {Keys.Oemcomma, 51},
            {Keys.OemPeriod, 52}, {Keys.OemQuestion, 53}, {Keys.RShiftKey, 54}, {Keys.Multiply, 55},
            {Keys.Menu, 56}, {Keys.LMenu, 56}, {Keys.Space, 57}, {Keys.CapsLock, 58}, {Keys.NumLock, 69},
            {Keys.Scroll, 70}, {Keys.NumPad7, 71}, {Keys.NumPad8, 72}, {Keys.NumPad9, 73}, {Keys.Subtract, 74},
            {Keys.NumPad4, 75}, {Keys.NumPad5, 76}, {Keys.NumPad6, 77}, {Keys.Add, 78}, {Keys.NumPad1, 79},
            {Keys.NumPad2, 80}, {Keys.NumPad3, 81}, {Keys.NumPad0, 82}, {Keys.Decimal, 83}, {Keys.F11, 87},
            {Keys.F12, 88}, {Keys.RControlKey, 157}, {Keys.Divide, 181}, {Keys.RMenu, 184}, {Keys.Home, 199},
            {Keys.Up, 200}, {Keys.PageUp, 201}, {Keys.Left, 203}, {Keys.Right, 205}, {Keys.End, 207},
            {Keys.Down, 208}, {Keys.PageDown, 209}, {Keys.Insert, 210}, {Keys.Delete, 211}}
        For index As Integer = 0 To pairs.GetLength(0) - 1
            table(CType(pairs(index, 0), Keys)) = CInt(pairs(index, 1))
        Next
        Return table
    End Function

    Public Shared Function a(ByVal key As Keys) As Integer
        Dim code As Integer
        If scanCodes.TryGetValue(key, code) Then Return code
        Return 0
    End Function

End Class
