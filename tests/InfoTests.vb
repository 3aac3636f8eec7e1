Imports Xunit

Public Class InfoTests
    <Fact>
    Public Sub GetUrlAndIsSignalRFollowTheSettings()
        ' The surrounding spaces are trimmed and /signalRHub is appended; IsSignalR needs both a
        ' non-blank Url and a TenantId.
        Dim info As New Info With {.TenantId = "t1", .Url = " http://host:5000/ "}
        Assert.Equal("http://host:5000/signalRHub", info.GetUrl())
        Assert.True(info.IsSignalR())
        info.Url = " "
        Assert.False(info.IsSignalR())
        info.Url = "http://host:5000"
        info.TenantId = Nothing
        Assert.False(info.IsSignalR())
    End Sub
End Class
