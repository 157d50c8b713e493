' Connects the gateway layer to a web-based fleet tracking service through URL-encoded GET
' requests that carry the account id, user name and password from GpsAccount. Vehicle positions
' and order messages come back as semicolon-separated text lines. GetVehiclesFromResponse and
' GetMessagesFromResponse skip the header line and turn the other lines into GpsVehicle and
' GpsMessage objects. A job goes out as up to two orders whose ids hold a prefix letter, the JobId
' and the ReferenceId, so that later message rows can be matched back to the job. The async
' variants start the request and register a thread-pool wait that aborts it after Timeout, then
' raise the base-class completion event with either results or a GpsError. Coordinates are read
' from degree-minute-second text into decimal degrees, and sent out as integer millionths of a
' degree.
Imports System.Text
Imports System.Web
Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' Exposes the class to COM under the three GUIDs declared below, so those values identify it to
''' any registered COM client.
''' </summary>
<ComClass(TomTomWorkGateway.ClassId, TomTomWorkGateway.InterfaceId, TomTomWorkGateway.EventsId)> _
Public Class TomTomWorkGateway
    Inherits BaseGateway

#Region "COM GUIDs"
    Public Const ClassId As String = "b09b1317-489d-4326-a511-55c558e17503"
    Public Const InterfaceId As String = "515b844b-b5a3-42f0-87ad-3212a7ddf03b"
    Public Const EventsId As String = "49e1cf3d-0545-4c5e-8a8d-5918a397f1b3"
#End Region

