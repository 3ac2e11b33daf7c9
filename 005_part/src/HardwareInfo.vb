''' <summary>
''' The machine's processor, memory, screens and graphics adapters, as the status upload reports
''' them.
''' </summary>
Public NotInheritable Class HardwareInfo

    Public Shared ReadOnly Property CpuName As String
        Get
            Return If(Environment.GetEnvironmentVariable("PROCESSOR_IDENTIFIER"), "")
        End Get
    End Property

    ''' <summary>Installed memory in megabytes.</summary>
    Public Shared ReadOnly Property MemorySize As Long
        Get
            Return CLng(StringHelper.o() \ (1024UL * 1024UL))
        End Get
    End Property

    Public Shared ReadOnly Property DisplayCount As Integer
        Get
            Return Screen.AllScreens.Length
        End Get
    End Property

    Public Shared ReadOnly Property GpuNames As String()
        Get
            Dim names As New List(Of String)
            Using direct3D As New SharpDX.Direct3D9.Direct3D()
                For Each adapter As SharpDX.Direct3D9.AdapterInformation In direct3D.Adapters
                    names.Add(adapter.Details.Description)
                Next
            End Using
            Return names.ToArray()
        End Get
    End Property

End Class
