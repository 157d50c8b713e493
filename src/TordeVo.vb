' Two gateway classes adapt external GPS tracking services to the BaseGateway contract, turning
' their replies into GpsVehicle and GpsMessage lists. ITrakGateway puts the account credentials
' into a query URL, sends it with HttpWebRequest and parses the plain-text reply line by line with
' a regular expression. Its async path pairs BeginGetResponse with a thread-pool wait that aborts
' the request after a fixed timeout, then reports through RaiseGetVehiclesCompleted.
' TeletracGateway calls a generated web service proxy that is created on first use and kept for
' the object's lifetime, and forwards the proxy's completion events through
' RaiseGetVehiclesCompleted or RaiseGetMessagesCompleted. Both async paths carry the GpsAccount in
' a GpsAsyncRequestState, so each raised event names the account the request was made for.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Threading
Imports System.Security.Cryptography
Imports System.Net
Imports System.Web.HttpUtility
Imports System.IO
Imports System.Text.RegularExpressions

#Region "iTrak Gateway"

''' <summary>
''' ComClass exposes the gateway to COM using the three GUID constants below as its class, interface
''' and events identities.
''' </summary>
<ComClass(ITrakGateway.ClassId, ITrakGateway.InterfaceId, ITrakGateway.EventsId)> _
Public Class ITrakGateway
    Inherits BaseGateway

#Region "Public Constants"
    ''' <summary>
    ''' These GUIDs are the fixed COM identities that registered clients bind to, so changing any of
    ''' them breaks existing COM callers.
    ''' </summary>
    Public Const ClassId As String = "489041c9-4994-42a0-9508-4e5946f30785"
    Public Const InterfaceId As String = "538fb2b1-9abb-487e-8bc2-55bde4d1cd86"
    Public Const EventsId As String = "e9b7d866-a350-48db-bf95-122f75ac90b2"
#End Region

#Region "Friend Constants"
    Friend Const ITrakGatewayId As Integer = 4
#End Region

#Region "Private Constants"
    ''' <summary>
    ''' Matches one vehicle line of the form "Vehicle ID:&lt;id&gt; lat:&lt;lat&gt; lon:&lt;lon&gt;
    ''' dir:&lt;dir&gt; spd:&lt;spd&gt; lck:&lt;digits&gt; time:&lt;digits&gt; date:&lt;digits&gt;".
    ''' It is anchored only at the start, so trailing text after the date is tolerated, and the lck
    ''' value is matched but not captured.
    ''' </summary>
    Private Const vehicleRegEx As String = "^Vehicle ID:(?<vehicleId>[\d.]+) lat:(?<lat>[\d.-]+) lon:(?<lon>[\d.-]+) dir:(?<dir>[\d.-]+) spd:(?<spd>[\d.-]+) lck:\d+ time:(?<time>\d+) date:(?<date>\d+)"
    ''' <summary>
    ''' Milliseconds the async request may run before TimeoutCallback aborts it, that is six
    ''' seconds.
    ''' </summary>
    Private Const Timeout As Integer = 6000
#End Region

#Region "Public Properties"
    Public Overrides ReadOnly Property GatewayId() As Integer
        Get
            Return ITrakGatewayId
        End Get
    End Property

    Public Overrides ReadOnly Property GatewayName() As String
        Get
            Return "iTrak"
        End Get
    End Property

    Public Overrides ReadOnly Property GatewayWebsite() As String
        Get
            Return "http://www.itrak.com"
        End Get
    End Property
#End Region

#Region "Friend Methods"

