''' <summary>
''' One maker logo from media\Company Logos: its lower-case name (a), the maker key before any
''' bracket (b), the years it covers (c to d) and its file name (e).
''' </summary>
Public Structure CompanyLogo
    Public a As String
    Public b As String
    Public c As Integer
    Public d As Integer
    Public e As String
End Structure
