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

    ''' <summary>
    ''' Runs action with the library's setting of that name set to value, then sets it back.
    ''' </summary>
    Public Shared Sub WithSetting(ByVal name As String, ByVal value As String, ByVal action As Action)
        Dim settings = DirectCast(GetType(GpsGateway).Assembly.GetType("TordeVo.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        Dim original = settings(name)
        settings(name) = value
        Try
            action()
        Finally
            settings(name) = original
        End Try
    End Sub

    ''' <summary>
    ''' Calls start with a handler for a completion event, then waits up to ten seconds for the
    ''' event's args.
    ''' </summary>
    Public Shared Function Completed(Of TArgs As Class)(ByVal start As Action(Of Action(Of Object, TArgs))) As TArgs
        Dim args As TArgs = Nothing
        Dim done As New Threading.ManualResetEventSlim()
        start(Sub(sender, e)
                  args = e
                  done.Set()
              End Sub)
        Assert.True(done.Wait(TimeSpan.FromSeconds(10)))
        Return args
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Stop()
    End Sub
End Class

<CollectionDefinition("Providers")>
Public Class ProvidersCollection
    Implements ICollectionFixture(Of ProvidersFixture)
End Class
