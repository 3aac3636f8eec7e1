Imports System.IO
Imports System.Net.Http
Imports Xunit

Public Class CagirTests
    ''' <summary>
    ''' Writes a temporary config whose appSettings key qrmenu holds JSON with TenantId t1 and the
    ''' given Url, then points the AppDomain at it and refreshes the section so the next read sees
    ''' it.
    ''' </summary>
    Private Shared Sub UseSetting(url As String)
        Dim config = Path.Combine(Path.GetTempPath(), "GarsonCagir.Tests.config")
        File.WriteAllText(config, "<configuration><appSettings><add key=""qrmenu"" value='{""TenantId"":""t1"",""Url"":""" & url & """}' /></appSettings></configuration>")
        AppDomain.CurrentDomain.SetData("APP_CONFIG_FILE", config)
        Configuration.ConfigurationManager.RefreshSection("appSettings")
    End Sub

    <Fact>
    Public Async Function MalformedUrlFailsWithItsOwnError() As Task
        UseSetting("127.0.0.1:5077")
        ' The Url has no scheme, so the check is expected to fault with UriFormatException.
        Await Assert.ThrowsAsync(Of UriFormatException)(Function() New Cagir("K1").CheckSignalR())
    End Function

    <Fact>
    Public Async Function WaiterCallReachesItsTenantsPosOnce() As Task
        UseSetting("http://127.0.0.1:5077/")
        Dim server = QrMenu.Program.Build({"--urls", "http://127.0.0.1:5077"})
        Await server.StartAsync()
        Dim cagir As New Cagir("K1")
        Dim seen As New Concurrent.ConcurrentQueue(Of String)
        AddHandler cagir.PosEkraniChanged, Sub(masa) seen.Enqueue(masa)
        Await cagir.CheckSignalR()
        ' A second check must not cause a second delivery, which the single-entry assertion below
        ' would catch.
        Await cagir.CheckSignalR()
        Using http As New HttpClient
            ' This call targets group t2, so it must not reach the t1 connection.
            Await http.GetAsync("http://127.0.0.1:5077/call?tenant=t2&id=b1&message=9")
            Await http.GetAsync("http://127.0.0.1:5077/call?tenant=t1&id=a7&message=5")
        End Using
        Await Task.Delay(1000)
        Await server.StopAsync()
        ' Expected as SR, the Cagir name, the message and the id, joined by colons.
        Assert.Equal({"SR:K1:5:a7"}, seen)
    End Function
End Class
