Imports System.Net
Imports System.Threading
Imports TordeVo
Imports Xunit

''' <summary>
''' Locating a vehicle and listing the fleet through each provider, against the stand-in.
''' </summary>
<Collection("Providers")>
Public Class VehiclesTests

    ''' <summary>
    ''' The columns are the gateway id, then the moving vehicle's expected speed, heading, status
    ''' and seconds of its location time. Every gateway reads the same fleet, so the differences
    ''' come from each gateway's conversion: gateway 2 gives 0 speed and heading and a status word,
    ''' gateways 4 and 5 give 62 where the others give 100, and gateway 5 has no seconds.
    ''' </summary>
    <Theory>
    <InlineData(1, 100, 90, "AV", 15)>
    <InlineData(2, 0, 0, "Available", 15)>
    <InlineData(3, 100, 90, Nothing, 15)>
    <InlineData(4, 62, 90, Nothing, 15)>
    <InlineData(5, 62, 90, Nothing, 0)>
    <InlineData(6, 100, 90, Nothing, 15)>
    Public Sub GetVehiclesConvertsEachProvidersValues(ByVal gatewayId As Integer, ByVal speed As Integer, ByVal direction As Integer, ByVal status As String, ByVal seconds As Integer)
        Dim vehicles = ProvidersFixture.Gateway(gatewayId).GetVehicles()

        Assert.Equal({"101", "102"}, vehicles.Select(Function(v) v.VehicleId))
        Dim moving = vehicles(0)
        Assert.Equal(51.507333, moving.Latitude, 4)
        Assert.Equal(-0.1275, moving.Longitude, 4)
        Assert.Equal(speed, moving.Speed)
        Assert.Equal(direction, moving.Direction)
        Assert.Equal(status, moving.Status)
        Assert.Equal(New DateTime(2026, 12, 1, 9, 30, seconds), moving.LocationTime)
        ' The stopped vehicle's heading of 180 is not kept.
        Assert.Equal(0, vehicles(1).Direction)
    End Sub

    <Theory>
    <InlineData(3)>
    <InlineData(4)>
    <InlineData(5)>
    <InlineData(6)>
    Public Sub GetVehiclesReadsTheServersDottedNumbersUnderACommaCulture(ByVal gatewayId As Integer)
        ' Under de-DE the comma is the decimal mark, so this passes only if these gateways read
        ' the server's dotted numbers without the thread's culture; the culture is restored in
        ' Finally because it stays on the thread for later tests.
        Dim culture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim moving = ProvidersFixture.Gateway(gatewayId).GetVehicles()(0)
            Assert.Equal(51.507333, moving.Latitude, 4)
            Assert.Equal(-0.1275, moving.Longitude, 4)
            ' A range is used because gateway 5 drops the seconds that the others keep.
            Assert.InRange(moving.LocationTime, New DateTime(2026, 12, 1, 9, 30, 0), New DateTime(2026, 12, 1, 9, 30, 15))
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ''' <summary>
    ''' Each gateway words its unknown-id error in its own way; gateway 6 is absent because it
    ''' throws a WebException instead.
    ''' </summary>
    <Theory>
    <InlineData(1, "Invalid VehicleId or AccountId")>
    <InlineData(2, "Invalid VehicleId")>
    <InlineData(3, "Invalid VehicleId or AccountId")>
    <InlineData(4, "Invalid VehicleId or AccountId")>
    <InlineData(5, "Invalid VehicleId or Login")>
    Public Sub GetVehicleFindsAKnownIdAndRefusesAnUnknownOne(ByVal gatewayId As Integer, ByVal unknownIdError As String)
        Dim gateway = ProvidersFixture.Gateway(gatewayId)

        Dim vehicle = gateway.GetVehicle("102")
        Assert.Equal("102", vehicle.VehicleId)
        Assert.Equal(40.7128, vehicle.Latitude, 4)

        Dim ex = Assert.Throws(Of Exception)(Sub() gateway.GetVehicle("999"))
        Assert.Equal(unknownIdError, ex.Message)
    End Sub

    <Fact>
    Public Sub C3RefusesANonNumericIdAndContigoAnUnknownOne()
        ' Gateway 1 refuses a non-numeric id before the lookup, with a message that differs from
        ' its unknown-id one.
        Dim ex = Assert.Throws(Of Exception)(Sub() ProvidersFixture.Gateway(1).GetVehicle("abc"))
        Assert.Equal("Invalid VehicleId", ex.Message)

        Dim contigo = ProvidersFixture.Gateway(6)
        Assert.Equal(-74.006, contigo.GetVehicle("102").Longitude, 4)
        ' Gateway 6 passes the server's 404 out as a WebException, not as a message of its own.
        Dim notFound = Assert.Throws(Of WebException)(Sub() contigo.GetVehicle("999"))
        Assert.Equal(HttpStatusCode.NotFound, DirectCast(notFound.Response, HttpWebResponse).StatusCode)
    End Sub

    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    <InlineData(3)>
    <InlineData(4)>
    <InlineData(5)>
    <InlineData(6)>
    Public Sub GetVehiclesAsyncRaisesTheFleetWithTheAccount(ByVal gatewayId As Integer)
        ' Every gateway must raise its event within the ten-second wait, with no error and both
        ' vehicles in fleet order.
        Dim gateway = ProvidersFixture.Gateway(gatewayId)
        Dim completed = ProvidersFixture.Completed(Of GetVehiclesEventArgs)(Sub(handler)
                                                                        AddHandler gateway.GetVehiclesCompleted, Sub(sender, e) handler(sender, e)
                                                                        gateway.GetVehiclesAsync()
                                                                    End Sub)
        Assert.Null(completed.GpsError)
        Assert.Same(gateway.GpsAccount, completed.GpsAccount)
        Assert.Equal({"101", "102"}, completed.Vehicles.Select(Function(v) v.VehicleId))
    End Sub

    <Theory>
    <InlineData(3, "VehiclePathGetAllVehiclesUrl")>
    <InlineData(4, "ITrakUrl")>
    <InlineData(5, "TomTomWorkUrl")>
    Public Sub GetVehiclesAsyncRaisesAServersErrorStatusAsTheGpsError(ByVal gatewayId As Integer, ByVal urlSetting As String)
        ' Gateway 3 has a URL setting of its own for the whole fleet; pointing each setting at a
        ' path the server lacks makes it answer 404, which arrives as the event's GpsError while
        ' the account is still passed back.
        Dim gateway = ProvidersFixture.Gateway(gatewayId)
        Dim completed = ProvidersFixture.Completed(Of GetVehiclesEventArgs)(Sub(handler)
                                                                        AddHandler gateway.GetVehiclesCompleted, Sub(sender, e) handler(sender, e)
                                                                        ProvidersFixture.WithSetting(urlSetting, "http://localhost:8301/missing", Sub() gateway.GetVehiclesAsync())
                                                                    End Sub)
        Assert.Contains("(404)", completed.GpsError.Message)
        Assert.Same(gateway.GpsAccount, completed.GpsAccount)
    End Sub

End Class
