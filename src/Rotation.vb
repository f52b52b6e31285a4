Module Rotation
    ''' <summary>
    ''' Turns the point (dblX, dblY) about the pivot by dblKakudo degrees, counter-clockwise, in place.
    ''' </summary>
    Public Sub MojiRotation(ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByRef dblX As Double, ByRef dblY As Double, ByVal dblKakudo As Double)
        Dim dblRad As Double = dblKakudo * Math.PI / 180
        Dim dblDX As Double = dblX - dblKitenX
        Dim dblDY As Double = dblY - dblKitenY

        dblX = dblKitenX + dblDX * Math.Cos(dblRad) - dblDY * Math.Sin(dblRad)
        dblY = dblKitenY + dblDX * Math.Sin(dblRad) + dblDY * Math.Cos(dblRad)
    End Sub
End Module
