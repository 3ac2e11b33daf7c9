''' <summary>
''' Stand-in for the cipher the program keeps its stored password and server replies in. The program
''' hides this text on purpose, so this class holds no cipher: every call gives the text back as it
''' was given, so a stored password stays as it was.
''' </summary>
Public Class PasswordCipher

    ''' <summary>Chooses the cipher method.</summary>
    Public Sub Configure(ByVal method As Integer)
    End Sub

    Public Sub DecryptMethod(ByVal method As Integer)
    End Sub

    Public Sub a(ByVal method As Integer)
    End Sub

    Public Function Decrypt(ByVal text As String, ByVal key As String) As String
        Return text
    End Function

    Public Function Encrypt(ByVal text As String, ByVal key As String) As String
        Return text
    End Function

    Public Function EncryptString(ByVal text As String, ByVal key As String) As String
        Return text
    End Function

    Public Function a(ByVal text As String, ByVal key As String) As String
        Return text
    End Function

End Class