#Region "GetVehicle"
    Friend Overrides Function GetVehicle(ByVal vehicleId As String) As GpsVehicle
        ' The query is a quoted command followed by a quoted, comma-separated credential triple.
        ' For vehicle 12 the query reads "vehicle loc:12","<account>,<user>,<password>", with each
        ' value URL-encoded first.
        Dim gpsUri As New Uri(String.Format("{0}?""vehicle loc:{4}"",""{1},{2},{3}""", _
                                         My.Settings.ITrakUrl, _
                                         UrlEncode(GpsAccount.AccountId), _
                                         UrlEncode(GpsAccount.AccountUserName), _
                                         UrlEncode(GpsAccount.AccountPassword), _
                                         UrlEncode(vehicleId)))
        Dim gpsRequest As HttpWebRequest = DirectCast(WebRequest.Create(gpsUri), HttpWebRequest)
        Dim gpsResponse As HttpWebResponse = Nothing

        'call iTrak to get response
        Try
            gpsResponse = DirectCast(gpsRequest.GetResponse(), HttpWebResponse)

            ' A reply can contain several lines, but only the first line that matches the vehicle
            ' pattern is used.
            Dim vehicles As List(Of GpsVehicle) = GetVehiclesFromResponse(gpsResponse)

            If vehicles.Count > 0 Then
                Return vehicles(0)
            Else
                ' An empty parse result, for example when the service replies with an error text
                ' instead of a vehicle line, is reported as an exception to the caller.
                Throw New Exception("Invalid VehicleId or AccountId")
            End If

        Finally
            ' The response is closed here on both the return and the throw paths, so its
            ' connection is released even when parsing fails.
            If gpsResponse IsNot Nothing Then
                gpsResponse.Close()
            End If
        End Try
    End Function
#End Region

#Region "GetVehicles"
    Friend Overrides Function GetVehicles() As System.Collections.Generic.List(Of TordeVo.GpsVehicle)
        Dim vehicles As New List(Of GpsVehicle)

        ' This is the same query layout as GetVehicle, but the command is FleetLastSet followed by
        ' the fleet id and fleet password, which asks for every vehicle in the fleet.
        Dim gpsUri As New Uri(String.Format("{0}?""FleetLastSet:{4},{5}"",""{1},{2},{3}""", _
                                       My.Settings.ITrakUrl, _
                                       UrlEncode(GpsAccount.AccountId), _
                                       UrlEncode(GpsAccount.AccountUserName), _
                                       UrlEncode(GpsAccount.AccountPassword), _
                                       UrlEncode(GpsAccount.FleetId), _
                                       UrlEncode(GpsAccount.FleetPassword)))
        Dim gpsRequest As HttpWebRequest = DirectCast(WebRequest.Create(gpsUri), HttpWebRequest)
        Dim gpsResponse As HttpWebResponse = Nothing

        'call iTrak to get response
        Try
            gpsResponse = DirectCast(gpsRequest.GetResponse(), HttpWebResponse)
            ' Any network or parse exception propagates to the caller, and the Finally still
            ' closes the response.
            vehicles = GetVehiclesFromResponse(gpsResponse)
        Finally
            If gpsResponse IsNot Nothing Then
                gpsResponse.Close()
            End If
        End Try

        Return vehicles
    End Function
#End Region

#Region "GetVehiclesAsync"
    Friend Overrides Sub GetVehiclesAsync()
        Dim gpsUri As New Uri(String.Format("{0}?""FleetLastSet:{4},{5}"",""{1},{2},{3}""", _
                              My.Settings.ITrakUrl, _
                              UrlEncode(GpsAccount.AccountId), _
                              UrlEncode(GpsAccount.AccountUserName), _
                              UrlEncode(GpsAccount.AccountPassword), _
                              UrlEncode(GpsAccount.FleetId), _
                              UrlEncode(GpsAccount.FleetPassword)))
        Dim gpsRequest As HttpWebRequest = DirectCast(WebRequest.Create(gpsUri), HttpWebRequest)
        ' The state object carries the request, so TimeoutCallback can abort it, and the account,
        ' so the completed event can report it.
        Dim gpsRequestState As New GpsAsyncRequestState(Of HttpWebRequest)(gpsRequest, GpsAccount)

        'get vehicles async
        Dim asyncResult As IAsyncResult = gpsRequest.BeginGetResponse(AddressOf GetResponseComplete, gpsRequestState)
        'register timeout callback
        ThreadPool.RegisterWaitForSingleObject(asyncResult.AsyncWaitHandle, AddressOf TimeoutCallback, _
                                        gpsRequestState, Timeout, True)
    End Sub
#End Region

