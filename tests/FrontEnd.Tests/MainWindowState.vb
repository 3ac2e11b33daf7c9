Imports System.Reflection
Imports System.Runtime.Serialization

''' <summary>
''' A main window without its constructor (which runs the whole front end), with the state that
''' the list and queue code read, and access to its private members.
''' </summary>
Friend Module MainWindowState

    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase

    Friend Function NewWindow(ByVal games As GameEntry()) As MainForm
        Dim window As MainForm = CType(FormatterServices.GetUninitializedObject(GetType(MainForm)), MainForm)
        SetField(window, "gameList", games)
        SetField(window, "PendingCommands", New List(Of PendingCommand)())
        SetField(window, "loadedListFiles", New List(Of String)())
        SetField(window, "SettingStore", New SettingsStore())
        Return window
    End Function

    Friend Sub SetField(ByVal window As MainForm, ByVal name As String, ByVal value As Object)
        GetType(MainForm).GetField(name, Members).SetValue(window, value)
    End Sub

    Friend Function GetField(ByVal window As MainForm, ByVal name As String) As Object
        Return GetType(MainForm).GetField(name, Members).GetValue(window)
    End Function

    Friend Function Invoke(ByVal window As MainForm, ByVal name As String, ParamArray args As Object()) As Object
        Return GetType(MainForm).GetMethod(name, Members).Invoke(window, args)
    End Function

    Friend Function Entry(ByVal gameName As String, ByVal systemName As String, ByVal groupName As String) As GameEntry
        Dim e As GameEntry = Nothing
        e.GameName = gameName
        e.Description = gameName
        e.SystemName = systemName
        e.GroupName = groupName
        Return e
    End Function

End Module
