Option Explicit On
Option Strict On
Imports System.Runtime.InteropServices

''' <summary>
''' A vehicle's last known position, as a provider reports it. Serializable, because
''' ContigoGateway passes vehicles through a BinaryFormatter.
''' </summary>
<ComClass(GpsVehicle.ClassId, GpsVehicle.InterfaceId, GpsVehicle.EventsId)> _
<Serializable()> _
Public Class GpsVehicle

#Region "COM GUIDs"
    ''' <summary>
    ''' ComClass takes these three constants as the COM class, interface and events identities, so
    ''' changing any of them gives COM clients a different type.
    ''' </summary>
    Public Const ClassId As String = "290c362b-90cb-4ab8-9c5d-fdfa7e092096"
    Public Const InterfaceId As String = "4d0303af-830b-4bac-bef7-47d9b43cf29d"
    Public Const EventsId As String = "81b29e5d-e81d-4a2f-90fc-0849ca5d1b12"
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' BinaryFormatter writes these private fields by name, so renaming or retyping one changes the
    ''' serialized form of every vehicle.
    ''' </summary>
    Private _vehicleId As String
    ''' <summary>
    ''' Unset coordinates stay 0, so a vehicle never given a position reads as 0, 0.
    ''' </summary>
    Private _latitude As Double
    Private _longitude As Double
    ''' <summary>
    ''' Speed and Direction are stored as given, with no unit or range check; a heading of 400 or -5
    ''' is kept unchanged.
    ''' </summary>
    Private _speed As Integer
    Private _direction As Integer
    ''' <summary>
    ''' An unset LocationTime holds the default Date value, not Nothing.
    ''' </summary>
    Private _locationTime As Date
    ''' <summary>
    ''' VehicleId and Status stay Nothing until assigned.
    ''' </summary>
    Private _status As String
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Every setter stores its value directly, with no validation or change notification.
    ''' </summary>
    Public Property VehicleId() As String
        Get
            Return _vehicleId
        End Get
        Set(ByVal value As String)
            _vehicleId = value
        End Set
    End Property
    Public Property Latitude() As Double
        Get
            Return _latitude
        End Get
        Set(ByVal value As Double)
            _latitude = value
        End Set
    End Property
    Public Property Longitude() As Double
        Get
            Return _longitude
        End Get
        Set(ByVal value As Double)
            _longitude = value
        End Set
    End Property
    Public Property Speed() As Integer
        Get
            Return _speed
        End Get
        Set(ByVal value As Integer)
            _speed = value
        End Set
    End Property
    Public Property Direction() As Integer
        Get
            Return _direction
        End Get
        Set(ByVal value As Integer)
            _direction = value
        End Set
    End Property
    Public Property LocationTime() As Date
        Get
            Return _locationTime
        End Get
        Set(ByVal value As Date)
            _locationTime = value
        End Set
    End Property
    Public Property Status() As String
        Get
            Return _status
        End Get
        Set(ByVal value As String)
            _status = value
        End Set
    End Property
#End Region

End Class