#Region "Constants"
    ''' <summary>
    ''' Value reported through the GatewayId property.
    ''' </summary>
    Friend Const TomTomWorkGatewayId As Integer = 5
    ''' <summary>
    ''' Wait in milliseconds before TimeoutCallback aborts an asynchronous request. Only the Async
    ''' methods use it; the synchronous calls keep the HttpWebRequest's own timeout.
    ''' </summary>
    Private Const Timeout As Integer = 6000
    'regex strings
    Private Const regexSplit As String = "(?<=(?>(?:^|;)""(?:[^""]|""""|\\"")*?""));|(?<!(?>(?:^|;)""(?:[^""]|""""|\\"")*?""));(?!(?:[^""]|""""|\\"")*""(?:;|$))"
    ''' <summary>
    ''' Matches degrees, minutes, seconds, a comma and a fractional part, then two quote characters,
    ''' a space and a direction letter. The doubled quote is left inside a field after its outer
    ''' quotes are trimmed.
    ''' </summary>
    Private Const regexDMS As String = "(?<deg>\d+)°(?<min>\d+)'(?<sec>\d+),(?<sub>\d+)"""" (?<dir>\w)"
    ''' <summary>
    ''' Same as regexDMS, except that the separator before the fraction is an unescaped "." and so
    ''' matches any single character, a comma included.
    ''' </summary>
    Private Const regexDMSAlt As String = "(?<deg>\d+)°(?<min>\d+)'(?<sec>\d+).(?<sub>\d+)"""" (?<dir>\w)"
    ''' <summary>
    ''' Captures the word after "Send " in a message text. GetMessagesFromResponse maps that word to
    ''' a short field code.
    ''' </summary>
    Private Const regexFieldName As String = "Send (?<fieldName>\w*)"
    'jobid prefixes
    Private Const jobPrefixService As String = "S"
    ''' <summary>
    ''' The three prefixes are the first character of every order id. GetMessagesFromResponse
    ''' accepts rows by these letters and strips exactly one character to recover the JobId, so each
    ''' prefix must stay a single character.
    ''' </summary>
    Private Const jobPrefixIncident As String = "I"
    Private Const jobPrefixDestination As String = "D"
    'Job Detail Strings
    Private Const addressInfoEmpty As String = "N/A"

#End Region

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Abstract Method Overrides"

    Public Overrides ReadOnly Property GatewayId() As Integer
        Get
            Return TomTomWorkGatewayId
        End Get
    End Property

    Public Overrides ReadOnly Property GatewayName() As String
        Get
            Return "TomTom Work"
        End Get
    End Property

    Public Overrides ReadOnly Property GatewayWebsite() As String
        Get
            Return "http://www.tomtomwork.com"
        End Get
    End Property

    ''' <summary>
    ''' Every Supports* flag and IsServerSideGps return True unconditionally.
    ''' </summary>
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

    Public Overrides ReadOnly Property SupportsReceiveJobUpdates() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsServerSideGps() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Gets a reference to the Vehicle with the specified vehicleId.
    ''' </summary>
    ''' <param name="vehicleId">The vehicleId of the requested Vehicle.</param>
    Friend Overrides Function GetVehicle(ByVal vehicleId As String) As GpsVehicle
        ' Issues the same report request as GetVehicles with the vehicleId added as filterstring,
        ' then picks the vehicle out of whatever rows come back.
        Dim apiUrl As String = My.Settings.TomTomWorkUrl
        Dim apiUser As String = Me.GpsAccount.AccountUserName
        Dim apiPass As String = Me.GpsAccount.AccountPassword
        Dim apiAcc As String = Me.GpsAccount.AccountId

        Dim urlTemplate As String = "{0}?account={1}&username={2}&password={3}&lang=en&action=showObjectReportExtern&filterstring={4}"
        ' The Uri constructor throws if the configured base URL is not a valid absolute URI,
        ' before any request is made.
        Dim uri As New Uri(String.Format(urlTemplate, apiUrl, HttpUtility.UrlEncode(apiAcc), HttpUtility.UrlEncode(apiUser), HttpUtility.UrlEncode(apiPass), HttpUtility.UrlEncode(vehicleId)))

        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(uri), HttpWebRequest)

        Dim foundVehicle As GpsVehicle = Nothing
        Dim response As HttpWebResponse = Nothing

        ' There is no Catch, so a WebException from GetResponse (for example on an HTTP error
        ' status) reaches the caller. The Finally still closes the response.
        Try
            'get response
            response = DirectCast(request.GetResponse, HttpWebResponse)
            'read response
            Dim vehicles As List(Of GpsVehicle) = GetVehiclesFromResponse(response)
            'finds the required vehicle
            For Each vehicle As GpsVehicle In vehicles
                ' Both ids are trimmed before the exact, case-sensitive comparison, and the first
                ' match wins.
                If (vehicle.VehicleId.Trim = vehicleId.Trim) Then
                    foundVehicle = vehicle
                    Exit For
                End If
            Next
        Finally
            If response IsNot Nothing Then
                response.Close()
            End If
        End Try

        If foundVehicle IsNot Nothing Then
            Return foundVehicle
        Else
            ' A wrong id and a failed login both produce this same exception, raised after the
            ' response has been closed.
            Throw New Exception("Invalid VehicleId or Login")
        End If
    End Function

    ''' <summary>
    ''' Gets a list of Vehicles to which the user has access.
    ''' </summary>
    Friend Overrides Function GetVehicles() As List(Of GpsVehicle)
        'Create GpsVehicle List
        Dim vehicles As New List(Of GpsVehicle)
        'set up access parameters
        Dim apiUrl As String = My.Settings.TomTomWorkUrl
        Dim apiUser As String = Me.GpsAccount.AccountUserName
        Dim apiPass As String = Me.GpsAccount.AccountPassword
        Dim apiAcc As String = Me.GpsAccount.AccountId
        'build request
        Dim urlTemplate As String = "{0}?account={1}&username={2}&password={3}&lang=en&action=showObjectReportExtern"
        ' Without a filterstring the report lists every vehicle on the account.
        Dim uri As New Uri(String.Format(urlTemplate, apiUrl, HttpUtility.UrlEncode(apiAcc), HttpUtility.UrlEncode(apiUser), HttpUtility.UrlEncode(apiPass)))

        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(uri), HttpWebRequest)
        'get response
        Dim response As HttpWebResponse = Nothing

        Try
            'get response
            response = DirectCast(request.GetResponse, HttpWebResponse)

            'read response
            vehicles = GetVehiclesFromResponse(response)
        Finally
            If response IsNot Nothing Then
                response.Close()
            End If
        End Try

        ' When the request fails the exception propagates from the Try, so the empty list created
        ' above is returned only if parsing itself returns nothing.
        Return vehicles
    End Function

    ''' <summary>
    ''' Builds the same request as GetVehicles but returns at once. Results arrive later through
    ''' GetVehiclesResponseComplete and RaiseGetVehiclesCompleted, on a thread-pool thread.
    ''' </summary>
    Friend Overrides Sub GetVehiclesAsync()
        Dim apiUrl As String = My.Settings.TomTomWorkUrl
        Dim apiUser As String = Me.GpsAccount.AccountUserName
        Dim apiPass As String = Me.GpsAccount.AccountPassword
        Dim apiAcc As String = Me.GpsAccount.AccountId
        'build request
        Dim urlTemplate As String = "{0}?account={1}&username={2}&password={3}&lang=en&action=showObjectReportExtern"
        Dim uri As New Uri(String.Format(urlTemplate, apiUrl, HttpUtility.UrlEncode(apiAcc), HttpUtility.UrlEncode(apiUser), HttpUtility.UrlEncode(apiPass)))

        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(uri), HttpWebRequest)

        ' The state object carries the request, which is needed for EndGetResponse and Abort, and
        ' the account, which is copied into the event args.
        Dim state = New GpsAsyncRequestState(Of HttpWebRequest)(request, Me.GpsAccount)
        Dim result = request.BeginGetResponse(AddressOf GetVehiclesResponseComplete, state)
        ' executeOnlyOnce is True, so the wait fires a single time. If the response completes
        ' first, the handle is signalled and TimeoutCallback runs with timedOut False and does
        ' nothing.
        ThreadPool.RegisterWaitForSingleObject(result.AsyncWaitHandle, _
                                               New WaitOrTimerCallback(AddressOf TimeoutCallback), _
                                               state, _
                                               Timeout, True)

    End Sub

    ''' <summary>
    ''' Sends a text message to one vehicle. The service answers with an empty body on success.
    ''' </summary>
    Friend Overrides Sub SendMessage(ByVal vehicleId As String, ByVal message As String)
        Dim apiUrl As String = My.Settings.TomTomWorkUrl
        Dim apiUser As String = Me.GpsAccount.AccountUserName
        Dim apiPass As String = Me.GpsAccount.AccountPassword
        Dim apiAcc As String = Me.GpsAccount.AccountId

        Dim urlTemplate As String = "{0}?account={1}&username={2}&password={3}&lang=en&action=sendTextMessageExtern&objectno={4}&messagetext={5}"
        Dim uri As New Uri(String.Format(urlTemplate, apiUrl, HttpUtility.UrlEncode(apiAcc), HttpUtility.UrlEncode(apiUser), HttpUtility.UrlEncode(apiPass), HttpUtility.UrlEncode(vehicleId), HttpUtility.UrlEncode(message)))

        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(uri), HttpWebRequest)

        Dim response As HttpWebResponse = Nothing

        Try
            'get response
            response = DirectCast(request.GetResponse, HttpWebResponse)
            'read response
            Dim sr As New StreamReader(response.GetResponseStream, System.Text.Encoding.Default, False)
            ' Encoding.Default is the system's ANSI code page. Any non-blank reply is treated as
            ' an error text and thrown as the exception message.
            Dim resp = sr.ReadToEnd().Trim()
            If resp <> "" Then
                Throw New Exception(resp)
            End If

        Finally
            If response IsNot Nothing Then
                response.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sends up to two orders for one job: an incident order when job.Incident is set, then a
    ''' destination order when job.Desitnation is set. Each order is a separate request with its own
    ''' order id. Nothing is written back to job, although it is passed ByRef.
    ''' </summary>
    Friend Overrides Sub SendJob(ByVal vehicleId As String, ByRef job As GpsJob)
        'send incident
        If job.Incident IsNot Nothing Then

            Dim requestString As New StringBuilder
            requestString.Append(My.Settings.TomTomWorkUrl)
            requestString.AppendFormat("?account={0}", HttpUtility.UrlEncode(Me.GpsAccount.AccountId))
            requestString.AppendFormat("&username={0}", HttpUtility.UrlEncode(Me.GpsAccount.AccountUserName))
            requestString.AppendFormat("&password={0}", HttpUtility.UrlEncode(Me.GpsAccount.AccountPassword))
            requestString.Append("&lang=en")
            requestString.Append("&action=sendDestinationOrderExtern")
            requestString.AppendFormat("&objectno={0}", HttpUtility.UrlEncode(vehicleId))
            If (job.Desitnation IsNot Nothing) Then
                requestString.Append(GetUniqueOrderId(job, jobPrefixIncident))
                requestString.Append("&ordertype=2")
            Else
                requestString.Append(GetUniqueOrderId(job, jobPrefixService))
                requestString.Append("&ordertype=1")
            End If

            'ordertext is important must be less than 500 characters
            If job.Message <> "" Then
                ' Only the first 500 characters are kept, and they are cut before URL encoding.
                ' The encoded text can therefore be longer than 500 characters.
                If job.Message.Length > 500 Then
                    requestString.AppendFormat("&ordertext={0}", HttpUtility.UrlEncode(job.Message.Substring(0, 500)))
                Else
                    requestString.AppendFormat("&ordertext={0}", HttpUtility.UrlEncode(job.Message))   'Add Message
                End If
            Else
                ' An empty or Nothing message sends the literal text NA, so ordertext is never
                ' left out.
                requestString.Append("&ordertext=NA")
            End If

            'useful when different pickup locations are used
            If job.Contact <> "" Then
                requestString.AppendFormat("&contact={0}", HttpUtility.UrlEncode(job.Contact))   'Add Contact
            End If
            'useful when different pickup locations are used
            If job.ContactPhone <> "" Then
                requestString.AppendFormat("&contacttel={0}", HttpUtility.UrlEncode(job.ContactPhone))   'Add Contact Phone
            End If

            ' Coordinates go out as integers from ConvertDecimaltoWGS84. For example, a longitude
            ' of 51.5 is sent as 51500000.
            requestString.AppendFormat("&longitude={0}", HttpUtility.UrlEncode(ConvertDecimaltoWGS84(job.Incident.Longitude)))   'Add Longitude
            requestString.AppendFormat("&latitude={0}", HttpUtility.UrlEncode(ConvertDecimaltoWGS84(job.Incident.Latitude)))   'Add Latitude
            ' A blank or whitespace-only street, city or postal code is replaced by
            ' addressInfoEmpty. Trim is called directly, so a Nothing value here throws a
            ' NullReferenceException.
            requestString.AppendFormat("&street={0}", HttpUtility.UrlEncode(IIf(job.Incident.Address.Trim <> "", job.Incident.Address, addressInfoEmpty)))   'Add Address
            requestString.AppendFormat("&city={0}", HttpUtility.UrlEncode(IIf(job.Incident.City.Trim <> "", job.Incident.City, addressInfoEmpty)))   'Add City
            requestString.AppendFormat("&zip={0}", HttpUtility.UrlEncode(IIf(job.Incident.PostalCode.Trim <> "", job.Incident.PostalCode, addressInfoEmpty)))   'Add Post Code
            ' Country is sent unchanged, even when it is empty.
            requestString.AppendFormat("&country={0}", HttpUtility.UrlEncode(job.Incident.Country))   'Add Country

            Dim request As HttpWebRequest = DirectCast(WebRequest.Create(requestString.ToString), HttpWebRequest)
            Dim response As HttpWebResponse = Nothing

            Try
                'get response
                response = DirectCast(request.GetResponse, HttpWebResponse)
                'read response
                Dim sr As New StreamReader(response.GetResponseStream, System.Text.Encoding.Default, False)
                Dim resp = sr.ReadToEnd().Trim()
                ' Any reply text fails the whole call at this point. When the incident order is
                ' rejected, the destination order below is never sent.
                If resp <> "" Then
                    Throw New Exception(resp)
                End If
            Finally
                If response IsNot Nothing Then
                    response.Close()
                End If
            End Try

        End If

        'send destination
        If job.Desitnation IsNot Nothing Then
            Dim requestString As New StringBuilder
            requestString.Append(My.Settings.TomTomWorkUrl)
            requestString.AppendFormat("?account={0}", HttpUtility.UrlEncode(Me.GpsAccount.AccountId))
            requestString.AppendFormat("&username={0}", HttpUtility.UrlEncode(Me.GpsAccount.AccountUserName))
            requestString.AppendFormat("&password={0}", HttpUtility.UrlEncode(Me.GpsAccount.AccountPassword))
            requestString.Append("&lang=en")
            requestString.Append("&action=sendDestinationOrderExtern")
            requestString.AppendFormat("&objectno={0}", HttpUtility.UrlEncode(vehicleId))
            ' Destination orders always use prefix D and ordertype 3, whether or not an incident
            ' order was sent.
            requestString.Append(GetUniqueOrderId(job, jobPrefixDestination))
            requestString.Append("&ordertype=3")

            'ordertext is important must be less than 500 characters
            If job.Message <> "" Then
                If job.Message.Length > 500 Then
                    requestString.AppendFormat("&ordertext={0}", HttpUtility.UrlEncode(job.Message.Substring(0, 500)))
                Else
                    requestString.AppendFormat("&ordertext={0}", HttpUtility.UrlEncode(job.Message))   'Add Message
                End If
            Else
                requestString.Append("&ordertext=NA")
            End If

            'useful when different pickup locations are used
            If job.Contact <> "" Then
                requestString.AppendFormat("&contact={0}", HttpUtility.UrlEncode(job.Contact))   'Add Contact
            End If
            'useful when different pickup locations are used
            If job.ContactPhone <> "" Then
                requestString.AppendFormat("&contacttel={0}", HttpUtility.UrlEncode(job.ContactPhone))   'Add Contact Phone
            End If

            requestString.AppendFormat("&longitude={0}", HttpUtility.UrlEncode(ConvertDecimaltoWGS84(job.Desitnation.Longitude)))   'Add Longitude
            requestString.AppendFormat("&latitude={0}", HttpUtility.UrlEncode(ConvertDecimaltoWGS84(job.Desitnation.Latitude)))   'Add Latitude
            requestString.AppendFormat("&street={0}", HttpUtility.UrlEncode(IIf(job.Desitnation.Address.Trim <> "", job.Desitnation.Address, addressInfoEmpty)))   'Add Address
            requestString.AppendFormat("&city={0}", HttpUtility.UrlEncode(IIf(job.Desitnation.City.Trim <> "", job.Desitnation.City, addressInfoEmpty)))   'Add City
            requestString.AppendFormat("&zip={0}", HttpUtility.UrlEncode(IIf(job.Desitnation.PostalCode.Trim <> "", job.Desitnation.PostalCode, addressInfoEmpty)))   'Add Post Code
            requestString.AppendFormat("&country={0}", HttpUtility.UrlEncode(job.Desitnation.Country))   'Add Country

            Dim request As HttpWebRequest = DirectCast(WebRequest.Create(requestString.ToString), HttpWebRequest)
            Dim response As HttpWebResponse = Nothing

            Try
                'get response
                response = DirectCast(request.GetResponse, HttpWebResponse)
                'read response
                Dim sr As New StreamReader(response.GetResponseStream, System.Text.Encoding.Default, False)
                Dim resp = sr.ReadToEnd().Trim()
                If resp <> "" Then
                    Throw New Exception(resp)
                End If
            Finally
                If response IsNot Nothing Then
                    response.Close()
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Each call draws a new GUID. The incident and destination orders of one job therefore get
    ''' different ids, while their JobId and ReferenceId parts stay the same as long as nothing is
    ''' cut off.
    ''' </summary>
    Private Function GetUniqueOrderId(ByRef job As GpsJob, ByVal jobPrefix As String) As String
        ' The order id is cut to 20 characters of prefix, JobId, ReferenceId and GUID. For example,
        ' JobId 123 with reference 45 gives "S123-45-" plus twelve GUID characters.
        ' GetMessagesFromResponse splits this id on "-" and expects the prefix and JobId in part 0
        ' and the ReferenceId in part 1. If the encoded JobId and ReferenceId together exceed 18
        ' characters, the reference is cut short. A 19-character JobId leaves no dash at all, and
        ' replies to that order are ignored.
        Return "&orderid=" & String.Format("{0}{1}-{2}-{3}", jobPrefix, HttpUtility.UrlEncode(job.JobId), job.ReferenceId, Guid.NewGuid()).Substring(0, 20)
    End Function

    ''' <summary>
    ''' Fetches order message rows and parses them into GpsMessage objects. The caller passes the
    ''' last message id it has seen to continue from there.
    ''' </summary>
    Friend Overrides Function GetMessages(ByVal previousMessageId As String) As List(Of GpsMessage)
        Dim messages As New List(Of GpsMessage)
        Dim requestString As New StringBuilder
        requestString.Append(My.Settings.TomTomWorkUrl)
        requestString.AppendFormat("?account={0}", HttpUtility.UrlEncode(Me.GpsAccount.AccountId))
        requestString.AppendFormat("&username={0}", HttpUtility.UrlEncode(Me.GpsAccount.AccountUserName))
        requestString.AppendFormat("&password={0}", HttpUtility.UrlEncode(Me.GpsAccount.AccountPassword))
        requestString.Append("&lang=en")
        requestString.Append("&action=showOrderMessageReportExtern")
        ' In Visual Basic, Nothing compares equal to "". A Nothing id therefore takes the Else
        ' branch and sends the fixed range_pattern instead of msgid.
        If previousMessageId <> "" Then
            requestString.AppendFormat("&msgid={0}", HttpUtility.UrlEncode(previousMessageId))
        Else
            requestString.Append("&range_pattern=d0")
        End If
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(requestString.ToString), HttpWebRequest)
        Dim response As HttpWebResponse = Nothing

        Try
            'get response
            response = DirectCast(request.GetResponse, HttpWebResponse)
            'read response
            messages = GetMessagesFromResponse(response)
        Finally
            If response IsNot Nothing Then
                response.Close()
            End If
        End Try
        ' As in GetVehicles, a failed request throws instead of returning the empty list.
        Return messages

    End Function

    ''' <summary>
    ''' Asynchronous twin of GetMessages with the identical query. Completion goes through
    ''' GetMessagesResponseComplete and RaiseGetMessagesCompleted.
    ''' </summary>
    Friend Overrides Sub GetMessagesAsync(ByVal previousMessageId As String)
        Dim requestString As New StringBuilder
        requestString.Append(My.Settings.TomTomWorkUrl)
        requestString.AppendFormat("?account={0}", HttpUtility.UrlEncode(Me.GpsAccount.AccountId))
        requestString.AppendFormat("&username={0}", HttpUtility.UrlEncode(Me.GpsAccount.AccountUserName))
        requestString.AppendFormat("&password={0}", HttpUtility.UrlEncode(Me.GpsAccount.AccountPassword))
        requestString.Append("&lang=en")
        requestString.Append("&action=showOrderMessageReportExtern")
        If previousMessageId <> "" Then
            requestString.AppendFormat("&msgid={0}", HttpUtility.UrlEncode(previousMessageId))
        Else
            requestString.Append("&range_pattern=d0")
        End If
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(requestString.ToString), HttpWebRequest)

        Dim state = New GpsAsyncRequestState(Of HttpWebRequest)(request, Me.GpsAccount)
        Dim result = request.BeginGetResponse(AddressOf GetMessagesResponseComplete, state)
        ThreadPool.RegisterWaitForSingleObject(result.AsyncWaitHandle, _
                                               New WaitOrTimerCallback(AddressOf TimeoutCallback), _
                                               state, _
                                               Timeout, True)
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread when the request finishes or is aborted. The event is raised on
    ''' that thread.
    ''' </summary>
    Private Sub GetVehiclesResponseComplete(ByVal result As IAsyncResult)
        Dim state As GpsAsyncRequestState(Of HttpWebRequest) = DirectCast(result.AsyncState, GpsAsyncRequestState(Of HttpWebRequest))
        Dim e As New GetVehiclesEventArgs()
        e.GpsAccount = state.GpsAccount

        Dim request As WebRequest = state.Request
        Dim response As HttpWebResponse = Nothing

        Try
            response = DirectCast(request.EndGetResponse(result), HttpWebResponse)
            ' When parsing throws partway through, Vehicles stays unset and only GpsError carries
            ' the failure.
            e.Vehicles = GetVehiclesFromResponse(response).ToArray()
        Catch ex As Exception
            ' Every exception is turned into a GpsError instead of being thrown, because nothing
            ' above a thread-pool callback could catch it.
            e.GpsError = New GpsError With {.Source = ex.Source, .Message = ex.Message, .StackTrace = ex.StackTrace}
        Finally
            If response IsNot Nothing Then
                response.Close()
            End If
        End Try

        ' An aborted request makes EndGetResponse throw, so the event is raised with GpsError set.
        RaiseGetVehiclesCompleted(e)
    End Sub

    ''' <summary>
    ''' Same pattern as GetVehiclesResponseComplete: errors and aborts are reported through
    ''' GpsError, and the completed event is always raised.
    ''' </summary>
    Private Sub GetMessagesResponseComplete(ByVal result As IAsyncResult)
        Dim state As GpsAsyncRequestState(Of HttpWebRequest) = DirectCast(result.AsyncState, GpsAsyncRequestState(Of HttpWebRequest))
        Dim e As New GetMessagesEventArgs()
        e.GpsAccount = state.GpsAccount

        Dim request As WebRequest = state.Request
        Dim response As HttpWebResponse = Nothing

        Try
            response = DirectCast(request.EndGetResponse(result), HttpWebResponse)
            e.Messages = GetMessagesFromResponse(response).ToArray()
        Catch ex As Exception
            e.GpsError = New GpsError With {.Source = ex.Source, .Message = ex.Message, .StackTrace = ex.StackTrace}
        Finally
            If response IsNot Nothing Then
                response.Close()
            End If
        End Try

        RaiseGetMessagesCompleted(e)
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Called by the registered wait. timedOut is True only when Timeout elapsed before the
    ''' response handle was signalled.
    ''' </summary>
    Private Sub TimeoutCallback(ByVal state As Object, ByVal timedOut As Boolean)
        If timedOut Then
            ' Aborting makes the pending EndGetResponse throw, and the completion callback then
            ' reports that as a GpsError.
            DirectCast(state, GpsAsyncRequestState(Of HttpWebRequest)).Request.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole vehicle report. The first line is treated as a header and skipped, and every
    ''' later line becomes one GpsVehicle.
    ''' </summary>
    Private Function GetVehiclesFromResponse(ByRef response As HttpWebResponse) As List(Of GpsVehicle)
        'contains the vehicles to return
        Dim vehicles As New List(Of GpsVehicle)

        'loops through returned data
        Dim sr As New StreamReader(response.GetResponseStream, System.Text.Encoding.Default, False)

        ' This flag only tells the header apart. Unlike GetMessagesFromResponse, a line is not
        ' checked for a column count first.
        Dim firstLine As Boolean = True

        While Not sr.EndOfStream
            ' regexSplit splits on semicolons that lie outside quoted fields. Each field keeps its
            ' surrounding quotes, which is why every column is trimmed of quote characters. A data
            ' line needs at least 14 columns, otherwise the indexing below throws.
            Dim cols As String() = Regex.Split(sr.ReadLine(), regexSplit)

            If Not firstLine Then
                ' create the vehicle object
                Dim vehicle As New GpsVehicle()

                With vehicle
                    'add vehicleid
                    .VehicleId = cols(0).Trim(""""c)
                    ' add longitude
                    If cols(8).Trim(""""c) <> "" Then
                        .Longitude = ConvertDMStoDecimal(cols(8).Trim(""""c))
                    End If
                    ' add latitude
                    If cols(9).Trim(""""c) <> "" Then
                        .Latitude = ConvertDMStoDecimal(cols(9).Trim(""""c))
                    End If
                    'add speed
                    Dim speed As Integer
                    ' The parsed integer is scaled and rounded with CInt. For example, 100 becomes
                    ' 62 because 100 × 0.621371192 = 62.137.
                    If Integer.TryParse(cols(12).Trim(""""c), speed) Then
                        .Speed = CInt(speed * 0.621371192)
                        'add direction
                        Dim direction As Integer
                        ' Direction is set only when speed parsed and its scaled value is above 0.
                        ' A stationary or unparsed vehicle keeps the default direction.
                        If Integer.TryParse(cols(13).Trim(""""c), direction) Then
                            If (.Speed > 0) Then
                                .Direction = mapDirection(direction)
                            End If
                        End If

                    End If
                    'add reported time
                    Dim reportedTime As String
                    Dim locTime As DateTime
                    reportedTime = cols(7).Trim(""""c)
                    ' With the invariant culture "/" and ":" in an exact format stand for themselves.
                    ' The second pattern uses dots. If neither parses, LocationTime keeps its default.
                    If (DateTime.TryParseExact(reportedTime, "dd/MM/yyyy HH:mm", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, locTime)) Then
                        .LocationTime = locTime
                    Else
                        If (DateTime.TryParseExact(reportedTime, "dd.MM.yyyy HH:mm", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, locTime)) Then
                            .LocationTime = locTime
                        End If
                    End If
                End With
                vehicles.Add(vehicle)
            Else
                firstLine = False
            End If
        End While
        ' Closing the reader also closes the response stream. The callers still close the response
        ' itself in their Finally blocks.
        sr.Close()

        Return vehicles
    End Function

    ''' <summary>
    ''' Maps codes 1 to 8 onto compass degrees in 45° steps: 1 gives 0, 3 gives 90 and 8 gives 315.
    ''' Any other code gives -1. The ByRef argument is never changed.
    ''' </summary>
    Private Function mapDirection(ByRef direction As Integer) As Integer
        Select Case direction
            Case 1
                Return 0
            Case 2
                Return 45
            Case 3
                Return 90
            Case 4
                Return 135
            Case 5
                Return 180
            Case 6
                Return 225
            Case 7
                Return 270
            Case 8
                Return 315
            Case Else
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' Keeps only reply rows that belong to orders this gateway created, judged by the prefix and
    ''' dash layout of the order id. Each kept row becomes a GpsMessage, with a job status and an
    ''' optional field value taken from its code columns.
    ''' </summary>
    Private Function GetMessagesFromResponse(ByRef response As HttpWebResponse) As List(Of GpsMessage)
        Dim messages As New List(Of GpsMessage)

        'Loops Through Returned Data
        Dim sr As New StreamReader(response.GetResponseStream, System.Text.Encoding.Default, False)
        Dim firstLine As Boolean = True
        Dim statusCode As Integer = 0
        Dim statusParts() As String
        Dim messageSentCode As Integer = 0
        Dim fieldCode As Integer = 0
        While Not sr.EndOfStream
            Dim cols As String() = Regex.Split(sr.ReadLine(), regexSplit)
            'ignore the column header row
            If cols.Count >= 32 Then
                If Not firstLine Then

                    'confirm job number
                    statusParts = cols(25).Trim(""""c).Split("-"c)
                    ' Ids without any dash, such as foreign orders or a JobId long enough to push
                    ' out the dash, are skipped.
                    If statusParts.Count >= 2 Then
                        If statusParts(0).StartsWith(jobPrefixService) OrElse statusParts(0).StartsWith(jobPrefixIncident) OrElse statusParts(0).StartsWith(jobPrefixDestination) Then
                            ' Only rows whose column 8 parses to 0 are kept as replies. Every
                            ' other status drops the row.
                            If Integer.TryParse(cols(8).Trim(""""c), statusCode) Then
                                'check the tomtom status
                                If statusCode = 0 Then
                                    'this is a reply
                                    Dim message As New GpsMessage
                                    With message
                                        .MessageId = cols(0).Trim(""""c)
                                        ' Passing a property ByRef copies the value back. When
                                        ' TryParse fails, MessageTime becomes DateTime.MinValue.
                                        ' The parse uses the current culture.
                                        DateTime.TryParse(cols(1).Trim(""""c), .MessageTime)
                                        .VehicleId = cols(4).Trim(""""c)
                                        .JobReferenceId = statusParts(1)
                                        ' Removes the one-letter prefix. The JobId stays in the
                                        ' URL-encoded form that GetUniqueOrderId wrote, so a JobId
                                        ' of "A B" comes back as "A+B".
                                        .JobId = statusParts(0).Remove(0, 1)
                                        DateTime.TryParse(cols(31).Trim(""""c), .ETA)
                                        .StatusMessage = cols(3).Trim(""""c)
                                        ' A missing or non-positive code in column 26 leaves
                                        ' JobStatus at its default.
                                        If Integer.TryParse(cols(26).Trim(""""c), messageSentCode) AndAlso messageSentCode > 0 Then
                                            'set the status based on the TomTom Status Code
                                            Select Case messageSentCode
                                                'Job Confirmed
                                                Case 103
                                                    If Not statusParts(0).StartsWith(jobPrefixDestination) Then
                                                        .JobStatus = GpsMessage.GpsJobStatus.Confirmed
                                                    End If
                                                'Incident Started
                                                Case 201, 221
                                                    .JobStatus = GpsMessage.GpsJobStatus.Started
                                                'Incident Arrived
                                                Case 202, 203, 222, 223
                                                    .JobStatus = GpsMessage.GpsJobStatus.IncidentArrived
                                                'Incident Departed/Service Started
                                                Case 204, 205, 224, 225
                                                    .JobStatus = GpsMessage.GpsJobStatus.IncidentDeparted
                                                ' Code 241 matches on purpose and leaves JobStatus
                                                ' unchanged.
                                                Case 241
                                                Case 242, 243
                                                    .JobStatus = GpsMessage.GpsJobStatus.DestArrived
                                                Case 244, 245
                                                    .JobStatus = GpsMessage.GpsJobStatus.Finished
                                                ' Code 401 marks an incident order as departed and
                                                ' any S or D order as finished.
                                                Case 401
                                                    If statusParts(0).StartsWith(jobPrefixIncident) Then
                                                        .JobStatus = GpsMessage.GpsJobStatus.IncidentDeparted
                                                    Else
                                                        .JobStatus = GpsMessage.GpsJobStatus.Finished
                                                    End If
                                            End Select
                                        End If
                                        ' A positive code in column 27 marks a field reply. Its
                                        ' name comes from the "Send ..." text in column 3 and its
                                        ' value from column 28.
                                        If Integer.TryParse(cols(27).Trim(""""c), fieldCode) AndAlso fieldCode > 0 Then
                                            'get the field name
                                            Dim fieldNameMatch As Match = Regex.Match(cols(3).Trim(""""c), regexFieldName, RegexOptions.IgnoreCase)
                                            ' Regex.Match returns a Match object even when nothing
                                            ' is found. Without a "Send" word the group value is
                                            ' "", no case applies, and FieldName stays unset while
                                            ' FieldValue is still copied.
                                            If fieldNameMatch IsNot Nothing Then
                                                'get the field code
                                                Select Case fieldNameMatch.Groups("fieldName").Value.ToLower()
                                                    Case "eta"
                                                        .FieldName = "ETA"
                                                    Case "payment"
                                                        .FieldName = "PM"
                                                    Case "po", "po#"
                                                        .FieldName = "PO"
                                                    Case "quoted"
                                                        .FieldName = "QP"
                                                    Case "tag", "plate"
                                                        .FieldName = "TAG"
                                                    Case "ticket"
                                                        .FieldName = "TN"
                                                    Case "veh", "vehicle"
                                                        .FieldName = "VN"
                                                    Case "vin"
                                                        .FieldName = "VIN"
                                                    Case "odometer"
                                                        .FieldName = "ODM"
                                                    Case "wait"
                                                        .FieldName = "WT"
                                                    Case "remarks"
                                                        .FieldName = "REM"
                                                    Case "member"
                                                        .FieldName = "MEM"
                                                End Select

                                                .FieldValue = cols(28).Trim(""""c)
                                            End If
                                        End If

                                    End With
                                    messages.Add(message)
                                End If
                            End If
                        End If
                    End If
                Else
                    firstLine = False
                End If
            End If
        End While
        ' Closes the response stream. The response itself is closed by the caller.
        sr.Close()

        Return messages
    End Function

    ''' <summary>
    ''' Parses text such as 51°30'15,5"" N. The minutes and seconds give (30 × 60 + 15.5) / 3600 =
    ''' 0.50431, which is added to 51 degrees for 51.50431. A direction of W or S makes the result
    ''' negative.
    ''' </summary>
    Public Function ConvertDMStoDecimal(ByVal coordDMS As String) As Double
        Dim coordDec As Double = 0
        Dim dmsMatch As Match
        Dim matched As Boolean = False
        ' The pattern with "." is tried first, and it also accepts a comma. The comma pattern runs
        ' only when the first one fails.
        dmsMatch = Regex.Match(coordDMS, regexDMSAlt)

        If dmsMatch.Success Then
            matched = True
        Else
            dmsMatch = Regex.Match(coordDMS, regexDMS)
            matched = dmsMatch.Success
        End If

        If matched Then
            ' Degrees and minutes go through Int16, so values above 32767 would throw an
            ' OverflowException. The seconds use the invariant culture so that "." is always the
            ' decimal point.
            coordDec = Convert.ToInt16(dmsMatch.Groups("min").Value) * 60
            coordDec = coordDec + Convert.ToDecimal(dmsMatch.Groups("sec").Value & "." & dmsMatch.Groups("sub").Value, System.Globalization.CultureInfo.InvariantCulture)
            coordDec = coordDec / 3600
            coordDec = coordDec + Convert.ToInt16(dmsMatch.Groups("deg").Value)
            If (dmsMatch.Groups("dir").Value.ToUpper = "W") OrElse (dmsMatch.Groups("dir").Value.ToUpper = "S") Then
                coordDec = coordDec * -1
            End If

        End If

        ' Returns 0 when neither pattern matches, which cannot be told apart from a real zero
        ' coordinate.
        Return coordDec
    End Function

    ''' <summary>
    ''' Returns the coordinate in millionths of a degree by splitting it into degrees, minutes and
    ''' seconds and then summing them back. For example, -0.25 gives degree 0 and minutes -15, which
    ''' yields -250000.
    ''' </summary>
    Public Function ConvertDecimaltoWGS84(ByVal coordinate As Double) As Integer

        Dim degree As Integer = Math.Truncate(coordinate)
        Dim minutes As Decimal = (coordinate - degree) * 60
        Dim iminutes As Integer = Convert.ToInt32(Math.Truncate(minutes))
        Dim seconds As Decimal = (minutes - iminutes) * 60

        ' Math.Round returns a Double, and that value is narrowed implicitly to the Integer return
        ' type.
        Return Math.Round((degree + (iminutes / 60) + (seconds / 3600)) * 1000000)

    End Function

#End Region

End Class
