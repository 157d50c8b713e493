Imports TordeVo
Imports Xunit

Public Class GpsGatewayTests

    <Fact>
    Public Sub GetGatewaysListsTheSixProvidersInGatewayIdOrder()
        Dim gateways = New GpsGateway().GetGateways()

        Assert.Equal({1, 2, 3, 4, 5, 6}, gateways.Select(Function(g) g.GatewayId))
        Assert.Equal({"TordeVo", "Teletrac", "Vehiclepath", "iTrak", "TomTom Work", "Contigo"}, gateways.Select(Function(g) g.GatewayName))
    End Sub

    <Fact>
    Public Sub ACallWithoutAnAccountThrows()
        Dim ex = Assert.Throws(Of Exception)(Sub() Call New GpsGateway().GetVehicles())
        Assert.Equal("GpsAccount is required", ex.Message)
    End Sub

End Class
