Imports System.Runtime.InteropServices

''' <summary>
''' One entry of the logical processor information that Windows returns
''' (SYSTEM_LOGICAL_PROCESSOR_INFORMATION): the processor mask, the relationship (0 = one
''' processor core), and the 16-byte union of core, node and cache details.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure tc
    Public a As UIntPtr
    Public b As Integer
    Public c As Long
    Public d As Long
End Structure
