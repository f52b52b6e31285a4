Imports Microsoft.Win32

''' <summary>
''' Reads Jw_cad's screen colours of the line colours 1 to 8 from the current user's registry,
''' key Software\Jw_cad\Jw_win, values Color1 to Color8.
''' </summary>
Public Class GetJwwRegistColor
    Const strKey As String = "Software\Jw_cad\Jw_win"

    ''' <summary>
    ''' Returns False where the key or one of the values is missing.
    ''' </summary>
    Public Function GetColor() As Boolean
        Dim intIndex As Integer
        Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(strKey)
            If regKey Is Nothing Then Return False
            For intIndex = 1 To 8
                If regKey.GetValue("Color" & intIndex) Is Nothing Then Return False
            Next
        End Using
        Return True
    End Function
End Class
