' Fetches current vehicle positions for one account from a remote HTTP service, either blocking or
' asynchronously. Both paths POST the URL-encoded login and password of the inherited GpsAccount
' to a URL from application settings and pass the reply to GetVehiclesFromResponse, which turns
' the XML into GpsVehicle objects. GetVehiclesAsync packs the request, account and body into a
' GpsAsyncRequestState. GetRequestStreamComplete then writes the body, reads the response and
' reports vehicles or a GpsError through RaiseGetVehiclesCompleted. TimeoutCallback aborts the
' request if the stream wait runs out.
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Web
Imports System.Threading
Imports System.Xml

<Microsoft.VisualBasic.ComClass(VehiclePathGateway.ClassId, VehiclePathGateway.InterfaceId, VehiclePathGateway.EventsId)> _
    Public Class VehiclePathGateway
        Inherits BaseGateway

#Region "COM GUIDs"
        ' These  GUIDs provide the COM identity for this class 
        ' and its COM interfaces. If you change them, existing 
        ' clients will no longer be able to access the class.
        Public Const ClassId As String = "ec2c3c29-ced9-4241-b3dc-bbe93563a041"
        Public Const InterfaceId As String = "fd3d2ef5-1aae-4e04-9a9a-51f1d423a097"
        Public Const EventsId As String = "63ce1054-c31f-4b94-a956-64ff03eccca7"
#End Region

#Region "Constants"
        ''' <summary>
        ''' This is the value GatewayId reports. It is Friend so other classes in the assembly can
        ''' refer to it without an instance.
        ''' </summary>
        Friend Const VehiclePathGatewayId As Integer = 3
        ''' <summary>
        ''' This value is passed as milliseconds to RegisterWaitForSingleObject, so the async
        ''' request is aborted if its request-stream wait has not signalled within 6 seconds.
        ''' </summary>
        Private Const Timeout As Integer = 6000
