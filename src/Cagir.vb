' Reads tenant and URL settings from the "qrmenu" app setting, then opens a SignalR hub connection
' on demand, joins the tenant's group and turns each ReceiveMessage into a PosEkraniChanged event.
' Callers invoke CheckSignalR, which starts or restarts the connection.
Imports System.Configuration
Imports Microsoft.AspNetCore.SignalR.Client
Imports Newtonsoft.Json

Public Class Cagir

    Private info As Info

    Public Sub New(pcCode As String)
        info = New Info
        Dim strinfo As String = ConfigurationManager.AppSettings("qrmenu")
        ' When the setting is absent or blank, info keeps its defaults and the pcCode argument is
        ' not stored.
        If Not IsNothing(strinfo) AndAlso Not String.IsNullOrWhiteSpace(strinfo) Then
            Dim i As Info = JsonConvert.DeserializeObject(Of Info)(strinfo)
            info.TenantId = i.TenantId
            info.Url = i.Url
            info.PcCode = pcCode
        End If
    End Sub

    Public Event PosEkraniChanged(ByVal masa As String)
    Private connection As HubConnection = Nothing

    Async Function CheckSignalR() As Task
        ' A connection that is connecting or connected is left alone; only a missing or
        ' disconnected one is rebuilt.
        If info.IsSignalR() AndAlso (IsNothing(connection) OrElse connection.State = HubConnectionState.Disconnected) Then Await StartSignalR()
    End Function

    Private Async Function StartSignalR() As Task
        If info.IsSignalR() Then
            connection = New HubConnectionBuilder().WithUrl(info.GetUrl()).Build()

            Await connection.StartAsync()

            If Not IsNothing(connection) AndAlso Not IsNothing(connection.ConnectionId) Then
                Await connection.InvokeAsync("JoinGroup", info.TenantId)
            End If

            connection.On(Of String, String)("ReceiveMessage", Sub(id, message)
                                                                   ' With id "7", message "A1" and PcCode "PC1", the
                                                                   ' event receives "SR:PC1:A1:7".
                                                                   RaiseEvent PosEkraniChanged("SR:" & info.PcCode & ":" & message & ":" & id)
                                                               End Sub)
        End If
    End Function
End Class
