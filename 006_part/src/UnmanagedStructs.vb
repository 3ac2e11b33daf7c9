Imports System.Runtime.InteropServices

''' <summary>
''' Declares a signed status enum and several value structs; the three packed records nest,
''' WrappedRecord holding BoundsRecord holding IntPair, so their fields lie end to end.
''' </summary>
Public Enum StatusCode
    None = 0
    Eighth = 8
    Second = 2
    First = 1
    Invalid = -1
    Failed = -2
End Enum

''' <summary>
''' Pack 1 with sequential order fixes the native layout: IntPair is 8 bytes, BoundsRecord 12 and
''' WrappedRecord 16.
''' </summary>
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.None, Pack:=1)> Friend Structure IntPair
    Public Low As Integer
    Public High As Integer
End Structure

''' <summary>
''' Count sits at byte offset 8, after the pair.
''' </summary>
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.None, Pack:=1)> Friend Structure BoundsRecord
    Public Bounds As IntPair
    Public Count As Integer
End Structure

<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.None, Pack:=1)> Friend Structure WrappedRecord
    ''' <summary>
    ''' Id takes offset 0, which places Details at offset 4.
    ''' </summary>
    Public Id As Integer
    Public Details As BoundsRecord
End Structure

Public Structure HandleSizePair
    ''' <summary>
    ''' Handle is pointer-sized, so its width follows process bitness.
    ''' </summary>
    Public Handle As IntPtr
    Public Size As Long
End Structure

Friend Structure PointPair
    ''' <summary>
    ''' Dim fields in a Structure are Public.
    ''' </summary>
    Dim X As Integer
    Dim Y As Integer
End Structure
