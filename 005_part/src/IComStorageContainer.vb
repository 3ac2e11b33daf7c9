Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices

''' <summary>
''' COM interface reached through IUnknown. Its methods are bound by position, so their order and
''' count must not change.
''' </summary>
<Guid("0000000b-0000-0000-C000-000000000046")>
<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Friend Interface IComStorageContainer

    ''' <summary>
    ''' PreserveSig returns each HRESULT as an Integer instead of throwing, so callers must treat
    ''' negative values as failure. LPWStr passes names as UTF-16.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function CreateStreamEntry(<[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <[In]()> ByVal mode As Integer, <[In]()> ByVal reserved1 As Integer, <[In]()> ByVal reserved2 As Integer, <Out()> ByRef stream As ComTypes.IStream) As Integer

    ''' <summary>
    ''' Unlike CreateStreamEntry, the second argument here is a pointer-sized IntPtr and mode comes
    ''' third, so the argument order is fixed by position and cannot be made to match the create
    ''' call.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function OpenStreamEntry(<[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <[In]()> ByVal reserved1 As IntPtr, <[In]()> ByVal mode As Integer, <[In]()> ByVal reserved2 As Integer, <Out()> ByRef stream As ComTypes.IStream) As Integer

    ''' <summary>
    ''' The out parameter is typed as this same interface, so a returned child storage can be driven
    ''' through these same methods without any further cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function CreateSubStorage(<[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <[In]()> ByVal mode As Integer, <[In]()> ByVal reserved1 As Integer, <[In]()> ByVal reserved2 As Integer, <Out()> ByRef storage As IComStorageContainer) As Integer

    ''' <summary>
    ''' priority is an interface reference, so passing Nothing marshals as a null pointer rather
    ''' than as an object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function OpenSubStorage(<[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <[In]()> ByVal priority As IComStorageContainer, <[In]()> ByVal mode As Integer, <[In]()> ByVal exclude As Integer, <[In]()> ByVal reserved As Integer, <Out()> ByRef storage As IComStorageContainer) As Integer

    ''' <summary>
    ''' LPArray marshaling sends no length, so excludeCount has to be passed separately; each
    ''' excludeNames element becomes its own UTF-16 string pointer.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function CopyEntriesTo(<[In]()> ByVal excludeCount As Integer, <[In](), MarshalAs(UnmanagedType.LPArray)> ByVal excludeIids As Guid(), <[In](), MarshalAs(UnmanagedType.LPArray, ArraySubType:=UnmanagedType.LPWStr)> ByVal excludeNames As String(), <[In]()> ByVal destination As IComStorageContainer) As Integer

    ''' <summary>
    ''' destination is another instance of this interface, so an entry can go to any storage that
    ''' implements the same contract.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function MoveEntryTo(<[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <[In]()> ByVal destination As IComStorageContainer, <[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal newName As String, <[In]()> ByVal flags As Integer) As Integer

    ''' <summary>
    ''' commitFlags passes through unchanged as a raw Integer, and because PreserveSig is set, a
    ''' failed commit shows up only as a negative return value.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function CommitChanges(<[In]()> ByVal commitFlags As Integer) As Integer

    ''' <summary>
    ''' There are no arguments to pass, so the returned HRESULT is the only sign of whether the call
    ''' succeeded.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function RollbackChanges() As Integer

    ''' <summary>
    ''' The enumerator comes back as a plain Object, and the caller casts it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function EnumerateEntries(<[In]()> ByVal reserved1 As Integer, <[In]()> ByVal reserved2 As IntPtr, <[In]()> ByVal reserved3 As Integer, <Out(), MarshalAs(UnmanagedType.Interface)> ByRef enumerator As Object) As Integer

    ''' <summary>
    ''' The entry is identified by its name alone, which is marshaled as a UTF-16 string pointer.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function RemoveEntry(<[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal name As String) As Integer

    ''' <summary>
    ''' Both the old name and the new name are marshaled as separate UTF-16 string pointers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function RenameEntry(<[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal oldName As String, <[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal newName As String) As Integer

    ''' <summary>
    ''' Because each FILETIME is ByRef, it goes by address rather than by value, so all three
    ''' arguments must be variables and not expressions.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function SetEntryTimes(<[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <[In]()> ByRef created As ComTypes.FILETIME, <[In]()> ByRef accessed As ComTypes.FILETIME, <[In]()> ByRef modified As ComTypes.FILETIME) As Integer

    ''' <summary>
    ''' LPStruct passes the Guid as a pointer to it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function SetEntryClass(<[In](), MarshalAs(UnmanagedType.LPStruct)> ByVal classId As Guid) As Integer

    ''' <summary>
    ''' Both values are plain Integers passed by value, and neither one is checked on the managed
    ''' side.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function SetEntryFlags(<[In]()> ByVal stateBits As Integer, <[In]()> ByVal mask As Integer) As Integer

    ''' <summary>
    ''' stats is filled through a ByRef Out parameter, so read it only after confirming that the
    ''' returned HRESULT is non-negative.
    ''' </summary>
    <MethodImpl(MethodImplOptions.PreserveSig)>
    Function ReadEntryStats(<Out()> ByRef stats As ComTypes.STATSTG, <[In]()> ByVal statFlags As Integer) As Integer

End Interface
