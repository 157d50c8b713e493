' Defines the common base for GPS gateways exposed to COM: identity and capability flags with
' conservative defaults, plus fetch and send operations that throw until a subclass overrides
' them. Callers assign GpsAccount first, because subclasses read it for every request.
' Asynchronous fetches report back through the GetVehiclesCompleted and GetMessagesCompleted
' events. Subclasses raise those events through the protected Raise helpers once their background
' work ends.
Imports System

''' <summary>
''' ComClass registers the type for COM under the three fixed GUIDs below, and COM clients bind to
''' those identifiers. Changing any of them breaks clients built against the old ones.
''' </summary>
<ComClass(BaseGateway.ClassId, BaseGateway.InterfaceId, BaseGateway.EventsId)> _
Public Class BaseGateway

#Region "COM GUIDs"
    Public Const ClassId As String = "daf7b8ed-b810-49f5-a7d7-2d8ee31f98ef"
    Public Const InterfaceId As String = "d21883ae-5552-4291-83f3-2bee5409028b"
    Public Const EventsId As String = "3b5ff52b-089b-45a7-91ee-c2e7ca8d843f"
#End Region

    Friend Delegate Sub GetVehiclesCompletedEventHandler(ByVal sender As Object, ByVal e As GetVehiclesEventArgs)

    Friend Delegate Sub GetMessagesCompletedEventHandler(ByVal sender As Object, ByVal e As GetMessagesEventArgs)

#Region "Private Variables"
    Private _gpsAccount As GpsAccount
#End Region

#Region "Events Declarations"
    Friend Event GetVehiclesCompleted As GetVehiclesCompletedEventHandler
    Friend Event GetMessagesCompleted As GetMessagesCompletedEventHandler
#End Region

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Public and Internal Properties and Methods"
    ''' <summary>
    ''' Holds the account whose credentials and ids the subclasses use in their requests. It is
    ''' Friend, so it is not on the COM interface, and it stays Nothing until code inside the
    ''' assembly assigns it.
    ''' </summary>
    Friend Property GpsAccount() As GpsAccount
        Get
            Return _gpsAccount
        End Get
        Set(ByVal value As GpsAccount)
            _gpsAccount = value
        End Set
    End Property


    ''' <summary>
    ''' The defaults describe no real gateway: id 0, name Unknown and an empty website. Both
    ''' gateways shown override these with their own values.
    ''' </summary>
    Public Overridable ReadOnly Property GatewayId() As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overridable ReadOnly Property GatewayName() As String
        Get
            Return "Unknown"
        End Get
    End Property

    Public Overridable ReadOnly Property GatewayWebsite() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' These are capability flags for callers to test before invoking an operation. Subclasses
    ''' override only the flags whose value they change.
    ''' </summary>
    Public Overridable ReadOnly Property SupportsSendMessage() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property SupportsSendJob() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property SupportsReceiveVehicleUpdates() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property SupportsReceiveJobUpdates() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsServerSideGps() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Each operation below throws a plain Exception that names GatewayName. Because that property
    ''' is overridable, the message carries the subclass's own name rather than Unknown.
    ''' </summary>
    Friend Overridable Function GetVehicle(ByVal vehicleId As String) As GpsVehicle
        Throw New Exception("GetVehicle not supported by " & GatewayName)
    End Function

    Friend Overridable Function GetVehicles() As List(Of GpsVehicle)
        Throw New Exception("GetVehicles not supported by " & GatewayName)
    End Function

    Friend Overridable Sub GetVehiclesAsync()
        Throw New Exception("GetVehiclesAsync not supported by " & GatewayName)
    End Sub

    Friend Overridable Sub SendMessage(ByVal vehicleId As String, ByVal message As String)
        Throw New Exception("SendMessage not supported by " & GatewayName)
    End Sub

    ''' <summary>
    ''' job is ByRef, so an override may replace the caller's GpsJob instance, not just change its
    ''' fields.
    ''' </summary>
    Friend Overridable Sub SendJob(ByVal vehicleId As String, ByRef job As GpsJob)
        Throw New Exception("SendJob not supported by " & GatewayName)
    End Sub

    Friend Overridable Function GetMessages(ByVal previousMessageId As String) As List(Of GpsMessage)
        Throw New Exception("GetMessages not supported by " & GatewayName)
    End Function

    Friend Overridable Sub GetMessagesAsync(ByVal previousMessageId As String)
        Throw New Exception("GetMessagesAsync not supported by " & GatewayName)
    End Sub
#End Region

#Region "Protected Methods"
    ''' <summary>
    ''' VB allows RaiseEvent only inside the declaring class, so subclasses raise the Friend events
    ''' through these helpers. Handlers run synchronously on whatever thread calls the helper.
    ''' </summary>
    Protected Overloads Sub RaiseGetVehiclesCompleted(ByVal e As GetVehiclesEventArgs)
        RaiseEvent GetVehiclesCompleted(Me, e)
    End Sub

    Protected Overloads Sub RaiseGetMessagesCompleted(ByVal e As GetMessagesEventArgs)
        RaiseEvent GetMessagesCompleted(Me, e)
    End Sub
#End Region
End Class
