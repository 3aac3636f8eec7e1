' Stand-in for the QR menu server, which can't be had here: a SignalR hub at /signalRHub whose
' JoinGroup puts the caller into its tenant's group, and GET /call?tenant=&id=&message=, which
' sends ReceiveMessage(id, message) to that group alone, as a guest's call from a table does.
Imports Microsoft.AspNetCore.Builder
Imports Microsoft.AspNetCore.SignalR
Imports Microsoft.Extensions.DependencyInjection

Public Class QrMenuHub
    Inherits Hub

    Public Function JoinGroup(tenantId As String) As Task
        Return Groups.AddToGroupAsync(Context.ConnectionId, tenantId)
    End Function
End Class

Public Module Program
    Public Function Build(args As String()) As WebApplication
        Dim builder = WebApplication.CreateBuilder(args)
        builder.Services.AddSignalR()
        Dim app = builder.Build()
        app.MapHub(Of QrMenuHub)("/signalRHub")
        app.MapGet("/call", New Func(Of String, String, String, IHubContext(Of QrMenuHub), Task)(
            Function(tenant, id, message, hub) hub.Clients.Group(tenant).SendAsync("ReceiveMessage", id, message)))
        Return app
    End Function

    Sub Main(args As String())
        Build(If(args.Length > 0, args, {"--urls", "http://127.0.0.1:5000"})).Run()
    End Sub
End Module
