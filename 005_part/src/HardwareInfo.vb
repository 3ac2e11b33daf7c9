''' <summary>
''' The machine's processor, memory (in megabytes), screens and graphics adapters, as the
''' hardware detection finds them and the status upload reports them.
''' </summary>
Public NotInheritable Class HardwareInfo

    Public Shared CpuName As String = ""
    Public Shared MemorySize As Integer
    Public Shared DisplayCount As Integer
    Public Shared GpuNames As String() = New String() {}

End Class
