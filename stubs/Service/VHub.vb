' Stand-in of the recognition service's SignalR hub vHub: Join adds the caller to the group of that name.
Imports Microsoft.AspNet.SignalR
Imports Microsoft.AspNet.SignalR.Hubs

<HubName("vHub")>
Public Class VHub
    Inherits Hub

    Public Async Function Join(name As String) As Task
        Await Groups.Add(Context.ConnectionId, name)
        joined(name) = True
    End Function
End Class
