Public Class DemoPrinterTests
    <Fact>
    Public Sub PortOpenBeforeCreatorReturnsMinusSix()
        Assert.Equal(-6, New DemoPrinter().DemoPortOpen("USB"))
    End Sub
End Class