#Region "GetResponseComplete"
    ''' <summary>
    ''' Runs when the response arrives or the request is aborted. GetVehiclesCompleted is raised
    ''' after the body was read and parsed, or with GpsError set when that failed.
    ''' </summary>
    Private Sub GetResponseComplete(ByVal result As IAsyncResult)
        ' This runs on a thread-pool thread, either when the response arrives or after
        ' TimeoutCallback aborted the request.
        Dim gpsRequestState As GpsAsyncRequestState(Of HttpWebRequest) = DirectCast(result.AsyncState, GpsAsyncRequestState(Of HttpWebRequest))

        'create GetVehiclesEventArgs
        Dim e As New GetVehiclesEventArgs()
        e.GpsAccount = gpsRequestState.GpsAccount

        'get response
        Dim gpsRequest As WebRequest = gpsRequestState.Request
        Dim gpsResponse As HttpWebResponse = Nothing

        Try
            ' After an abort, EndGetResponse throws a WebException, so a timed-out request reaches
            ' the Catch and is reported as a GpsError rather than lost.
            gpsResponse = DirectCast(gpsRequest.EndGetResponse(result), HttpWebResponse)

            'get vehicles
            e.Vehicles = GetVehiclesFromResponse(gpsResponse).ToArray()
        Catch ex As Exception
            ' Only the source, message and stack trace are copied, so the event carries plain data
            ' instead of the exception object.
            e.GpsError = New GpsError With {.Source = ex.Source, .Message = ex.Message, .StackTrace = ex.StackTrace}
        Finally
            If gpsResponse IsNot Nothing Then
                gpsResponse.Close()
            End If
        End Try

        'raise GetVehiclesCompleted
        RaiseGetVehiclesCompleted(e)
    End Sub
#End Region

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Because the wait was registered with executeOnlyOnce set to True, this runs once, with
    ''' timedOut False when the response signalled first, in which case nothing is done.
    ''' </summary>
    Private Sub TimeoutCallback(ByVal state As Object, ByVal timedOut As Boolean)
        If (timedOut) Then
            Dim gpsRequestState As GpsAsyncRequestState(Of HttpWebRequest) = DirectCast(state, GpsAsyncRequestState(Of HttpWebRequest))

            gpsRequestState.Request.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Lines that do not match vehiclePattern, such as headers or blank lines, are skipped, so an
    ''' unrecognised reply yields an empty list rather than an error.
    ''' </summary>
    Private Function GetVehiclesFromResponse(ByRef response As HttpWebResponse) As List(Of GpsVehicle)
        Dim vehicles As New List(Of GpsVehicle)

        'read the data
        Dim responseReader As New StreamReader(response.GetResponseStream())

        'read until the end of the stream
        Do Until responseReader.EndOfStream

            Dim result As Match = Regex.Match(responseReader.ReadLine(), vehicleRegEx)

            'check if the line is a vehicle
            If result.Success Then

                Dim vehicle As New GpsVehicle()

                With vehicle
                    .VehicleId = result.Groups("vehicleId").Value
                    ' Invariant culture keeps the decimal point as the separator whatever the
                    ' machine's regional settings are.
                    .Latitude = Double.Parse(result.Groups("lat").Value, Globalization.CultureInfo.InvariantCulture)
                    .Longitude = Double.Parse(result.Groups("lon").Value, Globalization.CultureInfo.InvariantCulture)

                    'convert speed from kph to mph
                    Dim speed As Integer
                    ' Speed and direction stay unset unless the spd text parses as a whole number.
                    ' For example, "100" parses, while "100.5" fails TryParse and leaves both
                    ' fields at their defaults.
                    If Integer.TryParse(result.Groups("spd").Value, speed) Then
                        ' Kilometres per hour become miles per hour. For example, 100 times
                        ' 0.621371192 gives 62.137, and CInt rounds that to 62.
                        .Speed = CInt(speed * 0.621371192)

                        ' Direction is read only for a moving vehicle, so a stopped vehicle keeps
                        ' the default direction.
                        If .Speed > 0 Then
                            .Direction = CInt(result.Groups("dir").Value)
                        End If
                    End If

                    Dim locationDateTime As DateTime
                    ' The time can arrive without its leading zero, so it is padded to six digits
                    ' first. For example, "93015" becomes "093015" and parses as 09:30:15. If the
                    ' date and time do not fit MMddyyyy HHmmss, LocationTime is left unset instead
                    ' of failing the whole line.
                    If DateTime.TryParseExact(result.Groups("date").Value & " " & result.Groups("time").Value.PadLeft(6, "0"c), _
                                              "MMddyyyy HHmmss", Nothing, Globalization.DateTimeStyles.None, locationDateTime) Then
                        .LocationTime = locationDateTime
                    End If
                End With

                'add to vehicle list
                vehicles.Add(vehicle)
            End If
        Loop

        ' Closing the reader also closes the response stream. The caller still closes the response
        ' itself afterwards.
        responseReader.Close()

        Return vehicles
    End Function
