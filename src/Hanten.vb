Module Hanten
    ''' <summary>
    ''' Mirrors the point in place: "X" across the line through the pivot parallel to the X axis,
    ''' "Y" across the one parallel to the Y axis.
    ''' </summary>
    Public Sub HantenModel(ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByRef dblX As Double, ByRef dblY As Double, ByVal strAxis As String)
        Select Case strAxis
            Case "X"
                dblY = 2 * dblKitenY - dblY
            Case "Y"
                dblX = 2 * dblKitenX - dblX
        End Select
    End Sub
End Module
