Imports System.Reflection

''' <summary>
''' The loaded plug-ins. A plug-in is a .NET assembly in the PlugIns folder; its first public class
''' with an Initialize method is created, asked for its Name, Version, Author and PluginVersion
''' properties, and initialised with the front end's version and the plug-in's path.
''' </summary>
Public NotInheritable Class Config

    Public Shared Plugins As Object() = New Object() {}
    Public Shared PluginVersions As Double() = New Double() {}

    ''' <summary>Creates the plug-in object of the assembly; False when there is none.</summary>
    Public Shared Function LoadPlugin(ByVal path As String, ByRef instance As Object) As Boolean
        Try
            For Each candidate As Type In Assembly.LoadFrom(path).GetExportedTypes()
                If candidate.IsClass AndAlso Not candidate.IsAbstract AndAlso candidate.GetMethod("Initialize") IsNot Nothing Then
                    instance = Activator.CreateInstance(candidate)
                    Return True
                End If
            Next
        Catch ex As Exception
        End Try
        Return False
    End Function

    Public Shared Function GetPluginProperty(ByVal plugin As Object, ByVal name As String) As Object
        Return CallByName(plugin, name, CallType.Get)
    End Function

    Public Shared Function InitializePlugin(ByVal plugin As Object, ByVal version As String, ByVal path As String) As Boolean
        Return CBool(CallByName(plugin, "Initialize", CallType.Method, version, path))
    End Function

End Class
