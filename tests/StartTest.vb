<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTest
    <Fact>
    Public Sub ShownInAFolderWithOneCircleReadsIt()
        Dim s As New Shown()
        Dim f = s.Show()
        Assert.Empty(s.Boxes)
        Assert.False(f.IsDisposed)
        Assert.StartsWith("calterex    ver ", f.Text)
        ' Arcs are filled from index 1, so UBound 1 means the circle alone was read, and flag 1
        ' marks it as a full circle.
        Dim circle = Working_Array.CL.JwcTempData.SudtEnko(1)
        Assert.Equal(1, UBound(Working_Array.CL.JwcTempData.SudtEnko))
        Assert.Equal(100.0, circle.dblHankei)
        Assert.Equal(1, circle.bytZenenFlag)
        f.Close()
    End Sub
End Class
