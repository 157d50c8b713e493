''' <summary>
''' Payload for the completed vehicle fetch. GpsAccount is the account the request was made for,
''' and GpsError is set when the fetch failed.
''' </summary>
<Microsoft.VisualBasic.ComClass(GetVehiclesEventArgs.ClassId, GetVehiclesEventArgs.InterfaceId, GetVehiclesEventArgs.EventsId)> _
Public Class GetVehiclesEventArgs
    Inherits System.EventArgs

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "8157c6ed-741f-4e3a-b5ab-016f1a97f399"
    Public Const InterfaceId As String = "b14fa12f-3e72-4a51-bc50-a7d11defbc1c"
    Public Const EventsId As String = "c573e165-c3e7-4922-827d-f545c8cb9c0a"
#End Region

    Private _gpsAccount As GpsAccount
    Public Property GpsAccount() As GpsAccount
        Get
            Return _gpsAccount
        End Get
        Set(ByVal value As GpsAccount)
            _gpsAccount = value
        End Set
    End Property
    Private _gpsVehicles As GpsVehicle()
    ''' <summary>
    ''' An array, so COM clients can read it. It stays Nothing until a value is assigned.
    ''' </summary>
    Public Property Vehicles() As GpsVehicle()
        Get
            Return _gpsVehicles
        End Get
        Set(ByVal value As GpsVehicle())
            _gpsVehicles = value
        End Set
    End Property
    Private _gpsError As GpsError
    Public Property GpsError() As GpsError
        Get
            Return _gpsError
        End Get
        Set(ByVal value As GpsError)
            _gpsError = value
        End Set
    End Property
End Class
