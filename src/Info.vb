''' <summary>
''' Holds a tenant id, a base URL and a PC code, builds a hub address from the URL, and reports
''' whether the tenant and URL are both filled in.
''' </summary>
Public Class Info
    ''' <summary>
    ''' Empty defaults make a fresh instance report IsSignalR False.
    ''' </summary>
    Public Sub New()
        TenantId = String.Empty
        Url = String.Empty
        PcCode = String.Empty
    End Sub
    Private _TenantId As String
    Public Property TenantId As String
        Get
            Return _TenantId
        End Get
        Set(value As String)
            _TenantId = value
        End Set
    End Property

    Private _Url As String
    Public Property Url As String
        Get
            Return _Url
        End Get
        Set(value As String)
            _Url = value
        End Set
    End Property

    Private _PcCode As String
    Public Property PcCode As String
        Get
            Return _PcCode
        End Get
        Set(value As String)
            _PcCode = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' VB's & operator treats Nothing as an empty string, so this still joins all three with
        ' single spaces if a property was set to Nothing.
        Return TenantId & " " & Url & " " & PcCode
    End Function

    Public Function GetUrl() As String
        Return Url.Trim().TrimEnd("/"c) & "/signalRHub"
    End Function
    ''' <summary>
    ''' PcCode is not checked; only TenantId and Url must hold non-whitespace text.
    ''' </summary>
    Public Function IsSignalR() As Boolean
        ' Whitespace-only text such as "  " counts as missing.
        If Not IsNothing(TenantId) AndAlso Not String.IsNullOrWhiteSpace(TenantId) AndAlso
           Not IsNothing(Url) AndAlso Not String.IsNullOrWhiteSpace(Url) Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
