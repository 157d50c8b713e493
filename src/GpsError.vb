''' <summary>
''' Error details held as plain strings for COM clients. The class does not inherit Exception, so
''' Source and StackTrace are only what a caller assigns.
''' </summary>
<Microsoft.VisualBasic.ComClass(GpsError.ClassId, GpsError.InterfaceId, GpsError.EventsId)> _
Public Class GpsError

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "61dd3d78-62d9-44de-aa45-c4e37d5b3563"
    Public Const InterfaceId As String = "8a074e3d-5093-4136-aeac-8ee2f9f642f8"
    Public Const EventsId As String = "46215ac7-bbdb-491c-a8e0-29fe633f86bc"
#End Region

    Private _message As String
    Public Property Message() As String
        Get
            Return _message
        End Get
        Set(ByVal value As String)
            _message = value
        End Set
    End Property
    Private _source As String
    Public Property Source() As String
        Get
            Return _source
        End Get
        Set(ByVal value As String)
            _source = value
        End Set
    End Property
    Private _stackTrace As String
    Public Property StackTrace() As String
        Get
            Return _stackTrace
        End Get
        Set(ByVal value As String)
            _stackTrace = value
        End Set
    End Property
End Class
