''' <summary>
''' The key-code conversion that IniFile3.GetKeys calls. GameManager reads no key bindings, so a
''' stored code is taken as it stands.
''' </summary>
Module InputState

    Public Function ConvertToLng(ByVal KeyCode As Integer) As Integer
        Return KeyCode
    End Function

End Module
