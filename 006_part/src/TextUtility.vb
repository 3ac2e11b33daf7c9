' Wraps .NET string calls in Visual Basic-style helpers: positions are one-based, null text is
' treated as empty, and character codes outside 0 to 255 go through the current culture's ANSI
' code page. Shared members work without an instance, but the unshared character fields need a
' TextUtil object. CrLfText calls CharFromCode while the shared fields are being initialized.
Imports System.Text

Friend NotInheritable Class TextUtil
    Public Sub New()
        MyBase.New()
    End Sub
    Public Shared InvariantComparer As System.Globalization.CompareInfo = System.Globalization.CultureInfo.InvariantCulture.CompareInfo
    Public Backspace As String = ChrW(8).ToString()
    Public Shared CarriageReturnText As String = ChrW(13).ToString()
    Public CrLf As String = ChrW(13).ToString() & ChrW(10).ToString()
    Public FormFeed As String = ChrW(12).ToString()
    Public Shared LineFeedText As String = ChrW(10).ToString()
    ''' <summary>
    ''' Codes 13 and 10 both take CharFromCode's first branch, so no code page is looked up during
    ''' shared initialization.
    ''' </summary>
    Public Shared CrLfText As String = CharFromCode(13) & CharFromCode(10)
    Public NullText As String = ChrW(0).ToString()
    Public Shared TabText As String = ChrW(9).ToString()
    Public VerticalTabText As String = ChrW(11).ToString()
    Public CarriageReturn As Char = ChrW(13)
    Public LineEnding As String = ChrW(13).ToString() & ChrW(10).ToString()
    Public FormFeedChar As Char = ChrW(12)
    Public LineFeed As Char = ChrW(10)
    Public RecordSeparator As String = ChrW(13).ToString() & ChrW(10).ToString()
    Public NullChar As Char = ChrW(0)
    Public DoubleQuote As Char = ChrW(34)
    Public Tab As Char = ChrW(9)
    Public VerticalTab As Char = ChrW(11)
    Public Shared DefaultEncoding As Encoding = Encoding.Default
    ''' <summary>
    ''' Returns the first UTF-16 code unit only when it is below 256, and 0 otherwise: "é" gives 233
    ''' and "€" gives 0. Empty text throws.
    ''' </summary>
    Public Shared Function CharCode(ByVal text As String) As Integer
        Dim code As Integer = Convert.ToInt32(text(0))
        If code < 256 Then
            Return code
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Codes 0 to 255 map straight to the Unicode character of that value, without consulting any
    ''' code page.
    ''' </summary>
    Public Shared Function CharFromCode(ByVal code As Integer) As String
        If code >= 0 AndAlso code <= 255 Then
            Return Convert.ToString(Convert.ToChar(code))
        End If
        If code < -32768 OrElse code > 65535 Then
            Throw New Exception("Argument_RangeTwoBytes1")
        End If
        Dim ansiEncoding As Encoding = Encoding.GetEncoding(System.Threading.Thread.CurrentThread.CurrentCulture.TextInfo.ANSICodePage)
        If ansiEncoding.IsSingleByte Then
            If code < 0 OrElse code > 255 Then
                Throw New Exception("5")
            End If
        End If
        Dim chars() As Char = New Char(1) {}
        Dim bytes() As Byte = New Byte(1) {}
        Dim byteDecoder As System.Text.Decoder = ansiEncoding.GetDecoder()
        If code >= 0 AndAlso code <= 255 Then
            bytes(0) = code And 255
            byteDecoder.GetChars(bytes, 0, 1, chars, 0)
        Else
            ' The lead and trail bytes come from the low 16 bits, so 0x8140 and -32448 both give
            ' 0x81 followed by 0x40.
            bytes(0) = (code And 65280) >> 8
            bytes(1) = code And 255
            byteDecoder.GetChars(bytes, 0, 2, chars, 0)
        End If
        Return Convert.ToString(chars(0))
    End Function

    ''' <summary>
    ''' Keeps only the low 16 bits, so 65601 becomes "A".
    ''' </summary>
    Public Shared Function ToCharMasked(ByVal code As Integer) As Char
        Return Convert.ToChar(code And 65535)
    End Function

    ''' <summary>
    ''' The result is one-based, with 0 meaning not found: "c" in "abc" gives 2 + 1 = 3, and a miss
    ''' gives -1 + 1 = 0. A null or empty source also gives 0.
    ''' </summary>
    Public Shared Function IndexOfOrdinal(ByVal source As String, ByVal value As String) As Integer
        If source Is Nothing Then
            Return 0
        End If
        If source.Length = 0 Then
            Return 0
        End If
        Return TextUtil.InvariantComparer.IndexOf(source, value, 0, System.Globalization.CompareOptions.Ordinal) + 1
    End Function

    ''' <summary>
    ''' Floors toward negative infinity, so -2.5 becomes -3.
    ''' </summary>
    Public Shared Function FloorToInt(ByVal value As Decimal) As Integer
        Return Convert.ToInt32(Math.Floor(value))
    End Function

    Public Shared Function ToLowerOrEmpty(ByVal text As String) As String
        If text Is Nothing Then
            Return ""
        End If
        Return text.ToLower
    End Function

    Public Shared Function Left(ByVal text As String, ByVal length As Integer) As String
        Return text.Substring(0, length)
    End Function

    ''' <summary>
    ''' start is one-based, so ("abcdef", 2, 3) takes Substring(1, 3) and returns "bcd".
    ''' Out-of-range arguments throw instead of being clipped.
    ''' </summary>
    Public Shared Function Mid(ByVal text As String, ByVal start As Integer, ByVal length As Integer) As String
        Return text.Substring(start - 1, length)
    End Function

    Public Shared Function Right(ByVal text As String, ByVal length As Integer) As String
        Return text.Substring(text.Length - length, length)
    End Function

    ''' <summary>
    ''' Empty pieces are kept, so "a  b" gives "a", "" and "b". Null text gives a single empty
    ''' string.
    ''' </summary>
    Public Shared Function Split(ByVal text As String, Optional ByVal separator As String = " ") As String()
        If text Is Nothing Then
            Return {""}
        End If
        Return text.Split({separator}, StringSplitOptions.None)
    End Function

    Public Shared Function Trim(ByVal text As String) As String
        If text Is Nothing Then
            Return ""
        End If
        If text.Length = 0 Then
            Return ""
        End If
        Return text.Trim()
    End Function

    ''' <summary>
    ''' Reads the first dimension only, and an empty array gives -1.
    ''' </summary>
    Public Shared Function UpperBound(ByVal values As Array) As Integer
        Return values.GetUpperBound(0)
    End Function
End Class
