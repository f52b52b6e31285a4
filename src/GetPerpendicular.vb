' Computes the signed distance from the point (dblX, dblY) to the infinite line through two given
' points, first deriving the line as Ax + By + C = 0.
Option Explicit On
Module GetPerpendicular
    ''=================================================
    '' 検索点と２点を通る直線の距離を計算する関数
    ''=================================================
    Function GP(ByVal dblLineX1 As Double, ByVal dblLineY1 As Double, ByVal dblLineX2 As Double, ByVal dblLineY2 As Double, ByVal dblX As Double, ByVal dblY As Double) As Double
        ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ''   変数定義
        ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim dblA As Double      ' 直線を表す方程式の係数A
        Dim dblB As Double      ' 直線を表す方程式の係数B
        Dim dblC As Double      ' 直線を表す方程式の定数C
        Dim dblPerpendicular As Double  ' 点と直線の距離

        ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ''   直線の方程式の係数を算出(Ax + By + C = 0)
        ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        dblA = CDbl(CDec(dblLineY2) - CDec(dblLineY1))
        ' B takes the x difference in reverse order, so (A, B) is perpendicular to the line's
        ' direction.
        dblB = CDbl(CDec(dblLineX1) - CDec(dblLineX2))
        ' C makes the first point satisfy the equation, so both given points lie on the line.
        dblC = CDbl(-(CDec(dblA) * CDec(dblLineX1) + CDec(dblB) * CDec(dblLineY1)))           ' 定数 C

        ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ''   点と直線の距離を算出
        ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        dblPerpendicular = CDbl(CDec(dblA) * CDec(dblX) + CDec(dblB) * CDec(dblY) + CDec(dblC)) / System.Math.Sqrt(CDec(dblA) ^ 2 + CDec(dblB) ^ 2)

        ' The result is signed by side: the line through (0,0) and (2,0) with point (1,3) gives
        ' A=0, B=-2, C=0, hence -6/2 = -3. Identical points make A and B zero, giving NaN.
        Return dblPerpendicular

    End Function
End Module
