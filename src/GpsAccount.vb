''' <summary>
''' Holds the settings for one GPS provider account as plain mutable properties with no validation,
''' exposed to COM under the fixed class, interface and events GUIDs. Gateways read it to build
''' their requests, and the same instance is copied into the completion event arguments so a handler
''' can tell which account a result belongs to.
''' </summary>
<Microsoft.VisualBasic.ComClass(GpsAccount.ClassId, GpsAccount.InterfaceId, GpsAccount.EventsId)> _
Public Class GpsAccount
#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "9a1f5faf-07dd-4edc-a01d-bdd7b72993f7"
    Public Const InterfaceId As String = "75a9a2ce-159b-4c11-a626-4f88669abbcd"
    Public Const EventsId As String = "497324c3-6b56-4615-8dde-0b4fea7458ed"
#End Region

    ''' <summary>
    ''' Stored as an Integer, the same type as the GatewayId each gateway class returns;
    ''' VehiclePathGateway returns 3.
    ''' </summary>
    Private _gatewayId As Integer
    Public Property GatewayId() As Integer
        Get
            Return _gatewayId
        End Get
        Set(ByVal value As Integer)
            _gatewayId = value
        End Set
    End Property
    Private _accountId As String
    Public Property AccountId() As String
        Get
            Return _accountId
        End Get
        Set(ByVal value As String)
            _accountId = value
        End Set
    End Property
    ''' <summary>
    ''' VehiclePathGateway URL-encodes this value and sends it as the login form field, so
    ''' characters such as &amp; or = in it cannot split the request body.
    ''' </summary>
    Private _accountUserName As String
    Public Property AccountUserName() As String
        Get
            Return _accountUserName
        End Get
        Set(ByVal value As String)
            _accountUserName = value
        End Set
    End Property
    ''' <summary>
    ''' Sent URL-encoded as the password form field alongside AccountUserName, and held in memory as
    ''' plain text.
    ''' </summary>
    Private _accountPassword As String
    Public Property AccountPassword() As String
        Get
            Return _accountPassword
        End Get
        Set(ByVal value As String)
            _accountPassword = value
        End Set
    End Property
    Private _fleetId As String
    Public Property FleetId() As String
        Get
            Return _fleetId
        End Get
        Set(ByVal value As String)
            _fleetId = value
        End Set
    End Property
    Private _fleetPassword As String
    Public Property FleetPassword() As String
        Get
            Return _fleetPassword
        End Get
        Set(ByVal value As String)
            _fleetPassword = value
        End Set
    End Property
    Private _customId As String
    Public Property CustomId() As String
        Get
            Return _customId
        End Get
        Set(ByVal value As String)
            _customId = value
        End Set
    End Property

End Class
