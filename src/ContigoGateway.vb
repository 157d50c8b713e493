' Implements a gateway that reads vehicle positions over HTTP with Basic authentication, building
' request URLs from application settings plus the account's id and fleet id. Responses are XML
' text scanned with regular expressions rather than parsed. The fleet listing yields vehicle ids
' from uri attributes, and each id is then fetched separately through GetVehicle. GetVehiclesAsync
' runs that same fetch through a delegate on a background thread and returns the result as
' BinaryFormatter bytes in the shared state object. The completion callback deserializes those
' bytes and raises GetVehiclesCompleted.
Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Runtime.Serialization.Formatters.Binary

<ComClass(ContigoGateway.ClassId, ContigoGateway.InterfaceId, ContigoGateway.EventsId)> _
Public Class ContigoGateway
    Inherits BaseGateway

#Region "COM GUIDs"
    Public Shadows Const ClassId As String = "d66b43ca-53c1-46c9-b2b2-2cf85cddd17e"
    Public Shadows Const InterfaceId As String = "e5024d5c-9aa8-46e7-bcbf-6f70b781f36c"
    Public Shadows Const EventsId As String = "6b268514-4737-4713-b7ab-860352ac3f50"
#End Region

    Friend Const ContigoGatewayId As Integer = 6

    Private Const Timeout As Integer = 6000
    ''' <summary>
    ''' An alternation of six tag patterns, so each match fills exactly one named group;
    ''' getGroupValue therefore searches all matches for the first that captured a given field. The
    ''' lazy .*? stops at the first closing tag, so &lt;lat&gt;51.5&lt;/lat&gt; gives lat = 51.5.
    ''' </summary>
    Private Const VehicleRegEx As String = "(?:<id>(?<vehicleId>.*?)(?:</id>))|(?:<lat>(?<lat>.*?)(?:</lat>))|(?:<lon>(?<lon>.*?)(?:</lon>))|(?:<speed>(?<speed>.*?)(?:</speed>))|(?:<timestamp>(?<timestamp>.*?)(?:</timestamp>))|(?:<direction>(?<dir>.*?)(?:</direction>))"
    Private Const VehicleUriRegEx As String = "(?:<vehicle(?:.*?uri=""[^""]*/(?<vehicleId>.*?)""))"

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Public and Internal Properties and Methods"
    Public Overrides ReadOnly Property GatewayId() As Integer
        Get
            Return ContigoGatewayId
        End Get
    End Property

    Public Overrides ReadOnly Property GatewayName() As String
        Get
            Return "Contigo"
        End Get
    End Property

    Public Overrides ReadOnly Property GatewayWebsite() As String
        Get
            ' The account id becomes the host's subdomain. Without an account, or with an empty
            ' id, the generic site address is returned.
            If (Me.GpsAccount IsNot Nothing AndAlso Not String.IsNullOrEmpty(GpsAccount.AccountId)) Then
                Return String.Format("http://{0}.contigo.com/", GpsAccount.AccountId)
            End If

            Return "http://www.contigo.com/"
        End Get
    End Property

    Public Overrides ReadOnly Property IsServerSideGps() As Boolean
        Get
            Return True
        End Get
    End Property

    Friend Overrides Function GetVehicle(ByVal vehicleId As String) As GpsVehicle
        Dim vehicle As GpsVehicle = New GpsVehicle()
        ' The settings URL is a format string: {0} takes the account id, {1} the fleet id and {2}
        ' the vehicle id.
        Dim requestUrl As New Uri(String.Format(My.Settings.ContigoGetVehicleUrl, Me.GpsAccount.AccountId, Me.GpsAccount.FleetId, vehicleId))
        Dim client As New WebClient
        ' The credentials are registered for this request URL under the Basic scheme only, so they
        ' are offered just for requests under that URI prefix.
        client.Credentials = getCredentialCache(requestUrl)
        ' The raw bytes are decoded as UTF-8 before the regex scan. HTTP failures from
        ' DownloadData propagate to the caller as exceptions.
        vehicle = getVehicleFromResponse(System.Text.Encoding.UTF8.GetString(client.DownloadData(requestUrl)))
        Return vehicle
    End Function

    Friend Overrides Function GetVehicles() As List(Of GpsVehicle)
        Dim vehicles As New List(Of GpsVehicle)()
        Dim requestUrl As New Uri(String.Format(My.Settings.ContigoGetAllVehiclesUrl, Me.GpsAccount.AccountId, Me.GpsAccount.FleetId))
        Dim client As New WebClient
        client.Credentials = getCredentialCache(requestUrl)
        ' The listing supplies only ids. getVehiclesFromResponse then makes one further request
        ' per vehicle, so a single failed vehicle aborts the whole list.
        vehicles = getVehiclesFromResponse(System.Text.Encoding.UTF8.GetString(client.DownloadData(requestUrl)))

        Return vehicles
    End Function

    Friend Overrides Sub GetVehiclesAsync()
        Dim del As New GetAllVehiclesDelegate(AddressOf DoGetVehiclesAsync)
        Dim state As New GpsAsyncRequestState(Of GetAllVehiclesDelegate)(del, Me.GpsAccount)
        ' BeginInvoke runs DoGetVehiclesAsync on a thread-pool thread. The same state object is
        ' passed both as the argument and as AsyncState, so the callback can reach the delegate
        ' and the fetched data. The callback, and therefore the event, runs on that background
        ' thread.
        del.BeginInvoke(state, AddressOf getVehiclesAsyncCompleted, state)
    End Sub
#End Region

#Region "private methods"
    Private Delegate Sub GetAllVehiclesDelegate(ByRef state As GpsAsyncRequestState(Of GetAllVehiclesDelegate))
    ''' <summary>
    ''' Repeats the GetVehicles fetch, then stores the vehicles as serialized bytes in
    ''' state.ByteData, where getVehiclesAsyncCompleted reads them. Any exception thrown here
    ''' surfaces later from EndInvoke.
    ''' </summary>
    Private Sub DoGetVehiclesAsync(ByRef state As GpsAsyncRequestState(Of GetAllVehiclesDelegate))
        Dim vehicles As New List(Of GpsVehicle)()
        Dim requestUrl As New Uri(String.Format(My.Settings.ContigoGetAllVehiclesUrl, Me.GpsAccount.AccountId, Me.GpsAccount.FleetId))
        Dim client As New WebClient
        client.Credentials = getCredentialCache(requestUrl)
        vehicles = getVehiclesFromResponse(System.Text.Encoding.UTF8.GetString(client.DownloadData(requestUrl)))
        Using stream As New MemoryStream()
            Dim bf As New BinaryFormatter()
            bf.Serialize(stream, vehicles.ToArray())
            state.ByteData = stream.ToArray()
        End Using
    End Sub

    Private Sub getVehiclesAsyncCompleted(ByVal result As IAsyncResult)
        Dim state As GpsAsyncRequestState(Of GetAllVehiclesDelegate) = CType(result.AsyncState, GpsAsyncRequestState(Of GetAllVehiclesDelegate))
        Dim del As GetAllVehiclesDelegate = state.Request
        Dim args As New GetVehiclesEventArgs()
        args.GpsAccount = state.GpsAccount
        Try
            Dim bf As New BinaryFormatter()
            ' EndInvoke must come before ByteData is read. It completes the call and rethrows any
            ' failure of the fetch, so the catch reports that error instead of a failure from a
            ' missing byte array.
            del.EndInvoke(state, result)
            args.Vehicles = CType(bf.Deserialize(New MemoryStream(state.ByteData)), GpsVehicle())
        Catch ex As Exception
            args.GpsError = New GpsError With {.Source = ex.Source, .Message = ex.Message, .StackTrace = ex.StackTrace}
        End Try
        RaiseGetVehiclesCompleted(args)
    End Sub

    ''' <summary>
    ''' Treats the response as describing one vehicle; only the first occurrence of each tag counts.
    ''' </summary>
    Private Function getVehicleFromResponse(ByRef response As String) As GpsVehicle
        Dim vehicle As New GpsVehicle()
        Dim matchVehicle As MatchCollection = Regex.Matches(response, VehicleRegEx)

        With vehicle
            .VehicleId = getGroupValue(matchVehicle, "vehicleId")

            ' A missing tag gives an empty string, which Double.Parse rejects with an exception.
            .Latitude = Double.Parse(getGroupValue(matchVehicle, "lat"), Globalization.CultureInfo.InvariantCulture)
            .Longitude = Double.Parse(getGroupValue(matchVehicle, "lon"), Globalization.CultureInfo.InvariantCulture)
            ' The timestamp is read as seconds since the Unix epoch, so 3600 gives one hour past
            ' the epoch. An empty value makes CDbl throw.
            .LocationTime = (New DateTime(1970, 1, 1, 0, 0, 0, 0)).AddSeconds(CDbl(getGroupValue(matchVehicle, "timestamp")))
            Dim speed As Integer
            ' A missing speed, or one that is not a whole number such as 12.5, leaves both Speed
            ' and Direction at their defaults.
            If Integer.TryParse(getGroupValue(matchVehicle, "speed"), speed) Then
                .Speed = speed
                If .Speed > 0 Then
                    .Direction = mapDirection(getGroupValue(matchVehicle, "dir"))
                End If
            End If
        End With
        Return vehicle
    End Function

    ''' <summary>
    ''' Returns the first successful capture of the named group, or an empty string when no match
    ''' captured it.
    ''' </summary>
    Private Function getGroupValue(ByVal matches As MatchCollection, ByVal groupName As String) As String
        For Each match As Match In matches
            If match.Groups(groupName).Success Then
                Return match.Groups(groupName).Value
            End If
        Next

        Return String.Empty
    End Function

    Private Function getVehiclesFromResponse(ByRef response As String) As List(Of GpsVehicle)
        Dim vehicles As New List(Of GpsVehicle)()

        Dim matchVehicleUris As MatchCollection = Regex.Matches(response, VehicleUriRegEx)

        ' Vehicles are added in the order their uris appear in the response, and a uri listed
        ' twice is fetched twice.
        For Each match As Match In matchVehicleUris
            Dim vehicleid As String = match.Groups("vehicleId").Value
            vehicles.Add(Me.GetVehicle(vehicleid))
        Next

        Return vehicles
    End Function

    Private Function getCredentialCache(ByRef requestUri As Uri) As CredentialCache
        Dim cache As New CredentialCache
        cache.Add(requestUri, "Basic", New NetworkCredential(Me.GpsAccount.AccountUserName, Me.GpsAccount.AccountPassword))
        Return cache
    End Function

    ''' <summary>
    ''' Maps compass abbreviations to degrees clockwise from north in 45-degree steps, ignoring
    ''' case, so "SW" gives 225. Any other value, including the empty string from a missing tag,
    ''' gives -1.
    ''' </summary>
    Private Function mapDirection(ByRef direction As String) As Integer
        Select Case direction.ToLower()
            Case "n"
                Return 0
            Case "ne"
                Return 45
            Case "e"
                Return 90
            Case "se"
                Return 135
            Case "s"
                Return 180
            Case "sw"
                Return 225
            Case "w"
                Return 270
            Case "nw"
                Return 315
            Case Else
                Return -1
        End Select
    End Function
#End Region

End Class
