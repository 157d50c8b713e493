''' <summary>
''' Carries what an asynchronous callback needs across the Begin/End boundary: the pending request
''' of type T, the account it was made for, and the encoded body bytes. VehiclePathGateway passes
''' one instance as the async state to both its request-stream callback and its timeout callback.
''' </summary>
Friend Class GpsAsyncRequestState(Of T)

    Private _request As T
    Public Property Request() As T
        Get
            Return _request
        End Get
        Set(ByVal value As T)
            _request = value
        End Set
    End Property

    Private _gpsAccount As GpsAccount
    Public Property GpsAccount() As GpsAccount
        Get
            Return _gpsAccount
        End Get
        Set(ByVal value As GpsAccount)
            _gpsAccount = value
        End Set
    End Property

    Private _byteData As Byte()
    Public Property ByteData() As Byte()
        Get
            Return _byteData
        End Get
        Set(ByVal value As Byte())
            _byteData = value
        End Set
    End Property

    Public Sub New(ByVal request As T, ByVal gpsAccount As GpsAccount)
        _request = request
        _gpsAccount = gpsAccount
    End Sub

End Class
