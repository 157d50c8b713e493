Imports System.Text.RegularExpressions
Imports TordeVo
Imports Xunit

''' <summary>
''' Sending messages and jobs and reading the replies through Teletrac and TomTom WORK, against the
''' stand-in, which keeps a line for each message and order it was sent.
''' </summary>
<Collection("Providers")>
Public Class MessagesTests

    ''' <summary>
    ''' The fixture's server is shared by every class in the Providers collection, so its log also
    ''' holds other tests' lines; each test sends text no other test uses and filters on it.
    ''' </summary>
    Private ReadOnly _server As GpsProviders.GpsProviderServer

    Public Sub New(ByVal fixture As ProvidersFixture)
        _server = fixture.Server
    End Sub

    ''' <summary>
    ''' The tests compare whole arrays and index lines(0) and lines(1), so they rely on this keeping
    ''' the order the server logged the lines, and a text sent twice would show up as an extra line.
    ''' </summary>
    Private Function ReceivedLines(ByVal text As String) As String()
        Return _server.Received().Where(Function(line) line.Contains(text)).ToArray()
    End Function

    ''' <summary>
    ''' The job id 77 and reference 12 reappear in provider 5's order ids; withDestination adds a
    ''' second location whose address is a single space, which provider 5 sends as N/A.
    ''' </summary>
    Private Shared Function Job(ByVal message As String, ByVal withDestination As Boolean) As GpsJob
        Dim newJob As New GpsJob With {.JobId = "77", .ReferenceId = "12", .Message = message, .Contact = "Ann", .ContactPhone = "555-0100"}
        newJob.Incident = New GpsLocation With {.Latitude = 51.507333, .Longitude = -0.1275, .Address = "1 High St", .City = "London", .PostalCode = "EC1", .Country = "UK"}
        If withDestination Then
            newJob.Desitnation = New GpsLocation With {.Latitude = 51.5, .Longitude = -0.12, .Address = " ", .City = "London", .PostalCode = "EC2", .Country = "UK"}
        End If
        Return newJob
    End Function

    ''' <summary>
    ''' The gateway id is put into the text, so neither case can match the other's logged line.
    ''' </summary>
    <Theory>
    <InlineData(2, "Teletrac outbound message for vehicle 101: MessageType=freetext; MessageData=Hello via 2")>
    <InlineData(5, "TomTom sendTextMessageExtern for vehicle 101: messagetext=Hello via 5")>
    Public Sub SendMessageReachesTheProviderForThatVehicle(ByVal gatewayId As Integer, ByVal expected As String)
        ProvidersFixture.Gateway(gatewayId).SendMessage("101", "Hello via " & gatewayId)

        Assert.Equal({expected}, ReceivedLines("Hello via " & gatewayId))
    End Sub

    <Fact>
    Public Sub TomTomsErrorTextForAnUnknownVehicleIsTheExceptionsMessage()
        ' The server does not know vehicle 999; its error text becomes the exception's message,
        ' and a refused send logs nothing.
        Dim ex = Assert.Throws(Of Exception)(Sub() ProvidersFixture.Gateway(5).SendMessage("999", "Lost"))
        Assert.Equal("Error: objectno 999 unknown", ex.Message)
        Assert.Empty(ReceivedLines("Lost"))
    End Sub

    <Fact>
    Public Sub TeletracSendsAJobsTextAsAFreeTextMessage()
        ' Gateway 2 has no job format, so only the job's Message text appears, as a free-text
        ' message, and neither location shows in the line.
        ProvidersFixture.Gateway(2).SendJob("102", Job("Tow to Teletrac garage", True))

        Assert.Equal({"Teletrac outbound message for vehicle 102: MessageType=freetext; MessageData=Tow to Teletrac garage"}, ReceivedLines("Tow to Teletrac garage"))
    End Sub

    <Fact>
    Public Sub TomTomSendsAServiceOrderForAJobWithAnIncidentOnly()
        ProvidersFixture.Gateway(5).SendJob("101", Job("Service call", False))

        Dim lines = ReceivedLines("Service call")
        Assert.Single(lines)
        ' The order id is a type letter, the job id and the reference id, then 13 word or dash
        ' characters; with no destination the single order is S with ordertype 1, and coordinates
        ' are sent in millionths of a degree, so -0.1275 becomes -127500.
        Assert.Matches("^TomTom sendDestinationOrderExtern for vehicle 101: orderid=S77-12-[\w-]{13}; ordertype=1; ordertext=Service call; contact=Ann; contacttel=555-0100; longitude=-127500; latitude=51507333; street=1 High St; city=London; zip=EC1; country=UK$", lines(0))
    End Sub

    <Fact>
    Public Sub TomTomSendsAnIncidentOrderThenADestinationOrder()
        ProvidersFixture.Gateway(5).SendJob("101", Job("Tow to garage", True))

        Dim lines = ReceivedLines("Tow to garage")
        Assert.Equal(2, lines.Length)
        Assert.Matches("^TomTom sendDestinationOrderExtern for vehicle 101: orderid=I77-12-[\w-]{13}; ordertype=2; ordertext=Tow to garage; contact=Ann; contacttel=555-0100; longitude=-127500; latitude=51507333; street=1 High St; city=London; zip=EC1; country=UK$", lines(0))
        Assert.Matches("^TomTom sendDestinationOrderExtern for vehicle 101: orderid=D77-12-[\w-]{13}; ordertype=3; ordertext=Tow to garage; contact=Ann; contacttel=555-0100; longitude=-120000; latitude=51500000; street=N/A; city=London; zip=EC2; country=UK$", lines(1))
    End Sub

    <Fact>
    Public Sub GetMessagesReadsTeletracsReplies()
        ' An empty id reads from the start of the server's replies, and gateway 2 returns all
        ' five, including 5005.
        Dim messages = ProvidersFixture.Gateway(2).GetMessages("")

        Assert.Equal({"5001", "5002", "5003", "5004", "5005"}, messages.Select(Function(m) m.MessageId))
        Assert.Equal("101", messages(0).VehicleId)
        Assert.Equal("Send ETA 15 min", messages(0).StatusMessage)
        Assert.Equal(New DateTime(2026, 12, 1, 11, 0, 0), messages(0).MessageTime)
    End Sub

    <Fact>
    Public Sub GetMessagesReadsTomTomsJobUpdatesAfterThePreviousMessage()
        Dim gateway = ProvidersFixture.Gateway(5)
        ' 5005 answers no order, so it is not a job update.
        Dim messages = gateway.GetMessages("")

        Assert.Equal({"5001", "5002", "5003", "5004"}, messages.Select(Function(m) m.MessageId))
        With messages(0)
            Assert.Equal("101", .VehicleId)
            Assert.Equal("77", .JobId)
            Assert.Equal("12", .JobReferenceId)
            Assert.Equal("ETA", .FieldName)
            Assert.Equal("15 min", .FieldValue)
            ' ETA is held as text, so it is compared with CStr of the time, which follows the
            ' current culture's date format.
            Assert.Equal(CStr(New DateTime(2026, 12, 1, 11, 15, 0)), .ETA)
            Assert.Equal(New DateTime(2026, 12, 1, 11, 0, 0), .MessageTime)
        End With
        ' 103 confirms a job through its first order only, and 401 on an incident order ends that
        ' leg only.
        Assert.Equal({"Confirmed", "Finished", "Unknown", "IncidentDeparted"}, messages.Select(Function(m) m.JobStatus.ToString()))

        ' Passing a message id returns only the messages after it, so 5002 itself is left out.
        Assert.Equal({"5003", "5004"}, gateway.GetMessages("5002").Select(Function(m) m.MessageId))
    End Sub

    <Theory>
    <InlineData(2, 5)>
    <InlineData(5, 4)>
    Public Sub GetMessagesAsyncRaisesTheMessagesWithTheAccount(ByVal gatewayId As Integer, ByVal count As Integer)
        Dim gateway = ProvidersFixture.Gateway(gatewayId)
        ' Completed waits up to ten seconds; the handler is added inside start before
        ' GetMessagesAsync runs, so an event raised during the call is not missed.
        Dim completed = ProvidersFixture.Completed(Of GetMessagesEventArgs)(Sub(handler)
                                                                        AddHandler gateway.GetMessagesCompleted, Sub(sender, e) handler(sender, e)
                                                                        gateway.GetMessagesAsync("")
                                                                    End Sub)
        Assert.Null(completed.GpsError)
        ' The event carries the gateway's own GpsAccount object, not a copy of it.
        Assert.Same(gateway.GpsAccount, completed.GpsAccount)
        ' The counts differ because gateway 5 returns job updates only: 5 replies for gateway 2
        ' and 4 for gateway 5.
        Assert.Equal(count, completed.Messages.Length)
        Assert.Equal("Send ETA 15 min", completed.Messages(0).StatusMessage)
    End Sub

    <Fact>
    Public Sub TomTomsGetMessagesAsyncRaisesAServersErrorStatusAsTheGpsError()
        Dim gateway = ProvidersFixture.Gateway(5)
        Dim completed = ProvidersFixture.Completed(Of GetMessagesEventArgs)(Sub(handler)
                                                                        AddHandler gateway.GetMessagesCompleted, Sub(sender, e) handler(sender, e)
                                                                        ' The URL setting is changed only while
                                                                        ' GetMessagesAsync is called and is restored
                                                                        ' straight after, so the request has to read it
                                                                        ' before the call returns; a path the server does
                                                                        ' not serve puts a 404 into the error's message.
                                                                        ProvidersFixture.WithSetting("TomTomWorkUrl", "http://localhost:8301/missing", Sub() gateway.GetMessagesAsync(""))
                                                                    End Sub)
        Assert.Contains("(404)", completed.GpsError.Message)
    End Sub

End Class
