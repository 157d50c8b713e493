' Exposes one COM-visible entry point over six GPS provider gateways, picking the provider by the
' GatewayId of the assigned GpsAccount. Every public operation goes through GetGateway, which
' creates one instance per provider on first use, reuses it afterwards, hands it the current
' account and delegates the call to it. Synchronous calls let exceptions reach the caller, while
' the two Async methods turn failures to start into completion events. Provider completion events
' are caught through the WithEvents fields and re-raised from this class, so callers subscribe
' here only. GpsAccount must be set before any other method is called.
Option Explicit On
Option Strict On

Imports TordeVo.BaseGateway

''' <summary>
''' ComClass publishes the class to COM under these three fixed GUIDs as its class, interface and
''' events identifiers; changing them breaks existing COM registrations and clients.
''' </summary>
<ComClass(GpsGateway.ClassId, GpsGateway.InterfaceId, GpsGateway.EventsId)> _
Public Class GpsGateway

#Region "COM GUIDs"
    Public Const ClassId As String = "de111436-6577-4f18-9c9c-443718641cdb"
    Public Const InterfaceId As String = "f004a2c4-7d8a-493e-8f62-ed2160752e7b"
    Public Const EventsId As String = "cdc64835-d3bb-4a10-a5ad-6b978a856650"
#End Region

