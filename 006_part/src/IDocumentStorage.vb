' Declares a COM structured-storage interface for creating, opening, copying, moving, renaming and
' deleting the streams and nested storages of a compound document. Every method carries
' PreserveSig, so the native HRESULT comes back as the Integer result instead of being thrown.
' Callers must therefore test that result before using any Out argument.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

''' <summary>
''' As an IUnknown-based interface it is called by slot position, so the member order must match the
''' native interface exactly; reordering, inserting or removing a member sends calls to the wrong
''' native function.
''' </summary>
<GuidAttribute("0000000b-0000-0000-C000-000000000046")> <InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)> Friend Interface IDocumentStorage
    ''' <summary>
    ''' Names marshal as null-terminated UTF-16 strings, and mode is handed to the native side
    ''' unchanged.
    ''' </summary>
    <PreserveSig()> Function CreateStream(<InAttribute()> <MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <InAttribute()> ByVal mode As Integer, <InAttribute()> ByVal reserved1 As Integer, <InAttribute()> ByVal reserved2 As Integer, <Out()> ByRef stream As IStream) As Integer
    <PreserveSig()> Function OpenStream(<InAttribute()> <MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <InAttribute()> ByVal reserved1 As IntPtr, <InAttribute()> ByVal mode As Integer, <InAttribute()> ByVal reserved2 As Integer, <Out()> ByRef stream As IStream) As Integer
    <PreserveSig()> Function CreateStorage(<InAttribute()> <MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <InAttribute()> ByVal mode As Integer, <InAttribute()> ByVal reserved1 As Integer, <InAttribute()> ByVal reserved2 As Integer, <Out()> ByRef storage As IDocumentStorage) As Integer
    <PreserveSig()> Function OpenStorage(<InAttribute()> <MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <InAttribute()> ByVal priority As IDocumentStorage, <InAttribute()> ByVal mode As Integer, <InAttribute()> ByVal exclude As Integer, <InAttribute()> ByVal reserved As Integer, <Out()> ByRef storage As IDocumentStorage) As Integer
    ''' <summary>
    ''' Excluded names marshal as an array of UTF-16 string pointers, and excludeCount is passed
    ''' alongside the arrays so the native side knows how many entries to read.
    ''' </summary>
    <PreserveSig()> Function CopyTo(<InAttribute()> ByVal excludeCount As Integer, <InAttribute()> <MarshalAs(UnmanagedType.LPArray)> ByVal excludeIds As Guid(), <InAttribute()> <MarshalAs(UnmanagedType.LPArray, ArraySubType:=UnmanagedType.LPWStr)> ByVal excludeNames As String(), <InAttribute()> ByVal destination As IDocumentStorage) As Integer
    <PreserveSig()> Function MoveElementTo(<InAttribute()> <MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <InAttribute()> ByVal destination As IDocumentStorage, <InAttribute()> <MarshalAs(UnmanagedType.LPWStr)> ByVal newName As String, <InAttribute()> ByVal flags As Integer) As Integer
    <PreserveSig()> Function Commit(<InAttribute()> ByVal commitFlags As Integer) As Integer
    <PreserveSig()> Function Revert() As Integer
    ''' <summary>
    ''' The enumerator arrives as a plain interface Object, which the caller must cast to the
    ''' interface it expects.
    ''' </summary>
    <PreserveSig()> Function EnumElements(<InAttribute()> ByVal reserved1 As Integer, <InAttribute()> ByVal reserved2 As IntPtr, <InAttribute()> ByVal reserved3 As Integer, <Out()> <MarshalAs(UnmanagedType.Interface)> ByRef enumerator As Object) As Integer
    <PreserveSig()> Function DestroyElement(<InAttribute()> <MarshalAs(UnmanagedType.LPWStr)> ByVal name As String) As Integer
    <PreserveSig()> Function RenameElement(<InAttribute()> <MarshalAs(UnmanagedType.LPWStr)> ByVal oldName As String, <InAttribute()> <MarshalAs(UnmanagedType.LPWStr)> ByVal newName As String) As Integer
    <PreserveSig()> Function SetElementTimes(<InAttribute()> <MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <InAttribute()> ByRef created As FILETIME, <InAttribute()> ByRef accessed As FILETIME, <InAttribute()> ByRef modified As FILETIME) As Integer
    ''' <summary>
    ''' LPStruct passes the Guid by pointer rather than by value.
    ''' </summary>
    <PreserveSig()> Function SetClass(<InAttribute()> <MarshalAs(UnmanagedType.LPStruct)> ByVal classId As Guid) As Integer
    <PreserveSig()> Function SetStateBits(<InAttribute()> ByVal stateBits As Integer, <InAttribute()> ByVal mask As Integer) As Integer
    ''' <summary>
    ''' Check the returned HRESULT before reading the filled STATSTG record.
    ''' </summary>
    <PreserveSig()> Function Stat(<Out()> ByRef statistics As STATSTG, <InAttribute()> ByVal statFlag As Integer) As Integer
End Interface
