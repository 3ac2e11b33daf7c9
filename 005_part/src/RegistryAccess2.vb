''' <summary>
''' The registry hives the front end reads and writes. RegistryRoots.a is the current user's hive.
''' </summary>
Public Class RegistryAccess2

    Public Enum RegistryRoots
        CurrentUser = 0
        a = 0
        LocalMachine = 1
    End Enum

End Class
