Imports System.Runtime.InteropServices

''' <summary>
''' How AlphaBlend mixes a source bitmap into the target (BLENDFUNCTION).
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure BlendFunction
    Public BlendOp As Byte
    Public BlendFlags As Byte
    Public SourceConstantAlpha As Byte
    Public AlphaFormat As Byte
End Structure