#End Region

End Class

#End Region

#Region "Teletrac Gateway"

''' <summary>
''' The Teletrac gateway is exposed to COM in the same way as ITrakGateway, with its own three GUID
''' identities.
''' </summary>
<ComClass(TeletracGateway.ClassId, TeletracGateway.InterfaceId, TeletracGateway.EventsId)> _
Public Class TeletracGateway
    Inherits BaseGateway

#Region "Public Constants"
    Public Const ClassId As String = "c11ff32f-78ca-440a-9d44-6cb4845ebd81"
    Public Const InterfaceId As String = "f781a2ec-f217-4cd5-a4f5-a47cec59d033"
    Public Const EventsId As String = "9f09c446-747d-4195-80a3-49de90b78c4a"
#End Region

#Region "Friend Constants"
    Friend Const TeletracGatewayId As Integer = 2
#End Region

#Region "Private Constants"
    Private Const MessageTypeFreeText As String = "freetext"
    Private Const MessageTypeCanned As String = "canned"
#End Region

#Region "Private Members"
    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive the proxy's async completion events. This
    ''' proxy is shared by every sync and async call on this instance.
    ''' </summary>
    Private WithEvents _teletracWebService As wsTeletrac.TeletracXMLGateway
#End Region

#Region "Public Properties"
    Public Overrides ReadOnly Property GatewayId() As Integer
        Get
            Return TeletracGatewayId
        End Get
    End Property

    Public Overrides ReadOnly Property GatewayName() As String
        Get
            Return "Teletrac"
        End Get
    End Property

    Public Overrides ReadOnly Property GatewayWebsite() As String
        Get
            Return "http://www.teletrac.net"
        End Get
    End Property

    Public Overrides ReadOnly Property SupportsSendMessage() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property SupportsSendJob() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The proxy is created on the first access and reused afterwards, so the event handlers stay
    ''' attached to one object.
    ''' </summary>
    Private ReadOnly Property TeletracWebService() As wsTeletrac.TeletracXMLGateway
        Get
            If _teletracWebService Is Nothing Then
                _teletracWebService = New wsTeletrac.TeletracXMLGateway()
            End If

            Return _teletracWebService
        End Get
    End Property
#End Region

#Region "Friend Methods"

