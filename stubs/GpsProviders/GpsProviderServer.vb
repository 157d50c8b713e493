' A stand-in for the servers of the six GPS fleet providers (C3, Teletrac, Vehiclepath, iTrak,
' TomTom WORK and Contigo), which can't be had on this machine. It answers each provider's
' requests in the form that the library's gateway for it reads, computed from a fleet file and from
' what it received. It checks no credentials and writes nothing to disk.
'
' Fleet file: a record a line, fields separated by ";":
'   vehicle;<id>;<latitude>;<longitude>;<speed>;<heading in degrees>;<yyyy-MM-dd HH:mm:ss>;<status>
'   status;<abbreviation>;<definition>
'   message;<message id>;<vehicle id>;<yyyy-MM-dd HH:mm:ss>;<text>;<order id>;<order state code>;<field code>;<field value>;<eta>
Imports System.Collections.Specialized
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Web
Imports System.Xml.Linq

''' <summary>
''' Loads the fleet file once, in the constructor, into three lists of split records sorted by their
''' first field, and afterwards only reads them, so concurrent requests share them without locking.
''' Start opens the listener and a background thread that accepts requests and queues each one to
''' the thread pool. Stop closes the listener, which makes the pending GetContext throw and ends
''' that loop. Answer picks a reply builder by the request's first path segment and wraps the two
''' SOAP replies in an envelope. Any exception, including one from a record with too few fields,
''' becomes a 500 carrying its message, and an unknown segment becomes a 404. Sent messages and
''' orders go through Record, the only writer of the locked list that Received copies.
''' </summary>
Public Class GpsProviderServer

    Public Const DefaultPrefix As String = "http://localhost:8301/"
    Private Const TimeFormat As String = "yyyy-MM-dd HH:mm:ss"
    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly TeletracNs As XNamespace = "http://xmlgateway.teletrac.net/"
    Private Shared ReadOnly C3Ns As XNamespace = "http://c3.tordevo.local/"
    Private Shared ReadOnly Epoch As New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)
    Private Shared ReadOnly CompassPoints As String() = {"n", "ne", "e", "se", "s", "sw", "w", "nw"}

    Private ReadOnly _listener As New HttpListener()
    Private ReadOnly _vehicles As New List(Of String())
    Private ReadOnly _statuses As New List(Of String())
    Private ReadOnly _messages As New List(Of String())
    Private ReadOnly _received As New List(Of String)

    Public Sub New(ByVal fleetFile As String)
        For Each line As String In File.ReadAllLines(fleetFile)
            Dim fields As String() = line.Split(";"c)
            Select Case fields(0)
                Case "vehicle"
                    _vehicles.Add(fields)
                Case "status"
                    _statuses.Add(fields)
                Case "message"
                    _messages.Add(fields)
            End Select
        Next
        _listener.Prefixes.Add(DefaultPrefix)
    End Sub

    ''' <summary>
    ''' Every text message and order sent to a provider, a line each, as printed on the console.
    ''' </summary>
    Public Function Received() As String()
        SyncLock _received
            Return _received.ToArray()
        End SyncLock
    End Function

    Public Sub Start()
        _listener.Start()
        Dim listenerThread As New Thread(AddressOf Listen)
        listenerThread.IsBackground = True
        listenerThread.Start()
    End Sub

    Public Sub [Stop]()
        _listener.Close()
    End Sub

    Private Sub Listen()
        Do
            Dim context As HttpListenerContext
            Try
                context = _listener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            ThreadPool.QueueUserWorkItem(Sub(state) Answer(context))
        Loop
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim response As HttpListenerResponse = context.Response
        Dim encoding As Encoding = Encoding.UTF8
        Dim body As String = ""
        Try
            Dim path As String() = context.Request.Url.AbsolutePath.Trim("/"c).Split("/"c)
            Dim rawUrl As String = context.Request.RawUrl
            Dim query As String = If(rawUrl.Contains("?"), rawUrl.Substring(rawUrl.IndexOf("?"c) + 1), "")
            Select Case path(0)
                Case "itrak"
                    body = ITrak(HttpUtility.UrlDecode(query))
                Case "teletrac", "c3"
                    Dim request As XElement = XDocument.Load(context.Request.InputStream).Root.Element(Soap + "Body").Elements().First()
                    Dim result As XElement = If(path(0) = "c3", C3(request), Teletrac(request))
                    response.ContentType = "text/xml; charset=utf-8"
                    body = New XDocument(New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap.NamespaceName), New XElement(Soap + "Body", result))).ToString()
                Case "vehiclepath"
                    body = VehiclePath()
                Case "tomtom"
                    ' The TomTom gateway reads its replies in the system's default encoding.
                    encoding = Encoding.Default
                    body = TomTom(HttpUtility.ParseQueryString(query, Encoding.UTF8))
                Case "contigo"
                    body = Contigo(path, context.Request.Url)
                    If body Is Nothing Then
                        response.StatusCode = 404
                        body = "Unknown vehicle"
                    End If
                Case Else
                    response.StatusCode = 404
            End Select
        Catch ex As Exception
            response.StatusCode = 500
            body = ex.Message
        End Try
        Dim bytes As Byte() = encoding.GetBytes(body)
        response.ContentLength64 = bytes.Length
        response.OutputStream.Write(bytes, 0, bytes.Length)
        response.Close()
    End Sub

    Private Sub Record(ByVal line As String)
        SyncLock _received
            _received.Add(line)
        End SyncLock
        Console.WriteLine(line)
    End Sub

    Private Function FindVehicle(ByVal vehicleId As String) As String()
        Return _vehicles.FirstOrDefault(Function(v) v(1) = vehicleId)
    End Function

    Private Shared Function Time(ByVal fields As String(), ByVal index As Integer) As DateTime
        Return DateTime.ParseExact(fields(index), TimeFormat, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function SecondsSince1970(ByVal vehicle As String()) As Long
        Return CLng((DateTime.SpecifyKind(Time(vehicle, 6), DateTimeKind.Utc) - Epoch).TotalSeconds)
    End Function

    ''' <summary>
    ''' The heading in degrees as the nearest of eight compass points, 0 for north, 1 for north-east
    ''' and so on.
    ''' </summary>
    Private Shared Function CompassPoint(ByVal vehicle As String()) As Integer
        Return CInt(Math.Round(Double.Parse(vehicle(5), CultureInfo.InvariantCulture) / 45)) Mod 8
    End Function

#Region "iTrak"
    ''' <summary>
    ''' "vehicle loc:&lt;id&gt;" gives that vehicle's line, "FleetLastSet:&lt;fleet&gt;,&lt;password&gt;"
    ''' a line per vehicle.
    ''' </summary>
    Private Function ITrak(ByVal command As String) As String
        Dim vehicles As IEnumerable(Of String())
        If command.StartsWith("""vehicle loc:") Then
            Dim vehicleId As String = command.Substring(13, command.IndexOf(""""c, 13) - 13)
            vehicles = _vehicles.Where(Function(v) v(1) = vehicleId)
        ElseIf command.StartsWith("""FleetLastSet:") Then
            vehicles = _vehicles
        Else
            Return "Unknown command"
        End If
        Dim body As New StringBuilder()
        For Each v As String() In vehicles
            body.AppendFormat(CultureInfo.InvariantCulture, "Vehicle ID:{0} lat:{1} lon:{2} dir:{3} spd:{4} lck:1 time:{5:HHmmss} date:{5:MMddyyyy}", v(1), v(2), v(3), v(5), v(4), Time(v, 6)).AppendLine()
        Next
        Return body.ToString()
    End Function
#End Region

#Region "Teletrac"
    Private Function Teletrac(ByVal request As XElement) As XElement
        Dim operation As String = request.Name.LocalName
        Dim result As New XElement(TeletracNs + (operation & "Result"))
        Select Case operation
            Case "GetVehicles"
                For Each v As String() In _vehicles
                    result.Add(New XElement(TeletracNs + "Vehicle", _
                        New XElement(TeletracNs + "VehicleName", v(1)), _
                        New XElement(TeletracNs + "StatusAbbr", v(7)), _
                        New XElement(TeletracNs + "EventDateTime", v(6)), _
                        New XElement(TeletracNs + "Latitude", v(2)), _
                        New XElement(TeletracNs + "Longitude", v(3))))
                Next
            Case "GetStatusDefinitions"
                For Each s As String() In _statuses
                    result.Add(New XElement(TeletracNs + "Status", _
                        New XElement(TeletracNs + "StatusAbbr", s(1)), _
                        New XElement(TeletracNs + "StatusDefinition", s(2))))
                Next
            Case "GetMessageEvents"
                For Each m As String() In _messages
                    result.Add(New XElement(TeletracNs + "MessageEvents", _
                        New XElement(TeletracNs + "VehicleName", m(2)), _
                        New XElement(TeletracNs + "MessageID", m(1)), _
                        New XElement(TeletracNs + "MessageData", m(4)), _
                        New XElement(TeletracNs + "EventDateTime", m(3))))
                Next
            Case "SendOutboundMessage"
                Dim vehicleId As String = request.Element(TeletracNs + "VehicleName").Value
                Record(String.Format("Teletrac outbound message for vehicle {0}: MessageType={1}; MessageData={2}", _
                    vehicleId, request.Element(TeletracNs + "MessageType").Value, request.Element(TeletracNs + "MessageData").Value))
                result.Add(New XElement(TeletracNs + "ServerAck", _
                    New XElement(TeletracNs + "AckSuccess", If(FindVehicle(vehicleId) IsNot Nothing, "true", "false")), _
                    New XElement(TeletracNs + "AckName", operation), _
                    New XElement(TeletracNs + "ServerDateTime", DateTime.Now.ToString(TimeFormat, CultureInfo.InvariantCulture))))
            Case Else
                Throw New NotSupportedException(operation)
        End Select
        Return New XElement(TeletracNs + (operation & "Response"), result)
    End Function
#End Region

#Region "C3"
    Private Function C3(ByVal request As XElement) As XElement
        Dim operation As String = request.Name.LocalName
        Dim vehicles As IEnumerable(Of String()) = _vehicles
        If operation = "locateDevice" Then
            Dim unitId As String = request.Element(C3Ns + "unitId").Value
            vehicles = _vehicles.Where(Function(v) v(1) = unitId)
        ElseIf operation <> "locateAllDevices" Then
            Throw New NotSupportedException(operation)
        End If
        Dim units As New XElement(C3Ns + "unitLocations")
        For Each v As String() In vehicles
            units.Add(New XElement(C3Ns + "C3UnitLocation", _
                New XElement(C3Ns + "deviceID", v(1)), _
                New XElement(C3Ns + "locationTime", Time(v, 6).ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)), _
                New XElement(C3Ns + "latitude", v(2)), _
                New XElement(C3Ns + "longitude", v(3)), _
                New XElement(C3Ns + "status", v(7)), _
                New XElement(C3Ns + "speed", v(4)), _
                New XElement(C3Ns + "heading", v(5))))
        Next
        Return New XElement(C3Ns + (operation & "Response"), New XElement(C3Ns + (operation & "Result"), units))
    End Function
#End Region

#Region "Vehiclepath"
    Private Function VehiclePath() As String
        Dim response As New XElement("response", New XElement("status", New XAttribute("code", "100")))
        For Each v As String() In _vehicles
            response.Add(New XElement("vehicle", _
                New XAttribute("serial", v(1)), New XAttribute("lat", v(2)), New XAttribute("lng", v(3)), _
                New XAttribute("speed", v(4)), New XAttribute("heading", v(5)), New XAttribute("date", SecondsSince1970(v))))
        Next
        Return response.ToString()
    End Function
#End Region

#Region "TomTom WORK"
    Private Function TomTom(ByVal parameters As NameValueCollection) As String
        Dim vehicleId As String = parameters("objectno")
        Select Case parameters("action")
            Case "showObjectReportExtern"
                Dim filter As String = parameters("filterstring")
                Dim rows As New List(Of String())
                rows.Add({"objectno", "objectname", "objectclassname", "objecttype", "description", "lastmsgid", "deleted", "msgtime", "longitude", "latitude", "postext", "status", "speed", "course"})
                For Each v As String() In _vehicles.Where(Function(x) String.IsNullOrEmpty(filter) OrElse x(1) = filter)
                    Dim latitude As Double = Double.Parse(v(2), CultureInfo.InvariantCulture)
                    Dim longitude As Double = Double.Parse(v(3), CultureInfo.InvariantCulture)
                    rows.Add({v(1), v(1), "", "", "", "", "0", Time(v, 6).ToString("dd/MM/yyyy HH:mm", CultureInfo.InvariantCulture), _
                              DegreesMinutesSeconds(longitude, "E", "W"), DegreesMinutesSeconds(latitude, "N", "S"), "", v(7), v(4), CStr(CompassPoint(v) + 1)})
                Next
                Return Csv(rows)
            Case "sendTextMessageExtern", "sendDestinationOrderExtern"
                If FindVehicle(vehicleId) Is Nothing Then
                    Return "Error: objectno " & vehicleId & " unknown"
                End If
                Dim sent As New List(Of String)
                For Each key As String In parameters.AllKeys.Where(Function(k) Not {"account", "username", "password", "lang", "action", "objectno"}.Contains(k))
                    sent.Add(key & "=" & parameters(key))
                Next
                Record(String.Format("TomTom {0} for vehicle {1}: {2}", parameters("action"), vehicleId, String.Join("; ", sent)))
                Return ""
            Case "showOrderMessageReportExtern"
                Dim after As String = parameters("msgid")
                Dim rows As New List(Of String())
                rows.Add(Enumerable.Range(0, 32).Select(Function(i) "column" & i).ToArray())
                For Each m As String() In _messages.Where(Function(x) String.IsNullOrEmpty(after) OrElse CLng(x(1)) > CLng(after))
                    Dim row As String() = Enumerable.Repeat("", 32).ToArray()
                    row(0) = m(1)
                    row(1) = m(3)
                    row(3) = m(4)
                    row(4) = m(2)
                    row(8) = "0"
                    row(25) = m(5)
                    row(26) = m(6)
                    row(27) = m(7)
                    row(28) = m(8)
                    row(31) = m(9)
                    rows.Add(row)
                Next
                Return Csv(rows)
            Case Else
                Return "Error: unknown action " & parameters("action")
        End Select
    End Function

    ''' <summary>
    ''' Rows of quoted fields separated by ";", with quotes inside a field doubled.
    ''' </summary>
    Private Shared Function Csv(ByVal rows As List(Of String())) As String
        Dim body As New StringBuilder()
        For Each row As String() In rows
            body.AppendLine(String.Join(";", row.Select(Function(f) """" & f.Replace("""", """""") & """")))
        Next
        Return body.ToString()
    End Function

    ''' <summary>
    ''' 51.507333 gives 51°30'26,399" N: degrees, minutes and seconds with a decimal comma.
    ''' </summary>
    Private Shared Function DegreesMinutesSeconds(ByVal coordinate As Double, ByVal positive As String, ByVal negative As String) As String
        Dim value As Double = Math.Abs(coordinate)
        Dim degrees As Double = Math.Floor(value)
        Dim minutes As Double = Math.Floor((value - degrees) * 60)
        Dim seconds As Double = (value - degrees - minutes / 60) * 3600
        Return String.Format(CultureInfo.InvariantCulture, "{0}°{1}'{2:0.000}"" {3}", degrees, minutes, seconds, If(coordinate < 0, negative, positive)).Replace(".", ",")
    End Function
#End Region

#Region "Contigo"
    ''' <summary>
    ''' contigo/&lt;account&gt;/&lt;fleet&gt;/vehicles lists the vehicles' uris, all on one line;
    ''' contigo/&lt;account&gt;/&lt;fleet&gt;/vehicles/&lt;id&gt; gives one vehicle, or Nothing for an
    ''' unknown id.
    ''' </summary>
    Private Function Contigo(ByVal path As String(), ByVal url As Uri) As String
        If path.Length = 4 Then
            Dim body As New StringBuilder("<vehicles>")
            For Each v As String() In _vehicles
                body.AppendFormat("<vehicle uri=""{0}/{1}""/>", url.GetLeftPart(UriPartial.Path).TrimEnd("/"c), v(1))
            Next
            Return body.Append("</vehicles>").ToString()
        End If
        Dim vehicle As String() = FindVehicle(path(4))
        If vehicle Is Nothing Then
            Return Nothing
        End If
        Return New XElement("vehicle", _
            New XElement("id", vehicle(1)), _
            New XElement("lat", vehicle(2)), _
            New XElement("lon", vehicle(3)), _
            New XElement("speed", vehicle(4)), _
            New XElement("timestamp", SecondsSince1970(vehicle)), _
            New XElement("direction", CompassPoints(CompassPoint(vehicle)))).ToString()
    End Function
#End Region

End Class
