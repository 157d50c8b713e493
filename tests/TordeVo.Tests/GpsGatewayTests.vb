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
    Public Sub ACallWithoutAnAccountOrWithAnUnknownGatewayIdThrows()
        Dim ex = Assert.Throws(Of Exception)(Sub() Call New GpsGateway().GetVehicles())
        Assert.Equal("GpsAccount is required", ex.Message)

        Dim unknown As New GpsGateway With {.GpsAccount = New GpsAccount With {.GatewayId = 7}}
        ex = Assert.Throws(Of Exception)(Sub() unknown.GetVehicle("101"))
        Assert.Equal("Invalid GatewayId", ex.Message)
    End Sub

    <Fact>
    Public Sub AsyncCallsWithoutAnAccountRaiseTheirEventWithTheError()
        Dim gateway As New GpsGateway()
        Dim vehiclesError As GpsError = Nothing
        Dim messagesError As GpsError = Nothing
        AddHandler gateway.GetVehiclesCompleted, Sub(sender, e) vehiclesError = e.GpsError
        AddHandler gateway.GetMessagesCompleted, Sub(sender, e) messagesError = e.GpsError

        gateway.GetVehiclesAsync()
        gateway.GetMessagesAsync("")

        For Each gpsError In {vehiclesError, messagesError}
            Assert.Equal("GpsAccount is required", gpsError.Message)
            Assert.Contains("GetGateway", gpsError.StackTrace)
        Next
    End Sub

End Class
