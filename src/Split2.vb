Module Split2
    ''' <summary>
    ''' Split, except that a run of delimiters counts as one. A leading or trailing delimiter still
    ''' gives an empty field.
    ''' </summary>
    Public Function SplitOnRuns(ByVal strText As String, ByVal strDelimiter As String) As String()
        Do While InStr(strText, strDelimiter & strDelimiter) > 0
            strText = Replace(strText, strDelimiter & strDelimiter, strDelimiter)
        Loop
        Return Split(strText, strDelimiter)
    End Function
End Module
