''' <summary>
''' Computes the straight-line distance between two points, using a plain absolute difference when
''' they share an x or y coordinate.
''' </summary>
Module kyori

'ベクトルの大きさを求めます
'点(x1, y1)と点(x2, y2)の距離を返す
Public Function Kyori(dblTargetX1 As Double, dblTargetY1 As Double, dblTargetX2 As Double, dblTargetY2 As Double) As Double

    If (dblTargetX1 = dblTargetX2) Then
        Return Math.Abs(dblTargetY1 - dblTargetY2)
    ElseIf (dblTargetY1 = dblTargetY2) Then
        Return Math.Abs(dblTargetX1 - dblTargetX2)
    Else
        ' Example: (0,0) to (3,4) gives Sqrt(9 + 16) = 5.
        Return Math.Sqrt((dblTargetX2 - dblTargetX1) ^ 2 + (dblTargetY2 - dblTargetY1) ^ 2)
    End If

End Function

End Module
