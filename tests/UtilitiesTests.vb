Imports CyviVik
Imports Xunit

Public Class UtilitiesTests
    <Fact>
    Public Sub ChangeProtocolSetsTheSchemeAndDropsThePort()
        ' Passing True yields https and the explicit port 8080 disappears, while host and path
        ' stay unchanged.
        Assert.Equal("https://admin.example/DCAdmin/ACTDCADMIN.asmx", Utilities.ChangeProtocol("http://admin.example:8080/DCAdmin/ACTDCADMIN.asmx", True))
        ' Passing False yields http, and port 443 is dropped too.
        Assert.Equal("http://admin.example/x.asmx", Utilities.ChangeProtocol("https://admin.example:443/x.asmx", False))
    End Sub
End Class
