''' <summary>
''' State shared by Form1 and MakeJwwObject: the read temp data, the output buffer and the last
''' colour, line type, point colour, layer and group written.
''' </summary>
Module Working_Array
    Public CL As New jwc_tenp_read
    Public strWbuff As New System.Text.StringBuilder
    Public udtColorNo As Integer
    Public udtLineNo As Integer
    Public udtDotNo As Integer
    Public udtLayNo As Integer
    Public udtGlayNo As Integer
    Public blnCheckState As Boolean
    Public strFoldName As String
    Public strFileName As String = "jwc_temp.txt"
End Module
