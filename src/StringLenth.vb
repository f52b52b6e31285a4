Module StringLenth
    ''' <summary>
    ''' Length of the written text: a full-width character counts strWide, a half-width one half of
    ''' it, and strKankaku stands between characters.
    ''' </summary>
    Public Function Moji_Wide(ByVal strText As String, ByVal strWide As String, ByVal strKankaku As String) As Double
        Dim dblWide As Double = Val(strWide)
        Dim dblLength As Double = 0
        Dim intIndex As Integer
        Dim intCode As Integer

        For intIndex = 1 To Len(strText)
            If intIndex > 1 Then dblLength += Val(strKankaku)
            intCode = AscW(Mid(strText, intIndex, 1))
            ' ASCII and half-width katakana count half the width.
            If (intCode >= 0 And intCode < &H80) Or (intCode >= &HFF61 And intCode <= &HFF9F) Then
                dblLength += dblWide / 2
            Else
                dblLength += dblWide
            End If
        Next
        Return dblLength
    End Function
End Module
