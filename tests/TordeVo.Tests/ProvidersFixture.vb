Imports GpsProviders
Imports TordeVo
Imports Xunit

''' <summary>
''' Starts the stand-in for the providers' servers once, on the tests' fleet file, for every test
''' in the "Providers" collection.
''' </summary>
Public Class ProvidersFixture
    Implements IDisposable

    Public ReadOnly Server As New GpsProviderServer(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "fleet.txt"))

    Public Sub New()
        Server.Start()
    End Sub

    Public Shared Function Gateway(ByVal gatewayId As Integer) As GpsGateway
        Return New GpsGateway With {.GpsAccount = New GpsAccount With {.GatewayId = gatewayId, .AccountId = "acme", .AccountUserName = "dispatch", .AccountPassword = "secret", .FleetId = "7", .FleetPassword = "fleet"}}
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Stop()
    End Sub
End Class

<CollectionDefinition("Providers")>
Public Class ProvidersCollection
    Implements ICollectionFixture(Of ProvidersFixture)
End Class