#Region "Private Objects"
    ''' <summary>
    ''' Cached provider instances, one per GatewayId, filled on first use by GetGateway; declaring
    ''' them WithEvents is what attaches the Handles methods below, so this class ignores the events
    ''' of a gateway held anywhere else.
    ''' </summary>
    Private WithEvents pC3Gateway As C3Gateway
    Private WithEvents pTeletracGateway As TeletracGateway
    Private WithEvents pVehiclePathGateway As VehiclePathGateway
    Private WithEvents pITrakGateway As ITrakGateway
    Private WithEvents pTomTomWorkGateway As TomTomWorkGateway
    Private WithEvents pContigoGateway As ContigoGateway
#End Region

#Region "Properties"
    ''' <summary>
    ''' Read on every call rather than once, so replacing the account switches later calls to the
    ''' matching provider, while instances made for earlier accounts stay cached.
    ''' </summary>
    Private _gpsAccount As GpsAccount
    Public Property GpsAccount() As GpsAccount
        Get
            Return _gpsAccount
        End Get
        Set(ByVal value As GpsAccount)
            _gpsAccount = value
        End Set
    End Property
#End Region

#Region "Events"
    ''' <summary>
    ''' Raised with the provider gateway as sender when a provider completes, but with this object
    ''' as sender when the Async call fails before the provider starts.
    ''' </summary>
    Public Event GetVehiclesCompleted(ByVal sender As Object, ByVal e As GetVehiclesEventArgs)
    Public Event GetMessagesCompleted(ByVal sender As Object, ByVal e As GetMessagesEventArgs)
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Returns new, uncached instances, one per provider in GatewayId order; they are not the
    ''' WithEvents fields, carry no GpsAccount, and their events never reach this class.
    ''' </summary>
    Public Function GetGateways() As BaseGateway()
        Dim gateways As New List(Of BaseGateway)
        gateways.Add(New C3Gateway())  ' GatewayId 1
        gateways.Add(New TeletracGateway())  ' GatewayId 2
        gateways.Add(New VehiclePathGateway()) ' GatewayId 3
        gateways.Add(New ITrakGateway()) ' GatewayId 4
        gateways.Add(New TomTomWorkGateway()) ' GatewayId 5
        gateways.Add(New ContigoGateway()) ' GatewayId 6
        Return gateways.ToArray()
    End Function

    ''' <summary>
    ''' Maps GpsAccount.GatewayId to its provider, creating the provider on first use. For example,
    ''' with an account whose GatewayId equals TeletracGateway.TeletracGatewayId, the first call
    ''' creates pTeletracGateway and later calls return that same instance. A missing account and an
    ''' unmatched id both throw a plain Exception.
    ''' </summary>
    Private Function GetGateway() As BaseGateway

        If (Me.GpsAccount IsNot Nothing) Then

            Dim gateway As BaseGateway = Nothing

            Select Case Me.GpsAccount.GatewayId
                Case C3Gateway.C3GatewayId
                    If (pC3Gateway Is Nothing) Then
                        pC3Gateway = New C3Gateway()
                    End If
                    gateway = pC3Gateway
                Case TeletracGateway.TeletracGatewayId
                    If (pTeletracGateway Is Nothing) Then
                        pTeletracGateway = New TeletracGateway()
                    End If
                    gateway = pTeletracGateway
                Case VehiclePathGateway.VehiclePathGatewayId
                    If (pVehiclePathGateway Is Nothing) Then
                        pVehiclePathGateway = New VehiclePathGateway()
                    End If
                    gateway = pVehiclePathGateway
                Case ITrakGateway.ITrakGatewayId
                    If (pITrakGateway Is Nothing) Then
                        pITrakGateway = New ITrakGateway()
                    End If
                    gateway = pITrakGateway
                Case TomTomWorkGateway.TomTomWorkGatewayId
                    If pTomTomWorkGateway Is Nothing Then
                        pTomTomWorkGateway = New TomTomWorkGateway()
                    End If
                    gateway = pTomTomWorkGateway
                Case ContigoGateway.ContigoGatewayId
                    If pContigoGateway Is Nothing Then
                        pContigoGateway = New ContigoGateway()
                    End If
                    gateway = pContigoGateway

            End Select

            ' Assigned on every call, not only at creation, so a reused provider always works with
            ' the account currently set here.
            If (gateway IsNot Nothing) Then
                gateway.GpsAccount = Me.GpsAccount
                Return gateway
            Else
                Throw New Exception("Invalid GatewayId")
            End If
        Else
            Throw New Exception("GpsAccount is required")
        End If
    End Function
#End Region

#Region "Methods"
    ''' <summary>
    ''' Like every synchronous method here, this lets GetGateway's exceptions reach the caller
    ''' instead of returning False.
    ''' </summary>
    Public Function SupportsSendMessage() As Boolean
        Dim gateway As BaseGateway = GetGateway()
        Return gateway.SupportsSendMessage
    End Function

    Public Function SupportsSendJob() As Boolean
        Dim gateway As BaseGateway = GetGateway()
        Return gateway.SupportsSendJob
    End Function

    Public Function SupportsReceiveVehicleUpdates() As Boolean
        Dim gateway As BaseGateway = GetGateway()
        Return gateway.SupportsReceiveVehicleUpdates
    End Function

    Public Function SupportsReceiveJobUpdates() As Boolean
        Dim gateway As BaseGateway = GetGateway()
        Return gateway.SupportsReceiveJobUpdates
    End Function

    Public Function IsServerSideGps() As Boolean
        Dim gateway As BaseGateway = GetGateway()
        Return gateway.IsServerSideGps
    End Function

    Public Sub SendMessage(ByVal vehicleId As String, ByVal message As String)
        Dim gateway As BaseGateway = GetGateway()
        gateway.SendMessage(vehicleId, message)
    End Sub

    Public Sub SendJob(ByVal vehicleId As String, ByRef job As GpsJob)
        Dim gateway As BaseGateway = GetGateway()
        gateway.SendJob(vehicleId, job)
    End Sub

    ''' <summary>
    ''' Converts the provider's result to an array for COM callers and passes previousMessageId
    ''' through unchanged.
    ''' </summary>
    Public Function GetMessages(ByVal previousMessageId As String) As GpsMessage()
        Dim gateway As BaseGateway = GetGateway()
        Return gateway.GetMessages(previousMessageId).ToArray
    End Function

    ''' <summary>
    ''' Failures thrown while choosing the gateway or starting the request are reported as a
    ''' GetMessagesCompleted event carrying only a GpsError, raised before this method returns; a
    ''' successful result arrives later through the forwarded provider event.
    ''' </summary>
    Public Sub GetMessagesAsync(ByVal previousMessageId As String)
        Try
            Dim gateway As BaseGateway = GetGateway()
            gateway.GetMessagesAsync(previousMessageId)
        Catch ex As Exception
            Dim e As GetMessagesEventArgs = New GetMessagesEventArgs()
            e.GpsError = New GpsError
            With e.GpsError
                .Message = ex.Message
                .Source = ex.Source
                .StackTrace = ex.StackTrace
            End With
            RaiseEvent GetMessagesCompleted(Me, e)
        End Try
    End Sub

    Public Function GetVehicle(ByVal vehicleId As String) As GpsVehicle
        Dim gateway As BaseGateway = GetGateway()
        Return gateway.GetVehicle(vehicleId)
    End Function

    Public Function GetVehicles() As GpsVehicle()
        Dim gateway As BaseGateway = GetGateway()
        Return gateway.GetVehicles.ToArray
    End Function

    ''' <summary>
    ''' Reports start-up failures the same way as GetMessagesAsync, but through
    ''' GetVehiclesCompleted.
    ''' </summary>
    Public Sub GetVehiclesAsync()
        Try
            Dim gateway As BaseGateway = GetGateway()
            gateway.GetVehiclesAsync()
        Catch ex As Exception
            Dim e As GetVehiclesEventArgs = New GetVehiclesEventArgs()
            e.GpsError = New GpsError
            With e.GpsError
                .Message = ex.Message
                .Source = ex.Source
                .StackTrace = ex.StackTrace
            End With
            RaiseEvent GetVehiclesCompleted(Me, e)
        End Try
    End Sub

    ''' <summary>
    ''' Each handler passes the provider's sender and arguments on unchanged.
    ''' </summary>
    Private Sub pC3Gateway_GetVehiclesCompleted(ByVal sender As Object, ByVal e As GetVehiclesEventArgs) Handles pC3Gateway.GetVehiclesCompleted
        RaiseEvent GetVehiclesCompleted(sender, e)
    End Sub
    Private Sub pTeletracGateway_GetVehiclesCompleted(ByVal sender As Object, ByVal e As GetVehiclesEventArgs) Handles pTeletracGateway.GetVehiclesCompleted
        RaiseEvent GetVehiclesCompleted(sender, e)
    End Sub
    Private Sub pVehiclePathGateway_GetVehiclesCompleted(ByVal sender As Object, ByVal e As GetVehiclesEventArgs) Handles pVehiclePathGateway.GetVehiclesCompleted
        RaiseEvent GetVehiclesCompleted(sender, e)
    End Sub
    Private Sub pITrakGateway_GetVehiclesCompleted(ByVal sender As Object, ByVal e As GetVehiclesEventArgs) Handles pITrakGateway.GetVehiclesCompleted
        RaiseEvent GetVehiclesCompleted(sender, e)
    End Sub
    Private Sub pTomTomWorkGateway_GetVehiclesCompleted(ByVal sender As Object, ByVal e As GetVehiclesEventArgs) Handles pTomTomWorkGateway.GetVehiclesCompleted
        RaiseEvent GetVehiclesCompleted(sender, e)
    End Sub
    Private Sub pContigoGateway_GetVehiclesCompleted(ByVal sender As Object, ByVal e As GetVehiclesEventArgs) Handles pContigoGateway.GetVehiclesCompleted
        RaiseEvent GetVehiclesCompleted(sender, e)
    End Sub
    ''' <summary>
    ''' GetMessagesCompleted is forwarded from the providers that read messages, Teletrac and TomTomWork.
    ''' </summary>
    Private Sub pTeletracGateway_GetMessagesCompleted(ByVal sender As Object, ByVal e As GetMessagesEventArgs) Handles pTeletracGateway.GetMessagesCompleted
        RaiseEvent GetMessagesCompleted(sender, e)
    End Sub
    Private Sub pTomTomWorkGateway_GetMessagesCompleted(ByVal sender As Object, ByVal e As GetMessagesEventArgs) Handles pTomTomWorkGateway.GetMessagesCompleted
        RaiseEvent GetMessagesCompleted(sender, e)
    End Sub
#End Region

End Class