#End Region


        Public Overrides ReadOnly Property GatewayId() As Integer
            Get
                Return VehiclePathGatewayId
            End Get
        End Property

        Public Overrides ReadOnly Property GatewayName() As String
            Get
                Return "Vehiclepath"
            End Get
        End Property

        Public Overrides ReadOnly Property GatewayWebsite() As String
            Get
                Return "http://www.vehiclepath.com/login.php"
            End Get
        End Property

        Public Overrides ReadOnly Property IsServerSideGps() As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' The service is not queried for one vehicle here. GetVehicle downloads the whole list
        ''' through GetVehicles and takes the first entry whose VehicleId equals vehicleId, so its
        ''' cost and errors are those of GetVehicles.
        ''' </summary>
        Friend Overrides Function GetVehicle(ByVal vehicleId As String) As GpsVehicle
            Dim matchedVehicle As GpsVehicle = Nothing

            'Get all vehicles and find the one with the matching id
            Dim vehicles As List(Of GpsVehicle) = GetVehicles()
            matchedVehicle = vehicles.Find(Function(v) v.VehicleId = vehicleId)

            If Not matchedVehicle Is Nothing Then
                Return matchedVehicle
            Else
                ' Both an unknown id and an account whose reply had a bad status end here, because
                ' a bad status also produces an empty list.
                Throw New System.Exception("Invalid VehicleId or AccountId")
            End If
        End Function

        Friend Overrides Function GetVehicles() As List(Of GpsVehicle)
            Dim vehicles As New List(Of GpsVehicle)
            Dim url As New Uri(My.Settings.VehiclePathGetAllVehiclesUrl)

            ' Create a request object and setup the HTTP method and content type.  
            Dim request As HttpWebRequest = HttpWebRequest.Create(url)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"

            ' Create byte buffer of data to write to the request stream
            Dim sb As New StringBuilder

            ' The values are encoded because the body is form-encoded. For user a b and password
            ' x&y, the body becomes login=a+b&password=x%26y.
            sb.Append("login=" & HttpUtility.UrlEncode(GpsAccount.AccountUserName))
            sb.Append("&password=" & HttpUtility.UrlEncode(GpsAccount.AccountPassword))

            Dim byteData As Byte() = UTF8Encoding.UTF8.GetBytes(sb.ToString)
            ' ContentLength must be the encoded byte count, set before the stream is opened.
            ' Multibyte UTF-8 characters make it differ from the string length.
            request.ContentLength = byteData.Length

            ' Write bytes to request stream
            Dim stream As Stream = Nothing
            Try
                stream = request.GetRequestStream
                stream.Write(byteData, 0, byteData.Length)
            Finally
                ' Closing in Finally releases the stream even if Write throws, and the exception
                ' still reaches the caller.
                If stream IsNot Nothing Then stream.Close()
            End Try

            ' Get the HTTP response  
            Dim response As HttpWebResponse = Nothing
            ' Nothing is caught here, so the synchronous path reports HTTP and XML failures by
            ' throwing, while the async path turns them into a GpsError.
            Try
                ' Response
                response = request.GetResponse
                vehicles = GetVehiclesFromResponse(response)
            Finally
                If response IsNot Nothing Then response.Close()
            End Try

            Return vehicles
        End Function


        ''' <summary>
        ''' The method returns at once. The result arrives later through RaiseGetVehiclesCompleted
        ''' on another thread, not as a return value.
        ''' </summary>
        Friend Overrides Sub GetVehiclesAsync()
            Dim url As New Uri(My.Settings.VehiclePathGetAllVehiclesUrl)

            ' Create a request object and setup the HTTP method and content type.  
            Dim request As HttpWebRequest = HttpWebRequest.Create(url)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"

            ' Create byte buffer of data to write to the request stream
            Dim sb As New StringBuilder

            sb.Append("login=" & HttpUtility.UrlEncode(GpsAccount.AccountUserName))
            sb.Append("&password=" & HttpUtility.UrlEncode(GpsAccount.AccountPassword))

            Dim byteData As Byte() = UTF8Encoding.UTF8.GetBytes(sb.ToString)
            request.ContentLength = byteData.Length

            ' Write bytes to request stream
            Dim gpsAsyncRequestState As New GpsAsyncRequestState(Of HttpWebRequest)(request, GpsAccount)
            gpsAsyncRequestState.ByteData = byteData
            ' The body cannot be written yet, so its bytes travel in the state object until
            ' GetRequestStreamComplete has the stream. The wait handle is then registered so that
            ' TimeoutCallback runs once, after Timeout ms, if the handle has not been signalled.
            Dim result As IAsyncResult = request.BeginGetRequestStream(New AsyncCallback(AddressOf GetRequestStreamComplete), gpsAsyncRequestState)

            ' Setup timeout callback
            ThreadPool.RegisterWaitForSingleObject(result.AsyncWaitHandle, New WaitOrTimerCallback(AddressOf TimeoutCallback), gpsAsyncRequestState, Timeout, True)

        End Sub
        ''' <summary>
        ''' If EndGetRequestStream or GetResponse throws, RaiseGetVehiclesCompleted is called with
        ''' GpsError set.
        ''' </summary>
        Private Sub GetRequestStreamComplete(ByVal result As IAsyncResult)
            ' Write bytes to request stream
            Dim gpsAsyncRequestState As GpsAsyncRequestState(Of HttpWebRequest) = CType(result.AsyncState, GpsAsyncRequestState(Of HttpWebRequest))
            ' The account is copied first so that every outcome, success or either failure, tells
            ' the handler which account it concerns.
            Dim gvea As New GetVehiclesEventArgs
            gvea.GpsAccount = gpsAsyncRequestState.GpsAccount

            Dim request As WebRequest = gpsAsyncRequestState.Request
            Dim byteData As Byte() = gpsAsyncRequestState.ByteData

            Dim stream As Stream = Nothing
            Try
                ' EndGetRequestStream rethrows any error from the begun operation, including the
                ' WebException raised after TimeoutCallback aborts the request.
                stream = request.EndGetRequestStream(result)
                stream.Write(byteData, 0, byteData.Length)
            Catch ex As Exception
                gvea.GpsError = New GpsError With {.Source = ex.Source, .Message = ex.Message, .StackTrace = ex.StackTrace}
                RaiseGetVehiclesCompleted(gvea)
                ' Returning here keeps a failed write from going on to request a response and
                ' raising the event a second time. The Finally block still closes the stream.
                Return
            Finally
                If stream IsNot Nothing Then stream.Close()
            End Try

            ' Get the HTTP response and send it to the event to handle
            Dim response As HttpWebResponse = Nothing
            Try
                ' Response
                response = request.GetResponse
                ' The list is converted because the event args expose Vehicles as an array.
                gvea.Vehicles = GetVehiclesFromResponse(response).ToArray
            Catch ex As Exception
                ' After a failure Vehicles stays Nothing, so handlers need to check GpsError
                ' before reading it.
                gvea.GpsError = New GpsError With {.Source = ex.Source, .Message = ex.Message, .StackTrace = ex.StackTrace}
            Finally
                If response IsNot Nothing Then response.Close()
            End Try

            ' On this path the event is raised exactly once, for both success and response
            ' failure.
            RaiseGetVehiclesCompleted(gvea)

        End Sub
        Private Sub TimeoutCallback(ByVal state As Object, ByVal timeOut As Boolean)
            ' timeOut is False when the handle was signalled, which means the stream was obtained
            ' in time, so nothing is done.
            If timeOut Then
                Dim request As HttpWebRequest = CType(state, GpsAsyncRequestState(Of HttpWebRequest)).Request
                ' Aborting makes the pending operation complete with an error, which
                ' GetRequestStreamComplete then reports as a GpsError.
                request.Abort()
            End If
        End Sub

        ''' <summary>
        ''' An empty list comes back, not an error, when the status node is missing or its code is
        ''' not 100. Malformed XML or a missing required attribute throws.
        ''' </summary>
        Private Function GetVehiclesFromResponse(ByRef response As HttpWebResponse) As List(Of GpsVehicle)
            Dim vehicles As New List(Of GpsVehicle)

            'Load the response into an XML document for simple parsing
            Dim xmlDoc As New XmlDocument
            ' With no resolver set, external DTDs and entities referenced by the reply are not
            ' fetched during Load.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(response.GetResponseStream)

            'Make sure status code is valid
            Dim statusNode As XmlNode = xmlDoc.SelectSingleNode("/response/status")
            If Not (statusNode Is Nothing) Then
                ' The attribute text is compared with 100 through implicit numeric conversion, so
                ' a non-numeric code throws.
                If statusNode.Attributes("code").Value = 100 Then

                    'Move through vehicle nodes, extracting data and adding to vehicles list
                    Dim vehicleNodes As XmlNodeList = xmlDoc.SelectNodes("/response/vehicle")
                    For Each vehicleNode As XmlNode In vehicleNodes
                        Dim vehicle As New GpsVehicle
                        With vehicle
                            .VehicleId = vehicleNode.Attributes("serial").Value
                            ' The invariant culture makes a dot decimal separator parse the same
                            ' on every machine, whatever its regional settings.
                            .Latitude = Double.Parse(vehicleNode.Attributes("lat").Value, System.Globalization.CultureInfo.InvariantCulture)
                            .Longitude = Double.Parse(vehicleNode.Attributes("lng").Value, System.Globalization.CultureInfo.InvariantCulture)
                            .Speed = vehicleNode.Attributes("speed").Value
                            ' The heading is read only while moving. At speed 0, Direction keeps
                            ' its default.
                            If .Speed > 0 Then
                                .Direction = vehicleNode.Attributes("heading").Value
                            End If
                            Dim secondsFromEpoch As Double
                            ' The date attribute is taken as seconds since the Unix epoch. An
                            ' unparsable or non-positive value leaves LocationTime at its default,
                            ' and 86400 gives exactly one day after the epoch.
                            If Double.TryParse(vehicleNode.Attributes("date").Value, secondsFromEpoch) AndAlso
                            secondsFromEpoch > 0 Then
                                .LocationTime = New Date(1970, 1, 1, 0, 0, 0, 0).AddSeconds(secondsFromEpoch)
                            End If


                        End With
                        vehicles.Add(vehicle)
                    Next
                End If
            End If
            Return vehicles
        End Function

    End Class
