Imports TordeVo
Imports Xunit

''' <summary>
''' Checks how the gateway behaves apart from the data a provider returns. It covers the fixed list
''' of six gateways, the errors when no account or an unknown gateway id is set, what each gateway
''' id reports it supports, and provider 5's coordinate conversions. The account's GatewayId picks
''' the provider, so these tests show both the failures of that choice and the rules of each
''' provider picked. The class has no Collection attribute, so it does not take part in the shared
''' Providers fixture.
''' </summary>
Public Class GpsGatewayTests

    <Fact>
    Public Sub GetGatewaysListsTheSixProvidersInGatewayIdOrder()
        Dim gateways = New GpsGateway().GetGateways()

        ' Ids start at 1 and have no gaps, so the capability test below finds a provider's name at
        ' index gatewayId - 1.
        Assert.Equal({1, 2, 3, 4, 5, 6}, gateways.Select(Function(g) g.GatewayId))
        Assert.Equal({"TordeVo", "Teletrac", "Vehiclepath", "iTrak", "TomTom Work", "Contigo"}, gateways.Select(Function(g) g.GatewayName))
    End Sub

    <Fact>
    Public Sub ACallWithoutAnAccountOrWithAnUnknownGatewayIdThrows()
        ' A new gateway has no GpsAccount, so the account check fails first; 7 is one past the
        ' last id, so it gets past that check and fails on the id instead.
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
        ' The async methods report a missing account through their events rather than by throwing,
        ' so the handlers must be added before the calls; the asserts read the errors straight
        ' after, with no wait.
        AddHandler gateway.GetVehiclesCompleted, Sub(sender, e) vehiclesError = e.GpsError
        AddHandler gateway.GetMessagesCompleted, Sub(sender, e) messagesError = e.GpsError

        gateway.GetVehiclesAsync()
        gateway.GetMessagesAsync("")

        For Each gpsError In {vehiclesError, messagesError}
            Assert.Equal("GpsAccount is required", gpsError.Message)
            Assert.Contains("GetGateway", gpsError.StackTrace)
        Next
    End Sub

    ''' <summary>
    ''' The columns after the id are send message, send job, job updates and server-side GPS; every
    ''' provider reports vehicle updates, so that one is asserted true without a column.
    ''' </summary>
    <Theory>
    <InlineData(1, False, False, False, False)>
    <InlineData(2, True, True, False, False)>
    <InlineData(3, False, False, False, True)>
    <InlineData(4, False, False, False, False)>
    <InlineData(5, True, True, True, True)>
    <InlineData(6, False, False, False, True)>
    Public Sub EachProviderTellsWhatItSupportsAndRefusesTheRest(ByVal gatewayId As Integer, ByVal sendMessage As Boolean, ByVal sendJob As Boolean, ByVal jobUpdates As Boolean, ByVal serverSide As Boolean)
        Dim gateway = ProvidersFixture.Gateway(gatewayId)

        Assert.Equal(sendMessage, gateway.SupportsSendMessage())
        Assert.Equal(sendJob, gateway.SupportsSendJob())
        Assert.True(gateway.SupportsReceiveVehicleUpdates())
        Assert.Equal(jobUpdates, gateway.SupportsReceiveJobUpdates())
        Assert.Equal(serverSide, gateway.IsServerSideGps())
        ' Only providers without messaging are checked for refusal, and the message names the
        ' provider by the GatewayName from GetGateways.
        If Not sendMessage Then
            Dim name = gateway.GetGateways()(gatewayId - 1).GatewayName
            Dim ex = Assert.Throws(Of Exception)(Sub() gateway.SendMessage("101", "Hi"))
            Assert.Equal("SendMessage not supported by " & name, ex.Message)
            ex = Assert.Throws(Of Exception)(Sub() gateway.GetMessages(""))
            Assert.Equal("GetMessages not supported by " & name, ex.Message)
        End If
    End Sub

    <Fact>
    Public Sub TomTomConvertsDegreesMinutesSecondsAndMillionthsOfADegree()
        Dim tomTom As New TomTomWorkGateway()

        ' Seconds may use a comma as the decimal mark: 51 + 30/60 + 26.4/3600 = 51.507333, and W
        ' makes 7/60 + 39/3600 = 0.1275 negative; text with no degree sign gives 0, and WGS84 form
        ' is degrees times 1,000,000.
        Assert.Equal(51.507333, tomTom.ConvertDMStoDecimal("51°30'26,4"""" N"), 6)
        Assert.Equal(-0.1275, tomTom.ConvertDMStoDecimal("0°7'39.0"""" W"), 6)
        Assert.Equal(0, tomTom.ConvertDMStoDecimal("51.5"))
        Assert.Equal(51507333, tomTom.ConvertDecimaltoWGS84(51.507333))
        Assert.Equal(-127500, tomTom.ConvertDecimaltoWGS84(-0.1275))
    End Sub

End Class
