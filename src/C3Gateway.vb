' Implements a gateway backed by a generated web service proxy and turns its unit location
' responses into GpsVehicle objects. GetVehicle and GetVehicles call the proxy synchronously.
' GetVehiclesAsync starts the proxy's event-based call, and the WithEvents handler converts the
' result and raises GetVehiclesCompleted. All paths share one lazily created proxy instance and
' one conversion routine, and all read the account id from GpsAccount, which must be set first.
Imports TordeVo.wsC3

<ComClass(C3Gateway.ClassId, C3Gateway.InterfaceId, C3Gateway.EventsId)> _
Public Class C3Gateway
    Inherits BaseGateway

#Region "COM GUIDs"
    Public Shadows Const ClassId As String = "56e78973-f8d0-4e7d-afa4-b82308effcd0"
    Public Shadows Const InterfaceId As String = "fb665b75-5ddc-4781-a8c1-3725e02b39fc"
    Public Shadows Const EventsId As String = "adb45dab-f9c8-4023-9d71-936d3c6ff0e3"
#End Region

    Friend Const C3GatewayId As Integer = 1

    ''' <summary>
    ''' WithEvents lets the Handles clause below attach to whatever proxy is stored here. Async
    ''' completions therefore arrive only for calls made on this instance.
    ''' </summary>
    Private WithEvents _c3WebService As C3UnitLocation

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Public and Internal Properties and Methods"
    Public Overrides ReadOnly Property GatewayId() As Integer
        Get
            Return C3GatewayId
        End Get
    End Property

    Public Overrides ReadOnly Property GatewayName() As String
        Get
            Return "TordeVo"
        End Get
    End Property

    Public Overrides ReadOnly Property GatewayWebsite() As String
        Get
            Return "http://www.c3tracking.com"
        End Get
    End Property

    Friend Overrides Function GetVehicle(ByVal vehicleId As String) As GpsVehicle
        Dim unitId As Integer
        ' The service identifies units by integer. A non-numeric id such as "A12" fails here and
        ' throws Invalid VehicleId without any service call.
        If Integer.TryParse(vehicleId, unitId) Then
            Dim unitsResponse As wsC3.C3UnitLocationResponse = C3WebService.locateDevice(unitId, Me.GpsAccount.AccountId)
            ' A null response or an empty location list is treated as an unknown unit or account.
            ' For a known unit, the first converted entry is returned.
            If unitsResponse IsNot Nothing AndAlso unitsResponse.unitLocations IsNot Nothing AndAlso unitsResponse.unitLocations.Count > 0 Then
                Dim gpsVehicles As List(Of GpsVehicle) = GetVehiclesFromUnitResponse(unitsResponse)
                If gpsVehicles.Count > 0 Then
                    Return gpsVehicles(0)
                End If
                Throw New Exception("Invalid VehicleId or AccountId")
            End If
            Throw New Exception("Invalid VehicleId or AccountId")
        End If
        Throw New Exception("Invalid VehicleId")
    End Function

    Friend Overrides Function GetVehicles() As List(Of GpsVehicle)
        ' A null or empty response yields an empty list rather than an exception, because the
        ' conversion routine checks for both.
        Dim unitsResponse As wsC3.C3UnitLocationResponse = C3WebService.locateAllDevices(Me.GpsAccount.AccountId)
        Return GetVehiclesFromUnitResponse(unitsResponse)
    End Function

    Friend Overrides Sub GetVehiclesAsync()
        Dim ws As C3UnitLocation = C3WebService
        ' The account is captured in the state object, so the completion handler reports the
        ' result against the account in use when the call started, even if GpsAccount changes
        ' meanwhile.
        Dim state As New GpsAsyncRequestState(Of C3UnitLocation)(ws, Me.GpsAccount)
        C3WebService.locateAllDevicesAsync(Me.GpsAccount.AccountId, state)
    End Sub
#End Region

    ''' <summary>
    ''' Creates the proxy on first use and reuses it afterward. Async calls must go through this
    ''' shared instance, since only the proxy held in the WithEvents field has its completion event
    ''' hooked up.
    ''' </summary>
    Private ReadOnly Property C3WebService() As wsC3.C3UnitLocation
        Get
            If _c3WebService Is Nothing Then
                _c3WebService = New C3UnitLocation()
            End If

            Return _c3WebService
        End Get
    End Property

#Region "Web Service Events Handlers"
    Private Sub _c3WebService_locateAllDevicesCompleted(ByVal sender As Object, ByVal e As locateAllDevicesCompletedEventArgs) Handles _c3WebService.locateAllDevicesCompleted
        Dim args As New GetVehiclesEventArgs()
        ' UserState is the state object passed to locateAllDevicesAsync. The cast expects that
        ' call to be started only with this state type.
        args.GpsAccount = CType(e.UserState, GpsAsyncRequestState(Of C3UnitLocation)).GpsAccount
        ' On success, Vehicles is filled and GpsError is left unset. On failure, only GpsError is
        ' set, copying the exception's message, source and stack trace.
        If (e.Error Is Nothing) Then
            args.Vehicles = GetVehiclesFromUnitResponse(e.Result).ToArray()
        Else
            args.GpsError = New GpsError With {.Message = e.Error.Message, .Source = e.Error.Source, .StackTrace = e.Error.StackTrace}
        End If
        RaiseGetVehiclesCompleted(args)
    End Sub

    ''' <summary>
    ''' Maps each unit location to a GpsVehicle and turns the numeric device id into the string
    ''' VehicleId. A null response or a null or empty list returns an empty list.
    ''' </summary>
    Private Function GetVehiclesFromUnitResponse(ByVal unitLocationResponse As C3UnitLocationResponse) As List(Of GpsVehicle)
        Dim vehicles As New List(Of GpsVehicle)
        If unitLocationResponse IsNot Nothing AndAlso unitLocationResponse.unitLocations IsNot Nothing AndAlso unitLocationResponse.unitLocations.Count > 0 Then
            For Each unitLocation As C3UnitLocation1 In unitLocationResponse.unitLocations
                Dim vehicle As New GpsVehicle()
                With vehicle
                    .VehicleId = CStr(unitLocation.deviceID)
                    .LocationTime = unitLocation.locationTime
                    .Latitude = unitLocation.latitude
                    .Longitude = unitLocation.longitude
                    .Status = unitLocation.status
                    .Speed = unitLocation.speed
                    ' Direction is set only when the unit is moving and reports a heading;
                    ' otherwise it keeps GpsVehicle's default.
                    If (.Speed > 0 AndAlso unitLocation.heading IsNot Nothing) Then
                        .Direction = CInt(unitLocation.heading.Value)
                    End If
                End With
                vehicles.Add(vehicle)
            Next
        End If

        Return vehicles
    End Function
#End Region
End Class
