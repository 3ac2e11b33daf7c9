' Declares value types with fixed sequential layout for use with interop. Pack:=1 removes padding,
' so IntPair takes 8 bytes, IntPairWithInt 12 and NestedRecord 16, with fields in declaration
' order.
Imports System.Runtime.InteropServices

Public Enum Level As Integer
    Zero = 0
    Eight = 8
    Two = 2
    One = 1
    MinusOne = -1
    MinusTwo = -2
End Enum

<StructLayout(LayoutKind.Sequential, Pack:=1)>
Friend Structure IntPair
    Public X As Integer
    Public Y As Integer
End Structure

<StructLayout(LayoutKind.Sequential, Pack:=1)>
Friend Structure IntPairWithInt
    Public Pair As IntPair
    Public Extra As Integer
End Structure

<StructLayout(LayoutKind.Sequential, Pack:=1)>
Friend Structure NestedRecord
    Public Tag As Integer
    Public Inner As IntPairWithInt
End Structure

Public Structure Handle
    Public Handle2 As IntPtr
    Public Length As Long
End Structure

Friend Structure LowHigh
    Public Low As Integer
    Public High As Integer
End Structure