#Region "GetVehicle"
    ''' <summary>
    ''' This gateway has no single-vehicle call, so the whole fleet is fetched and the first vehicle
    ''' whose VehicleId equals the requested id is returned. If no vehicle matches, including when
    ''' the fleet is empty, an exception is thrown.
    ''' </summary>
    Friend Overrides Function GetVehicle(ByVal vehicleId As String) As GpsVehicle
        Dim vehicle As GpsVehicle = Nothing

        'get vehicles
        Dim teletracVehicles As List(Of GpsVehicle) = GetVehicles()

        'look for vehicle
        For Each teletracVehicle In teletracVehicles
            If teletracVehicle.VehicleId = vehicleId Then
                vehicle = teletracVehicle
                Exit For
            End If
        Next

        'return or throw error
        If vehicle IsNot Nothing Then
            Return vehicle
        Else
            Throw New Exception("Invalid VehicleId")
        End If
    End Function
#End Region

#Region "SendMessage"
    Friend Overrides Sub SendMessage(ByVal vehicleId As String, ByVal message As String)
        ' The message is always sent with the freetext message type.
        TeletracWebService.SendOutboundMessage(GpsAccount.AccountId, GpsAccount.AccountUserName, GpsAccount.AccountPassword, MessageTypeFreeText, vehicleId, message)
    End Sub
#End Region

#Region "SendJob"
    Friend Overrides Sub SendJob(ByVal vehicleId As String, ByRef job As GpsJob)
        ' A job is sent as a free-text message containing only job.Message. No other fields of the
        ' job are transmitted.
        SendMessage(vehicleId, job.Message)
    End Sub
#End Region

#Region "GetMessages"
    Friend Overrides Function GetMessages(ByVal previousMessageId As String) As List(Of GpsMessage)
        Dim teletracMessages As wsTeletrac.TResponse = TeletracWebService.GetMessageEvents(GpsAccount.AccountId, GpsAccount.AccountUserName, GpsAccount.AccountPassword)
        Dim gpsMessages As New List(Of GpsMessage)

        ' A null response, or one with no message events, yields an empty list rather than
        ' Nothing.
        If teletracMessages IsNot Nothing AndAlso teletracMessages.MessageEvents IsNot Nothing AndAlso teletracMessages.MessageEvents.Count > 0 Then
            gpsMessages = GetMessagesFromTeletracMessages(teletracMessages.MessageEvents)
        End If

        Return gpsMessages
    End Function
#End Region

#Region "GetMessagesAsync"
    Friend Overrides Sub GetMessagesAsync(ByVal previousMessageId As String)
        Dim requestState As New GpsAsyncRequestState(Of wsTeletrac.TeletracXMLGateway)(TeletracWebService, GpsAccount)

        ' The request state goes in as the userState, and the completion handler reads the
        ' GpsAccount back from it.
        TeletracWebService.GetMessageEventsAsync(GpsAccount.AccountId, GpsAccount.AccountUserName, GpsAccount.AccountPassword, requestState)
    End Sub

    Private Sub _teletracWebService_GetMessagesCompleted(ByVal sender As Object, ByVal e As wsTeletrac.GetMessageEventsCompletedEventArgs) Handles _teletracWebService.GetMessageEventsCompleted
        ' When the call returns neither an error nor a result, no GetMessagesCompleted event is
        ' raised at all.
        If e.Error IsNot Nothing OrElse e.Result IsNot Nothing Then

            'create GetMessagesEventArgs
            Dim messagesEventArgs As New GetMessagesEventArgs()
            messagesEventArgs.GpsAccount = DirectCast(e.UserState, GpsAsyncRequestState(Of wsTeletrac.TeletracXMLGateway)).GpsAccount

            'check for error
            If e.Error Is Nothing Then
                Dim teletracResponse As wsTeletrac.TResponse = e.Result

                ' If the result has no MessageEvents, the helper returns an empty list, so
                ' Messages becomes an empty array.
                messagesEventArgs.Messages = GetMessagesFromTeletracMessages(teletracResponse.MessageEvents).ToArray()
            Else
                messagesEventArgs.GpsError = New GpsError()
                With messagesEventArgs.GpsError
                    .Message = e.Error.Message
                    .Source = e.Error.Source
                    .StackTrace = e.Error.StackTrace
                End With
            End If

            'raise GetMessagesCompleted
            RaiseGetMessagesCompleted(messagesEventArgs)

        End If
    End Sub
#End Region

#Region "GetVehicles"
    Friend Overrides Function GetVehicles() As List(Of GpsVehicle)
        Dim teletracVehicles As wsTeletrac.TResponse = TeletracWebService.GetVehicles(GpsAccount.AccountId, GpsAccount.AccountUserName, GpsAccount.AccountPassword)
        Dim gpsVehicles As New List(Of GpsVehicle)

        ' Status definitions are requested only when at least one vehicle came back. They are used
        ' to turn each vehicle's status abbreviation into its full text.
        If teletracVehicles IsNot Nothing AndAlso teletracVehicles.Vehicle IsNot Nothing AndAlso teletracVehicles.Vehicle.Count > 0 Then
            Dim teletracStatuses As wsTeletrac.TResponse = TeletracWebService.GetStatusDefinitions(GpsAccount.AccountId, GpsAccount.AccountUserName, GpsAccount.AccountPassword)
            gpsVehicles = GetVehiclesFromTeletracVehicles(teletracVehicles.Vehicle, teletracStatuses.Status)
        End If

        Return gpsVehicles
    End Function
#End Region

#Region "GetVehiclesAsync"
    Friend Overrides Sub GetVehiclesAsync()
        Dim requestState As New GpsAsyncRequestState(Of wsTeletrac.TeletracXMLGateway)(TeletracWebService, GpsAccount)

        TeletracWebService.GetVehiclesAsync(GpsAccount.AccountId, GpsAccount.AccountUserName, GpsAccount.AccountPassword, requestState)
    End Sub

    Private Sub _teletracWebService_GetVehiclesCompleted(ByVal sender As Object, ByVal e As wsTeletrac.GetVehiclesCompletedEventArgs) Handles _teletracWebService.GetVehiclesCompleted
        ' As with messages, the event is raised only when there is an error or a result.
        If e.Error IsNot Nothing OrElse e.Result IsNot Nothing Then

            'create GetVehiclesEventArgs
            Dim vehiclesEventArgs As New GetVehiclesEventArgs()
            vehiclesEventArgs.GpsAccount = DirectCast(e.UserState, GpsAsyncRequestState(Of wsTeletrac.TeletracXMLGateway)).GpsAccount

            'check for error
            If e.Error Is Nothing Then
                Dim teletracResponse As wsTeletrac.TResponse = e.Result

                'get vehicles/statuses
                If teletracResponse.Vehicle IsNot Nothing AndAlso teletracResponse.Vehicle.Count > 0 Then
                    ' This is a blocking call made inside the completion handler, so the event is
                    ' raised only after the status definitions have also been fetched.
                    Dim teletracStatuses As wsTeletrac.TResponse = TeletracWebService.GetStatusDefinitions(GpsAccount.AccountId, GpsAccount.AccountUserName, GpsAccount.AccountPassword)
                    ' When the response contains no vehicles, Vehicles is left unassigned in the
                    ' event args, and no empty array is set.
                    vehiclesEventArgs.Vehicles = GetVehiclesFromTeletracVehicles(teletracResponse.Vehicle, teletracStatuses.Status).ToArray()
                End If

            Else
                vehiclesEventArgs.GpsError = New GpsError()
                With vehiclesEventArgs.GpsError
                    .Message = e.Error.Message
                    .Source = e.Error.Source
                    .StackTrace = e.Error.StackTrace
                End With
            End If

            'raise GetVehiclesCompleted
            RaiseGetVehiclesCompleted(vehiclesEventArgs)

        End If
    End Sub
#End Region

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Converts each message event into a GpsMessage, keeping the service's message id as text and
    ''' the vehicle name as VehicleId. A null or empty array yields an empty list.
    ''' </summary>
    Private Function GetMessagesFromTeletracMessages(ByVal teletracMessages As wsTeletrac.TMessageEvents()) As List(Of GpsMessage)
        Dim gpsMessages As New List(Of GpsMessage)

        If teletracMessages IsNot Nothing AndAlso teletracMessages.Count > 0 Then
            For Each teletracMessage In teletracMessages

                Dim newMessage As New GpsMessage()

                With newMessage
                    .MessageId = CStr(teletracMessage.MessageID)
                    .MessageTime = CDate(teletracMessage.EventDateTime)
                    .VehicleId = teletracMessage.VehicleName
                    .StatusMessage = teletracMessage.MessageData
                End With

                gpsMessages.Add(newMessage)
            Next
        End If

        Return gpsMessages
    End Function

    Private Function GetVehiclesFromTeletracVehicles(ByVal teletracVehicles As wsTeletrac.TVehicles(), _
                                               ByVal teletracStatuses As wsTeletrac.TStatus()) As List(Of GpsVehicle)
        Dim gpsVehicles As New List(Of GpsVehicle)

        If teletracVehicles IsNot Nothing AndAlso teletracVehicles.Count > 0 Then

            'create GpsVehicle collection
            Dim newVehicle As GpsVehicle
            For Each vehicle In teletracVehicles

                newVehicle = New GpsVehicle()

                With newVehicle
                    .VehicleId = vehicle.VehicleName
                    .LocationTime = CType(vehicle.EventDateTime, Date)
                    .Latitude = vehicle.Latitude
                    .Longitude = vehicle.Longitude
                    ' Status starts as the raw abbreviation and is replaced below only when a
                    ' definition matches, so a vehicle whose abbreviation has no definition keeps
                    ' the abbreviation itself.
                    .Status = vehicle.StatusAbbr

                    'look for matching teletrac status
                    If teletracStatuses IsNot Nothing AndAlso teletracStatuses.Length > 0 Then
                        For Each teletracStatus In teletracStatuses

                            ' The first definition with an equal abbreviation wins, and any later
                            ' duplicates are ignored.
                            If teletracStatus.StatusAbbr = vehicle.StatusAbbr Then
                                .Status = teletracStatus.StatusDefinition
                                Exit For
                            End If
                        Next
                    End If
                End With

                'add to vehicle collection
                gpsVehicles.Add(newVehicle)
            Next
        End If

        Return gpsVehicles
    End Function

#End Region

End Class

#End Region
