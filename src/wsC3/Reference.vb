Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsC3

    ''' <summary>
    ''' SOAP proxy for the C3 unit location service. The endpoint comes from the
    ''' TordeVo_wsC3_C3UnitLocation setting.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="C3UnitLocationSoap", [Namespace]:="http://c3.tordevo.local/"),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Class C3UnitLocation
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Created lazily on the first asynchronous call, then reused by every later call on this
        ''' proxy instance, so each completion goes back through
        ''' OnlocateAllDevicesOperationCompleted.
        ''' </summary>
        Private locateAllDevicesOperationCompleted As System.Threading.SendOrPostCallback

        Public Sub New()
            MyBase.New
            ' Invoke reads Url on every call, so a caller can overwrite it after construction to
            ' point this instance at another endpoint.
            Me.Url = Global.TordeVo.My.MySettings.Default.TordeVo_wsC3_C3UnitLocation
        End Sub

        ''' <summary>
        ''' Attach handlers before calling locateAllDevicesAsync. If no handler is attached when the
        ''' call finishes, the completion routine does nothing and the result is dropped.
        ''' </summary>
        Public Event locateAllDevicesCompleted As locateAllDevicesCompletedEventHandler

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://c3.tordevo.local/locateDevice", RequestNamespace:="http://c3.tordevo.local/", ResponseNamespace:="http://c3.tordevo.local/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function locateDevice(ByVal unitId As Integer, ByVal accountId As String) As C3UnitLocationResponse
            ' Invoke sends the arguments in order as wrapped literal SOAP elements named after the
            ' parameters. It blocks until the reply arrives and returns the response parts as an
            ' array. A SOAP fault is thrown as an exception here, so no result is returned.
            Dim results() As Object = Me.Invoke("locateDevice", New Object() {unitId, accountId})
            ' The single return value sits at index 0. The cast relies on the deserializer having
            ' produced the type declared for this operation.
            Return CType(results(0),C3UnitLocationResponse)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://c3.tordevo.local/locateAllDevices", RequestNamespace:="http://c3.tordevo.local/", ResponseNamespace:="http://c3.tordevo.local/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function locateAllDevices(ByVal accountId As String) As C3UnitLocationResponse
            ' The request differs from locateDevice only in sending the account id without a unit
            ' id. The response type is the same.
            Dim results() As Object = Me.Invoke("locateAllDevices", New Object() {accountId})
            Return CType(results(0),C3UnitLocationResponse)
        End Function

        Public Sub locateAllDevicesAsync(ByVal accountId As String, ByVal userState As Object)
            ' This check makes the delegate get built once per instance instead of once per call.
            If (Me.locateAllDevicesOperationCompleted Is Nothing) Then
                Me.locateAllDevicesOperationCompleted = AddressOf Me.OnlocateAllDevicesOperationCompleted
            End If
            ' The call returns at once. The base class invokes the callback when the request ends,
            ' whether it succeeded, failed or was cancelled. userState comes back unchanged in the
            ' event args, so a caller can tell overlapping calls apart.
            Me.InvokeAsync("locateAllDevices", New Object() {accountId}, Me.locateAllDevicesOperationCompleted, userState)
        End Sub

        Private Sub OnlocateAllDevicesOperationCompleted(ByVal arg As Object)
            ' locateAllDevicesCompletedEvent is the backing field that VB generates for the event.
            ' Testing it avoids building event args when nobody is listening.
            If (Not (Me.locateAllDevicesCompletedEvent) Is Nothing) Then
                ' The cast relies on the base class passing InvokeCompletedEventArgs to the
                ' completion callback. Its four parts are copied unchanged into the typed args.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent locateAllDevicesCompleted(Me, New locateAllDevicesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
    End Class

    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://c3.tordevo.local/"),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Partial Public Class C3UnitLocationResponse

        ''' <summary>
        ''' This is Nothing until it is assigned or filled by deserialization.
        ''' </summary>
        Private unitLocationsField() As C3UnitLocation1

        Public Property unitLocations() As C3UnitLocation1()
            Get
                Return Me.unitLocationsField
            End Get
            Set
                Me.unitLocationsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Named C3UnitLocation on the wire; the 1 keeps it apart from the proxy class.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="C3UnitLocation", [Namespace]:="http://c3.tordevo.local/"),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Partial Public Class C3UnitLocation1

        Private deviceIDField As Integer

        Private locationTimeField As Date

        Private latitudeField As Double

        Private longitudeField As Double

        Private statusField As String

        Private speedField As Integer

        ''' <summary>
        ''' heading is the only nullable member of this class.
        ''' </summary>
        Private headingField As System.Nullable(Of Double)

        Public Property deviceID() As Integer
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property

        Public Property locationTime() As Date
            Get
                Return Me.locationTimeField
            End Get
            Set
                Me.locationTimeField = value
            End Set
        End Property

        Public Property latitude() As Double
            Get
                Return Me.latitudeField
            End Get
            Set
                Me.latitudeField = value
            End Set
        End Property

        Public Property longitude() As Double
            Get
                Return Me.longitudeField
            End Get
            Set
                Me.longitudeField = value
            End Set
        End Property

        Public Property status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        Public Property speed() As Integer
            Get
                Return Me.speedField
            End Get
            Set
                Me.speedField = value
            End Set
        End Property

        ''' <summary>
        ''' With IsNullable set, XmlSerializer writes a missing heading as an element marked xsi:nil
        ''' instead of omitting it, and it reads that element back as Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property heading() As System.Nullable(Of Double)
            Get
                Return Me.headingField
            End Get
            Set
                Me.headingField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Handlers for locateAllDevicesCompleted must match this signature. The sender is the proxy
    ''' that raised the event.
    ''' </summary>
    Public Delegate Sub locateAllDevicesCompletedEventHandler(ByVal sender As Object, ByVal e As locateAllDevicesCompletedEventArgs)

    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class locateAllDevicesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' This holds the raw result array from the invocation. Index 0 holds the response only
        ''' when the call succeeded.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly, such as the proxy's completion
        ''' routine, can create these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As C3UnitLocationResponse
            Get
                ' If the call failed, this throws a TargetInvocationException wrapping the stored
                ' error. If the call was cancelled, it throws an InvalidOperationException.
                ' Because of this, reading Result on a failed call throws instead of returning
                ' Nothing.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),C3UnitLocationResponse)
            End Get
        End Property
    End Class

End Namespace
