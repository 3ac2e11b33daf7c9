Imports KeyCode = System.Windows.Forms.Keys

''' <summary>
''' Keyboard input of the front end. Key messages of every window of the program are collected as
''' they arrive; Poll takes a snapshot once a frame, and the checks compare it with the snapshot
''' before, so a press counts once. The keys of each action come from [Input] in the settings file.
''' </summary>
Public NotInheritable Class InputState

    ''' <summary>
    ''' The key of each action, as a Keys code. SetKeyboardControls reads each field from the
    ''' [Input] key of its name with "Key" added (MoveNextKey, SelectItemKey ...).
    ''' </summary>
    Public NotInheritable Class KeyAction
        Public Shared MovePrevious As KeyCode = KeyCode.Left
        Public Shared MoveNext As KeyCode = KeyCode.Right
        Public Shared JumpPrevious As KeyCode = KeyCode.PageUp
        Public Shared JumpNext As KeyCode = KeyCode.PageDown
        Public Shared SelectItem As KeyCode = KeyCode.Return
        Public Shared Launch As KeyCode = KeyCode.D1
        Public Shared ExitMenu As KeyCode = KeyCode.Escape
        Public Shared [Exit] As KeyCode = KeyCode.Q
        Public Shared Instructions As KeyCode = KeyCode.I
        Public Shared Rotate As KeyCode = KeyCode.R
        Public Shared VolumeUp As KeyCode = KeyCode.Add
        Public Shared VolumeDown As KeyCode = KeyCode.Subtract
        Public Shared Data As KeyCode = KeyCode.D
        ' Keys handed to the table player: exit game, left and right flipper, start game, add
        ' credit, plunger, and four more.
        Public Shared i As KeyCode = KeyCode.Escape
        Public Shared a As KeyCode = KeyCode.ShiftKey
        Public Shared b As KeyCode = KeyCode.RShiftKey
        Public Shared f As KeyCode = KeyCode.D1
        Public Shared p As KeyCode = KeyCode.D5
        Public Shared q As KeyCode = KeyCode.Return
        Public Shared c As KeyCode = KeyCode.None
        Public Shared d As KeyCode = KeyCode.None
        Public Shared n As KeyCode = KeyCode.None
        Public Shared o As KeyCode = KeyCode.None

        ' The menus name some of the same keys differently; Left turns the display in state 25.
        Public Shared ReadOnly Property Left As KeyCode
            Get
                Return Rotate
            End Get
        End Property

        Public Shared ReadOnly Property Up As KeyCode
            Get
                Return MovePrevious
            End Get
        End Property

        Public Shared ReadOnly Property Down As KeyCode
            Get
                Return MoveNext
            End Get
        End Property

        Public Shared ReadOnly Property Enter As KeyCode
            Get
                Return SelectItem
            End Get
        End Property

        Public Shared ReadOnly Property Execute As KeyCode
            Get
                Return Launch
            End Get
        End Property

        Public Shared ReadOnly Property Cancel As KeyCode
            Get
                Return ExitMenu
            End Get
        End Property

        Public Shared ReadOnly Property VolUp As KeyCode
            Get
                Return VolumeUp
            End Get
        End Property

        Public Shared ReadOnly Property VolDown As KeyCode
            Get
                Return VolumeDown
            End Get
        End Property
    End Class

    ''' <summary>Collects key-down and key-up messages of every window of the program.</summary>
    Private Class KeyMessageFilter
        Implements IMessageFilter

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            Select Case m.Msg
                Case &H100, &H104
                    SetKey(m.WParam.ToInt32(), True)
                Case &H101, &H105
                    SetKey(m.WParam.ToInt32(), False)
                Case &H201, &H204
                    ' The left and right mouse buttons count as Keys.LButton and Keys.RButton.
                    SetKey(If(m.Msg = &H201, 1, 2), True)
                Case &H202, &H205
                    SetKey(If(m.Msg = &H202, 1, 2), False)
            End Select
            Return False
        End Function
    End Class

    ' Key states as the last Poll saw them; the program may replace or clear the array.
    Public Shared Keys As Boolean() = New Boolean(255) {}
    Public Shared IsInTableChoose As Boolean
    Public Shared bCheckstartTime As Boolean

    Private Shared ReadOnly liveKeys As Boolean() = New Boolean(255) {}
    ' Keys that went down since the last snapshot, so a tap between two frames still counts.
    Private Shared ReadOnly pressedKeys As Boolean() = New Boolean(255) {}
    Private Shared previousKeys As Boolean() = New Boolean(255) {}
    Private Shared filter As KeyMessageFilter

    Private Shared Sub SetKey(ByVal code As Integer, ByVal down As Boolean)
        If code < 0 OrElse code > 255 Then Return
        SyncLock liveKeys
            liveKeys(code) = down
            If down Then pressedKeys(code) = True
        End SyncLock
    End Sub

    Private Shared Sub OnKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        SetKey(e.KeyValue, True)
    End Sub

    Private Shared Sub OnKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        SetKey(e.KeyValue, False)
    End Sub

    ''' <summary>
    ''' Starts collecting keys from the open windows and reads the key of each action from [Input].
    ''' </summary>
    Public Shared Sub SetKeyboardControls()
        If filter Is Nothing Then
            filter = New KeyMessageFilter
            Application.AddMessageFilter(filter)
            For Each window As Form In Application.OpenForms
                window.KeyPreview = True
                AddHandler window.KeyDown, AddressOf OnKeyDown
                AddHandler window.KeyUp, AddressOf OnKeyUp
            Next
        End If
        Dim settings As New IniFile3(SettingsStore.FilePath)
        settings.GetKeys("Input", "MovePreviousKey", KeyAction.MovePrevious)
        settings.GetKeys("Input", "MoveNextKey", KeyAction.MoveNext)
        settings.GetKeys("Input", "JumpPreviousKey", KeyAction.JumpPrevious)
        settings.GetKeys("Input", "JumpNextKey", KeyAction.JumpNext)
        settings.GetKeys("Input", "SelectItemKey", KeyAction.SelectItem)
        settings.GetKeys("Input", "LaunchKey", KeyAction.Launch)
        settings.GetKeys("Input", "ExitMenuKey", KeyAction.ExitMenu)
        settings.GetKeys("Input", "ExitKey", KeyAction.Exit)
        settings.GetKeys("Input", "InstructionsKey", KeyAction.Instructions)
        settings.GetKeys("Input", "RotateKey", KeyAction.Rotate)
        settings.GetKeys("Input", "VolumeUpKey", KeyAction.VolumeUp)
        settings.GetKeys("Input", "VolumeDownKey", KeyAction.VolumeDown)
        settings.GetKeys("Input", "DataKey", KeyAction.Data)
        settings.GetKeys("Input", "ExitGameKey", KeyAction.i)
        settings.GetKeys("Input", "LFlipKey", KeyAction.a)
        settings.GetKeys("Input", "RFlipKey", KeyAction.b)
        settings.GetKeys("Input", "StartGameKey", KeyAction.f)
        settings.GetKeys("Input", "AddCreditKey", KeyAction.p)
        settings.GetKeys("Input", "PlungerKey", KeyAction.q)
    End Sub

    ''' <summary>A key code as stored in the settings file; the file holds Keys codes.</summary>
    Public Shared Function ConvertToLng(ByVal keyCode As Integer) As Integer
        Return keyCode
    End Function

    ''' <summary>Takes this frame's snapshot and flags key changes for the plug-ins.</summary>
    Public Shared Sub Poll()
        If Keys Is Nothing OrElse Keys.Length < 256 Then Keys = New Boolean(255) {}
        previousKeys = CType(Keys.Clone(), Boolean())
        SyncLock liveKeys
            For code As Integer = 0 To 255
                Keys(code) = liveKeys(code) OrElse pressedKeys(code)
                pressedKeys(code) = False
            Next
        End SyncLock
        For code As Integer = 0 To 255
            If Keys(code) AndAlso Not previousKeys(code) Then Input.KeyDownPending = True
            If previousKeys(code) AndAlso Not Keys(code) Then Input.KeyUpPending = True
        Next
    End Sub

    Private Shared Function IsDown(ByVal key As KeyCode) As Boolean
        Dim code As Integer = CInt(key) And &HFF
        Return key <> KeyCode.None AndAlso Keys IsNot Nothing AndAlso code < Keys.Length AndAlso Keys(code)
    End Function

    Private Shared Function WasUp(ByVal key As KeyCode) As Boolean
        Dim code As Integer = CInt(key) And &HFF
        Return previousKeys Is Nothing OrElse code >= previousKeys.Length OrElse Not previousKeys(code)
    End Function

    ''' <summary>True when the key went down since the last snapshot.</summary>
    Public Shared Function IsPressed(ByVal key As KeyCode) As Boolean
        Return IsDown(key) AndAlso WasUp(key)
    End Function

    ''' <summary>As IsPressed, but the press is taken: later checks in the same frame no longer see it.</summary>
    Public Shared Function WasPressed(ByVal key As KeyCode) As Boolean
        If Not IsPressed(key) Then Return False
        previousKeys(CInt(key) And &HFF) = True
        Return True
    End Function

    Public Shared Function KeyBoard(ByVal key As KeyCode) As Boolean
        Return IsPressed(key)
    End Function

    Public Shared Function WasKeyPressed(ByVal key As KeyCode) As Integer
        Return If(IsPressed(key), 1, 0)
    End Function

    ''' <summary>Non-zero while the key is held.</summary>
    Public Shared Function GetState(ByVal key As KeyCode) As Integer
        Return If(IsDown(key), 1, 0)
    End Function

    ''' <summary>True while any key is held.</summary>
    Public Shared Function AnyInput() As Boolean
        If Keys Is Nothing Then Return False
        Return Array.IndexOf(Keys, True) >= 0
    End Function

    ''' <summary>True while a mouse button (a touch on a touch screen) is held.</summary>
    Public Shared Function EdgeInputEnabled() As Boolean
        Return Control.MouseButtons <> MouseButtons.None
    End Function

    Public Shared Function IsMouseDown() As Boolean
        Return EdgeInputEnabled()
    End Function

End Class
