Imports System.Net

''' <summary>
''' Text, array, date and alpha functions used all over the front end. Most of them are the Visual
''' Basic runtime functions under the names the callers use; a Nothing string counts as "".
''' </summary>
Public NotInheritable Class StringHelper

    Public Const CrLf As String = vbCrLf
    Public Const NewLine As String = vbCrLf
    Public Const Separator As String = vbCrLf

    ''' <summary>Starts the random-number generator from the clock.</summary>
    Public Shared Sub Initialize()
        Randomize()
    End Sub

    ''' <summary>A random number from 0 up to, but not including, 1.</summary>
    Public Shared Function NextRandom() As Single
        Return Rnd()
    End Function

    Public Shared Function aq() As Single
        Return Rnd()
    End Function

    ' Upper bound of an array, -1 for an empty array or Nothing.
    Public Shared Function UpperBound(ByVal items As Array) As Integer
        If items Is Nothing Then Return -1
        Return items.Length - 1
    End Function

    Public Shared Function UBound(ByVal items As Array) As Integer
        Return UpperBound(items)
    End Function

    Public Shared Function au(ByVal items As Array) As Integer
        Return UpperBound(items)
    End Function

    Public Shared Function Count(ByVal items As Array) As Integer
        Return UpperBound(items)
    End Function

    Public Shared Function detectVarOccurranceFromString(ByVal items As Array) As Integer
        Return UpperBound(items)
    End Function

    ' Text conversion and case.
    Public Shared Function ToText(ByVal value As Object) As String
        If value Is Nothing Then Return ""
        Return value.ToString()
    End Function

    Public Shared Function ae(ByVal value As Object) As String
        Return ToText(value)
    End Function

    Public Shared Function Normalize(ByVal text As String) As String
        Return ToText(text)
    End Function

    Public Shared Function LowerText(ByVal text As String) As String
        Return LCase(ToText(text))
    End Function

    Public Shared Function ToLower(ByVal text As String) As String
        Return LowerText(text)
    End Function

    Public Shared Function ToLowerText(ByVal text As String) As String
        Return LowerText(text)
    End Function

    Public Shared Function ConvertVP(ByVal text As String) As String
        Return LowerText(text)
    End Function

    ''' <summary>The command word of a menu action, compared in lower case.</summary>
    Public Shared Function GetCommand(ByVal action As String) As String
        Return LowerText(action)
    End Function

    ''' <summary>Text as it is compared by the list filters: trimmed and in lower case.</summary>
    Public Shared Function removeENDLiterals(ByVal text As String) As String
        Return LCase(Strings.Trim(ToText(text)))
    End Function

    Public Shared Function Trim(ByVal text As String) As String
        Return Strings.Trim(ToText(text))
    End Function

    Public Shared Function trimString(ByVal text As String) As String
        Return Trim(text)
    End Function

    ' Searching. Positions are 1-based as with InStr; 0 means not found.
    Public Shared Function InStr(ByVal text As String, ByVal find As String) As Integer
        Return Strings.InStr(ToText(text), ToText(find))
    End Function

    Public Shared Function FindText(ByVal text As String, ByVal find As String) As Integer
        Return InStr(text, find)
    End Function

    Public Shared Function CountStrings(ByVal text As String, ByVal find As String) As Integer
        Return InStr(text, find)
    End Function

    Public Shared Function detectCHARACTER(ByVal text As String, ByVal find As String) As Integer
        Return InStr(text, find)
    End Function

    ''' <summary>True when the text holds the term, ignoring case; the term may use the Like wildcards.</summary>
    Public Shared Function Contains(ByVal text As String, ByVal term As String) As Boolean
        Return IsLike(text, "*" & ToText(term) & "*")
    End Function

    Public Shared Function fullTextSearch(ByVal text As String, ByVal term As String) As Boolean
        Return Contains(text, term)
    End Function

    Public Shared Function detectUNDEFINED(ByVal text As String) As Boolean
        Return IsNumeric(text)
    End Function

    Public Shared Function detectStringLength(ByVal text As String) As Integer
        Return Len(ToText(text))
    End Function

    ' Cutting, replacing and splitting.
    Public Shared Function subString(ByVal text As String, ByVal start As Integer, ByVal length As Integer) As String
        Return Mid(ToText(text), start, length)
    End Function

    Public Shared Function Right(ByVal text As String, ByVal length As Integer) As String
        Return Strings.Right(ToText(text), length)
    End Function

    Public Shared Function RightText(ByVal text As String, ByVal length As Integer) As String
        Return Right(text, length)
    End Function

    Public Shared Function strxAlign(ByVal text As String, ByVal length As Integer) As String
        Return Right(text, length)
    End Function

    Public Shared Function Replace(ByVal text As String, ByVal find As String, ByVal replacement As String) As String
        Return Strings.Replace(ToText(text), find, replacement)
    End Function

    Public Shared Function ReplaceText(ByVal text As String, ByVal find As String, ByVal replacement As String) As String
        Return Replace(text, find, replacement)
    End Function

    Public Shared Function ReplaceAll(ByVal text As String, ByVal find As String, ByVal replacement As String) As String
        Return Replace(text, find, replacement)
    End Function

    Public Shared Function Split(ByVal text As String, ByVal delimiter As String) As String()
        Return Strings.Split(ToText(text), delimiter)
    End Function

    Public Shared Function SplitText(ByVal text As String, ByVal delimiter As String) As String()
        Return Split(text, delimiter)
    End Function

    Public Shared Function SplitStrings(ByVal text As String, ByVal delimiter As String) As String()
        Return Split(text, delimiter)
    End Function

    Public Shared Function strxParse(ByVal text As String, ByVal delimiter As String) As String()
        Return Split(text, delimiter)
    End Function

    Public Shared Function Explode(ByVal text As String, ByVal delimiter As String) As String()
        Return Split(text, delimiter)
    End Function

    ' Encoding.
    Public Shared Function UrlEncode(ByVal text As String) As String
        Return WebUtility.UrlEncode(ToText(text))
    End Function

    Public Shared Function HtmlEncode(ByVal text As String) As String
        Return WebUtility.HtmlEncode(ToText(text))
    End Function

    Public Shared Function HtmlDecode(ByVal text As String) As String
        Return WebUtility.HtmlDecode(ToText(text))
    End Function

    Public Shared Function IfValue(ByVal condition As Boolean, ByVal whenTrue As Object, ByVal whenFalse As Object) As Object
        Return If(condition, whenTrue, whenFalse)
    End Function

    ' Dates. The interval codes are those of DateInterval (0 = year, 2 = month ...).
    Public Shared Function CurrentDate() As DateTime
        Return Now
    End Function

    Public Shared ReadOnly Property dateNOW As DateTime
        Get
            Return Now
        End Get
    End Property

    Public Shared Function AddDate(ByVal interval As DateInterval, ByVal number As Double, ByVal value As DateTime) As DateTime
        Return DateAndTime.DateAdd(interval, number, value)
    End Function

    Public Shared Function dateADD(ByVal interval As Integer, ByVal number As Double, ByVal value As DateTime) As DateTime
        Return AddDate(CType(interval, DateInterval), number, value)
    End Function

    Public Shared Function dateDiff(ByVal interval As Integer, ByVal first As DateTime, ByVal second As DateTime, ByVal dayOfWeek As Integer, ByVal weekOfYear As Integer) As Long
        Return DateAndTime.DateDiff(CType(interval, DateInterval), first, second, CType(dayOfWeek, FirstDayOfWeek), CType(weekOfYear, FirstWeekOfYear))
    End Function

    ' Alpha values for the renderers: any number is clamped to 0 - 255.
    Public Shared Function IntToByte(ByVal value As Double) As Byte
        If value < 0 Then Return 0
        If value > 255 Then Return 255
        Return CByte(value)
    End Function

    Public Shared Function DoubleToByte(ByVal value As Double) As Byte
        Return IntToByte(value)
    End Function

    Public Shared Function ColorAlpha(ByVal value As Double) As Byte
        Return IntToByte(value)
    End Function

    Public Shared Function AlphaValue(ByVal value As Double) As Byte
        Return IntToByte(value)
    End Function

    Public Shared Function GetFadeAlpha(ByVal value As Double) As Byte
        Return IntToByte(value)
    End Function

    Public Shared Function OpacityFromByte(ByVal value As Double) As Byte
        Return IntToByte(value)
    End Function

    Public Shared Function OpacityFromValue(ByVal value As Double) As Byte
        Return IntToByte(value)
    End Function

    ' Further names of the same functions.
    Public Const NullChar As String = vbNullChar
    Public Const ControlChar As String = vbTab
    Public Const aqe As String = vbCrLf

    Public Shared Function aa(ByVal text As String) As Integer
        Return detectStringLength(text)
    End Function

    Public Shared Function ab(ByVal text As String) As String
        Return LowerText(text)
    End Function

    Public Shared Function ak(ByVal text As String) As String
        Return Trim(text)
    End Function

    Public Shared Function TrimText(ByVal text As String) As String
        Return Trim(text)
    End Function

    Public Shared Function RTrim(ByVal text As String) As String
        Return Strings.RTrim(ToText(text))
    End Function

    Public Shared Function FormatName(ByVal text As String) As String
        Return Trim(text)
    End Function

    Public Shared Function z(ByVal text As String, ByVal find As String) As Integer
        Return InStr(text, find)
    End Function

    Public Shared Function y(ByVal start As Integer, ByVal text As String, ByVal find As String) As Integer
        Return Strings.InStr(start, ToText(text), ToText(find))
    End Function

    Public Shared Function LastIndexOfText(ByVal text As String, ByVal find As String) As Integer
        Return InStrRev(ToText(text), ToText(find))
    End Function

    Public Shared Function af(ByVal text As String, ByVal start As Integer, ByVal length As Integer) As String
        Return subString(text, start, length)
    End Function

    Public Shared Function MidText(ByVal text As String, ByVal start As Integer, ByVal length As Integer) As String
        Return subString(text, start, length)
    End Function

    Public Shared Function MidFrom(ByVal text As String, ByVal start As Integer) As String
        Return Mid(ToText(text), start)
    End Function

    Public Shared Function ah(ByVal text As String, ByVal length As Integer) As String
        Return Right(text, length)
    End Function

    Public Shared Function ag(ByVal text As String, ByVal find As String, ByVal replacement As String) As String
        Return Replace(text, find, replacement)
    End Function

    Public Shared Function ai(ByVal text As String, ByVal delimiter As String) As String()
        Return Split(text, delimiter)
    End Function

    Public Shared Function ar(ByVal items As Array) As Integer
        Return UpperBound(items)
    End Function

    ''' <summary>The Like operator, ignoring case.</summary>
    Public Shared Function IsLike(ByVal text As String, ByVal pattern As String) As Boolean
        Return CompilerServices.LikeOperator.LikeString(ToText(text), ToText(pattern), CompareMethod.Text)
    End Function

    Public Shared Function ax(ByVal text As String, ByVal pattern As String) As Boolean
        Return IsLike(text, pattern)
    End Function

    Public Shared Function av() As DateTime
        Return Now
    End Function

    Public Shared Function at(ByVal interval As Integer, ByVal number As Double, ByVal value As DateTime) As DateTime
        Return dateADD(interval, number, value)
    End Function

    ''' <summary>True when the text is a date.</summary>
    Public Shared Function j(ByVal text As String) As Boolean
        Return IsDate(text)
    End Function

    ''' <summary>True when the date is set.</summary>
    Public Shared Function k(ByVal value As DateTime) As Boolean
        Return value <> Nothing
    End Function

    Public Shared Function AlphaColor(ByVal value As Double) As Byte
        Return IntToByte(value)
    End Function

    ''' <summary>Installed memory in bytes, 0 when it cannot be read.</summary>
    Public Shared Function o() As ULong
        Try
            Return New Microsoft.VisualBasic.Devices.ComputerInfo().TotalPhysicalMemory
        Catch ex As Exception
            Return 0
        End Try
    End Function

End Class
