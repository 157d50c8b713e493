''' <summary>
''' Payload for a messages result, shaped like GetVehiclesEventArgs, with Messages in place of
''' Vehicles.
''' </summary>
<Microsoft.VisualBasic.ComClass(GetMessagesEventArgs.ClassId, GetMessagesEventArgs.InterfaceId, GetMessagesEventArgs.EventsId)> _
Public Class GetMessagesEventArgs
    Inherits System.EventArgs

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "b50f04ad-3e5f-4111-a4af-664619b69c1c"
    Public Const InterfaceId As String = "1dd3d1fb-3dd9-4ad8-8f0a-42e900ef7c98"
    Public Const EventsId As String = "333e21fa-27be-485c-a2db-612db5887598"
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
    Private _gpsMessages As GpsMessage()
    ''' <summary>
    ''' An array rather than a generic list, so COM clients can read it. It stays Nothing until
    ''' assigned.
    ''' </summary>
    Public Property Messages() As GpsMessage()
        Get
            Return _gpsMessages
        End Get
        Set(ByVal value As GpsMessage())
            _gpsMessages = value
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
