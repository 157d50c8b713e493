' Prints the fleet of the provider whose GatewayId (1 to 6) is given on the command line.
Imports TordeVo

Module Program
    Sub Main(ByVal args As String())
        Dim gateway As New GpsGateway()
        gateway.GpsAccount = New GpsAccount With {.GatewayId = CInt(args(0)), .AccountId = "demo", .AccountUserName = "dispatch", .AccountPassword = "secret", .FleetId = "1", .FleetPassword = "fleet"}
        For Each vehicle As GpsVehicle In gateway.GetVehicles()
            Console.WriteLine("{0}: {1}, {2} at {3}, speed {4}, heading {5}, {6}", vehicle.VehicleId, vehicle.Latitude, vehicle.Longitude, vehicle.LocationTime, vehicle.Speed, vehicle.Direction, vehicle.Status)
        Next
    End Sub
End Module
