Public Class ProbeTests
    <Fact>
    Public Sub Probe()
        Assert.Equal("x", "x")
    End Sub
End Class
