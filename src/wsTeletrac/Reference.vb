Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsTeletrac
    
    ''' <summary>
    ''' The binding attribute names the service binding and XML namespace that every SOAP call below
    ''' is matched against. XmlInclude registers TAddress with the serializer so its instances can
    ''' appear where the response schema declares a more general type. DebuggerStepThrough makes the
    ''' debugger step over these members, and the designer category keeps the class opening as code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TeletracXMLGatewaySoap", [Namespace]:="http://xmlgateway.teletrac.net/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TAddress)),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Class TeletracXMLGateway
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate for asynchronous CheckLogin calls; it stays Nothing until
        ''' CheckLoginAsync first runs, then is reused. Each operation has its own field like this,
        ''' so every completion reaches the handler of its own operation.
        ''' </summary>
        Private CheckLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLandmarkDefinitionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AddLandmarkOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ClearLandmarkOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ClearAllLandmarksOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendLocateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendOutboundMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMessageEventsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMessageEventsByVehiclesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ChangeVehicleStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetStatusDefinitionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetInboundCannedMessageDefinitionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetOutboundCannedMessageDefinitionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetVehicleNamesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetVehiclesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Last of the sixteen per-operation delegate caches; none of them is ever reset once
        ''' assigned.
        ''' </summary>
        Private TestWebserviceOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on by the constructor for a local
        ''' endpoint; while it is False, the Url setter may switch them off again on its own.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from settings, then decides credentials from whether that endpoint is
        ''' local; the order of the assignments below matters because the UseDefaultCredentials
        ''' setter also writes the flag.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url goes through the shadowed setter rather than straight to
            ' the base property.
            Me.Url = Global.TordeVo.My.MySettings.Default.TordeVo_wsTeletrac_TeletracXMLGateway
            ' A localhost endpoint on port 8080 takes the first branch; the same host on the
            ' default HTTP port 80, or any other host, takes the second. A non-empty string that
            ' is not a valid absolute URI makes the Uri constructor throw during this check, so
            ' construction fails.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Going through the shadowed property sets the explicit flag to True as a side
                ' effect, which is why the next line has to come after this one.
                Me.UseDefaultCredentials = true
                ' Resetting the flag keeps the automatic choice revocable: a later change of Url
                ' to a non-local address switches default credentials off again.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting endpoint marks credentials as settled, so no later Url
                ' change alters them automatically, not even a move to localhost.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than Overrides: the credential logic runs only when the property is
        ''' reached through a reference of this class's type; code holding the object as the base
        ''' protocol type sets the base URL directly.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Clears default credentials only when all three conditions hold: the current
                ' endpoint is local, credentials were switched on automatically rather than by the
                ' caller, and the new value is not local. After constructing against localhost
                ' port 8080, assigning a remote host switches them off, while assigning another
                ' localhost port of 1024 or more keeps them on. Because AndAlso short-circuits,
                ' the new value is parsed only when the first two tests pass.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Written through MyBase so that this automatic change is not recorded as a
                    ' caller's explicit choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base URL is replaced only after the check, because the check reads the
                ' previous value.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that any assignment by the caller, True or False, is remembered and takes
        ''' precedence over the localhost behaviour.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Only the constructor ever sets the flag back to False, so after this runs the
                ' Url setter never changes credentials for this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by OnCheckLoginOperationCompleted when an asynchronous CheckLogin finishes;
        ''' failures and cancellations also raise it, with their state carried in the args rather
        ''' than thrown.
        ''' </summary>
        Public Event CheckLoginCompleted As CheckLoginCompletedEventHandler
        
        Public Event GetLandmarkDefinitionsCompleted As GetLandmarkDefinitionsCompletedEventHandler
        
        Public Event AddLandmarkCompleted As AddLandmarkCompletedEventHandler
        
        Public Event ClearLandmarkCompleted As ClearLandmarkCompletedEventHandler
        
        Public Event ClearAllLandmarksCompleted As ClearAllLandmarksCompletedEventHandler
        
        Public Event SendLocateCompleted As SendLocateCompletedEventHandler
        
        Public Event SendOutboundMessageCompleted As SendOutboundMessageCompletedEventHandler
        
        Public Event GetMessageEventsCompleted As GetMessageEventsCompletedEventHandler
        
        Public Event GetMessageEventsByVehiclesCompleted As GetMessageEventsByVehiclesCompletedEventHandler
        
        Public Event ChangeVehicleStatusCompleted As ChangeVehicleStatusCompletedEventHandler
        
        Public Event GetStatusDefinitionsCompleted As GetStatusDefinitionsCompletedEventHandler
        
        Public Event GetInboundCannedMessageDefinitionsCompleted As GetInboundCannedMessageDefinitionsCompletedEventHandler
        
        Public Event GetOutboundCannedMessageDefinitionsCompleted As GetOutboundCannedMessageDefinitionsCompletedEventHandler
        
        Public Event GetVehicleNamesCompleted As GetVehicleNamesCompletedEventHandler
        
        Public Event GetVehiclesCompleted As GetVehiclesCompletedEventHandler
        
        ''' <summary>
        ''' Each event here is raised only by its own private completion handler, never by the
        ''' blocking methods.
        ''' </summary>
        Public Event TestWebserviceCompleted As TestWebserviceCompletedEventHandler
        
        ''' <summary>
        ''' The first argument is the SOAP action sent with the request and has to match what the
        ''' service expects. Wrapped style puts each parameter, in an element named after it, inside
        ''' a wrapper element named after the operation, so renaming a parameter changes the message
        ''' on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/CheckLogin", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckLogin(ByVal AccountId As String, ByVal Username As String, ByVal Password As String) As Boolean
            ' Invoke finds this method's SOAP metadata by the name string, so the string has to
            ' match the method name exactly, and the array order has to match the parameter list.
            ' A SOAP fault from the server surfaces as an exception thrown from this call, not as
            ' a False result.
            Dim results() As Object = Me.Invoke("CheckLogin", New Object() {AccountId, Username, Password})
            ' results holds the decoded return value first, followed by any out parameters; none
            ' of these methods has ByRef parameters, so only element 0 is read.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Forwards Nothing as the user state, so the completion args carry Nothing in UserState.
        ''' </summary>
        Public Overloads Sub CheckLoginAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String)
            Me.CheckLoginAsync(AccountId, Username, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState travels unchanged into the completion args and is the key that CancelAsync
        ''' uses to find this call. The base protocol keeps outstanding calls keyed by it, so two
        ''' calls running at the same time on one instance need distinct states, or the second one
        ''' is rejected.
        ''' </summary>
        Public Overloads Sub CheckLoginAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal userState As Object)
            ' Built once per instance and kept, so repeated calls reuse one SendOrPostCallback
            ' instead of allocating a new delegate each time.
            If (Me.CheckLoginOperationCompleted Is Nothing) Then
                Me.CheckLoginOperationCompleted = AddressOf Me.OnCheckLoginOperationCompleted
            End If
            ' Returns at once; the base protocol later invokes the cached delegate through the
            ' synchronization context captured when the call started, so under a UI context the
            ' event is raised on the UI thread.
            Me.InvokeAsync("CheckLogin", New Object() {AccountId, Username, Password}, Me.CheckLoginOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' arg comes from the base protocol as an InvokeCompletedEventArgs, which is what the cast
        ''' below relies on.
        ''' </summary>
        Private Sub OnCheckLoginOperationCompleted(ByVal arg As Object)
            ' CheckLoginCompletedEvent is the hidden backing field that Visual Basic creates for
            ' the event. Testing it skips the cast and the allocation when nobody is subscribed,
            ' because RaiseEvent by itself already ignores an empty handler list.
            If (Not (Me.CheckLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed through exactly as received;
                ' this handler neither inspects nor rethrows the error.
                RaiseEvent CheckLoginCompleted(Me, New CheckLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns the deserialized TResponse as it is; nothing in this class examines its
        ''' contents.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/GetLandmarkDefinitions", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLandmarkDefinitions(ByVal AccountId As String, ByVal Username As String, ByVal Password As String) As TResponse
            ' The same three credential values as CheckLogin are sent on every call, because this
            ' class keeps no login or session state between calls.
            Dim results() As Object = Me.Invoke("GetLandmarkDefinitions", New Object() {AccountId, Username, Password})
            Return CType(results(0),TResponse)
        End Function
        
        Public Overloads Sub GetLandmarkDefinitionsAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String)
            Me.GetLandmarkDefinitionsAsync(AccountId, Username, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Follows the same caching pattern as CheckLoginAsync but with its own delegate field, so
        ''' completions of the two operations never cross.
        ''' </summary>
        Public Overloads Sub GetLandmarkDefinitionsAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetLandmarkDefinitionsOperationCompleted Is Nothing) Then
                Me.GetLandmarkDefinitionsOperationCompleted = AddressOf Me.OnGetLandmarkDefinitionsOperationCompleted
            End If
            Me.InvokeAsync("GetLandmarkDefinitions", New Object() {AccountId, Username, Password}, Me.GetLandmarkDefinitionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetLandmarkDefinitionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetLandmarkDefinitionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A failed GetLandmarkDefinitions call still reaches subscribers here; they have
                ' to check the Error and Cancelled values before using the result.
                RaiseEvent GetLandmarkDefinitionsCompleted(Me, New GetLandmarkDefinitionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/AddLandmark", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddLandmark(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal LandmarkName As String, ByVal StreetNumber As String, ByVal StreetName As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal IconCode As Integer, ByVal Radius As Double, ByVal LandmarkGroup As String, ByVal Latitude As Double, ByVal Longitude As Double, ByVal VehicleName As String) As TResponse
            ' Fifteen values go into the array in the exact order of the parameter list. IconCode
            ' is serialized as an XML integer and Radius, Latitude and Longitude as XML doubles;
            ' every other value is sent as text.
            Dim results() As Object = Me.Invoke("AddLandmark", New Object() {AccountId, Username, Password, LandmarkName, StreetNumber, StreetName, City, State, ZipCode, IconCode, Radius, LandmarkGroup, Latitude, Longitude, VehicleName})
            Return CType(results(0),TResponse)
        End Function
        
        ''' <summary>
        ''' Both asynchronous overloads repeat the full fifteen-argument list, so any change to this
        ''' operation's parameters has to be made in all three signatures and in both argument
        ''' arrays.
        ''' </summary>
        Public Overloads Sub AddLandmarkAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal LandmarkName As String, ByVal StreetNumber As String, ByVal StreetName As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal IconCode As Integer, ByVal Radius As Double, ByVal LandmarkGroup As String, ByVal Latitude As Double, ByVal Longitude As Double, ByVal VehicleName As String)
            Me.AddLandmarkAsync(AccountId, Username, Password, LandmarkName, StreetNumber, StreetName, City, State, ZipCode, IconCode, Radius, LandmarkGroup, Latitude, Longitude, VehicleName, Nothing)
        End Sub
        
        Public Overloads Sub AddLandmarkAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal LandmarkName As String, ByVal StreetNumber As String, ByVal StreetName As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal IconCode As Integer, ByVal Radius As Double, ByVal LandmarkGroup As String, ByVal Latitude As Double, ByVal Longitude As Double, ByVal VehicleName As String, ByVal userState As Object)
            If (Me.AddLandmarkOperationCompleted Is Nothing) Then
                Me.AddLandmarkOperationCompleted = AddressOf Me.OnAddLandmarkOperationCompleted
            End If
            ' The array here has to stay identical in content and order to the one in AddLandmark,
            ' because both are matched against that method's parameter list.
            Me.InvokeAsync("AddLandmark", New Object() {AccountId, Username, Password, LandmarkName, StreetNumber, StreetName, City, State, ZipCode, IconCode, Radius, LandmarkGroup, Latitude, Longitude, VehicleName}, Me.AddLandmarkOperationCompleted, userState)
        End Sub
        
        Private Sub OnAddLandmarkOperationCompleted(ByVal arg As Object)
            If (Not (Me.AddLandmarkCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AddLandmarkCompleted(Me, New AddLandmarkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/ClearLandmark", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ClearLandmark(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal LandmarkName As String, ByVal LandmarkGroup As String, ByVal VehicleName As String) As TResponse
            ' Six values, in parameter order; the landmark is identified only by the strings
            ' passed here, and this class does no lookup of its own.
            Dim results() As Object = Me.Invoke("ClearLandmark", New Object() {AccountId, Username, Password, LandmarkName, LandmarkGroup, VehicleName})
            Return CType(results(0),TResponse)
        End Function
        
        Public Overloads Sub ClearLandmarkAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal LandmarkName As String, ByVal LandmarkGroup As String, ByVal VehicleName As String)
            Me.ClearLandmarkAsync(AccountId, Username, Password, LandmarkName, LandmarkGroup, VehicleName, Nothing)
        End Sub
        
        Public Overloads Sub ClearLandmarkAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal LandmarkName As String, ByVal LandmarkGroup As String, ByVal VehicleName As String, ByVal userState As Object)
            If (Me.ClearLandmarkOperationCompleted Is Nothing) Then
                Me.ClearLandmarkOperationCompleted = AddressOf Me.OnClearLandmarkOperationCompleted
            End If
            ' The user state is not part of the array; it stays on the client and is only handed
            ' back in the completion args.
            Me.InvokeAsync("ClearLandmark", New Object() {AccountId, Username, Password, LandmarkName, LandmarkGroup, VehicleName}, Me.ClearLandmarkOperationCompleted, userState)
        End Sub
        
        Private Sub OnClearLandmarkOperationCompleted(ByVal arg As Object)
            If (Not (Me.ClearLandmarkCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ClearLandmarkCompleted(Me, New ClearLandmarkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/ClearAllLandmarks", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ClearAllLandmarks(ByVal AccountId As String, ByVal Username As String, ByVal Password As String) As TResponse
            ' Sends only the credential values; the operation takes no other input.
            Dim results() As Object = Me.Invoke("ClearAllLandmarks", New Object() {AccountId, Username, Password})
            Return CType(results(0),TResponse)
        End Function
        
        Public Overloads Sub ClearAllLandmarksAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String)
            Me.ClearAllLandmarksAsync(AccountId, Username, Password, Nothing)
        End Sub
        
        Public Overloads Sub ClearAllLandmarksAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal userState As Object)
            If (Me.ClearAllLandmarksOperationCompleted Is Nothing) Then
                Me.ClearAllLandmarksOperationCompleted = AddressOf Me.OnClearAllLandmarksOperationCompleted
            End If
            Me.InvokeAsync("ClearAllLandmarks", New Object() {AccountId, Username, Password}, Me.ClearAllLandmarksOperationCompleted, userState)
        End Sub
        
        Private Sub OnClearAllLandmarksOperationCompleted(ByVal arg As Object)
            If (Not (Me.ClearAllLandmarksCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ClearAllLandmarksCompleted(Me, New ClearAllLandmarksCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/SendLocate", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendLocate(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal VehicleName As String) As TResponse
            ' Four values: the credential values followed by VehicleName.
            Dim results() As Object = Me.Invoke("SendLocate", New Object() {AccountId, Username, Password, VehicleName})
            Return CType(results(0),TResponse)
        End Function
        
        Public Overloads Sub SendLocateAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal VehicleName As String)
            Me.SendLocateAsync(AccountId, Username, Password, VehicleName, Nothing)
        End Sub
        
        Public Overloads Sub SendLocateAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal VehicleName As String, ByVal userState As Object)
            If (Me.SendLocateOperationCompleted Is Nothing) Then
                Me.SendLocateOperationCompleted = AddressOf Me.OnSendLocateOperationCompleted
            End If
            ' Each call sends its own request; nothing here merges or de-duplicates repeated calls
            ' for the same vehicle.
            Me.InvokeAsync("SendLocate", New Object() {AccountId, Username, Password, VehicleName}, Me.SendLocateOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendLocateOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendLocateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendLocateCompleted(Me, New SendLocateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/SendOutboundMessage", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendOutboundMessage(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal MessageType As String, ByVal VehicleName As String, ByVal MessageData As String) As TResponse
            ' MessageType, VehicleName and MessageData are sent as plain strings, without
            ' validation or formatting in this class.
            Dim results() As Object = Me.Invoke("SendOutboundMessage", New Object() {AccountId, Username, Password, MessageType, VehicleName, MessageData})
            Return CType(results(0),TResponse)
        End Function
        
        Public Overloads Sub SendOutboundMessageAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal MessageType As String, ByVal VehicleName As String, ByVal MessageData As String)
            Me.SendOutboundMessageAsync(AccountId, Username, Password, MessageType, VehicleName, MessageData, Nothing)
        End Sub
        
        Public Overloads Sub SendOutboundMessageAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal MessageType As String, ByVal VehicleName As String, ByVal MessageData As String, ByVal userState As Object)
            If (Me.SendOutboundMessageOperationCompleted Is Nothing) Then
                Me.SendOutboundMessageOperationCompleted = AddressOf Me.OnSendOutboundMessageOperationCompleted
            End If
            ' Argument order matches the parameter list: MessageType comes before VehicleName, not
            ' after it.
            Me.InvokeAsync("SendOutboundMessage", New Object() {AccountId, Username, Password, MessageType, VehicleName, MessageData}, Me.SendOutboundMessageOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendOutboundMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendOutboundMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendOutboundMessageCompleted(Me, New SendOutboundMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/GetMessageEvents", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMessageEvents(ByVal AccountId As String, ByVal Username As String, ByVal Password As String) As TResponse
            ' Takes only the credential values, unlike GetMessageEventsByVehicles, which adds a
            ' vehicle list and an integer.
            Dim results() As Object = Me.Invoke("GetMessageEvents", New Object() {AccountId, Username, Password})
            Return CType(results(0),TResponse)
        End Function
        
        Public Overloads Sub GetMessageEventsAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String)
            Me.GetMessageEventsAsync(AccountId, Username, Password, Nothing)
        End Sub
        
        Public Overloads Sub GetMessageEventsAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetMessageEventsOperationCompleted Is Nothing) Then
                Me.GetMessageEventsOperationCompleted = AddressOf Me.OnGetMessageEventsOperationCompleted
            End If
            Me.InvokeAsync("GetMessageEvents", New Object() {AccountId, Username, Password}, Me.GetMessageEventsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMessageEventsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMessageEventsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMessageEventsCompleted(Me, New GetMessageEventsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/GetMessageEventsByVehicles", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMessageEventsByVehicles(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal XmlVehiclesList As String, ByVal SetFlag As Integer) As TResponse
            ' XmlVehiclesList is serialized as a string, so any markup in it is escaped and
            ' arrives as element text rather than as nested XML elements; SetFlag is sent as an
            ' XML integer.
            Dim results() As Object = Me.Invoke("GetMessageEventsByVehicles", New Object() {AccountId, Username, Password, XmlVehiclesList, SetFlag})
            Return CType(results(0),TResponse)
        End Function
        
        Public Overloads Sub GetMessageEventsByVehiclesAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal XmlVehiclesList As String, ByVal SetFlag As Integer)
            Me.GetMessageEventsByVehiclesAsync(AccountId, Username, Password, XmlVehiclesList, SetFlag, Nothing)
        End Sub
        
        Public Overloads Sub GetMessageEventsByVehiclesAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal XmlVehiclesList As String, ByVal SetFlag As Integer, ByVal userState As Object)
            If (Me.GetMessageEventsByVehiclesOperationCompleted Is Nothing) Then
                Me.GetMessageEventsByVehiclesOperationCompleted = AddressOf Me.OnGetMessageEventsByVehiclesOperationCompleted
            End If
            ' SetFlag is boxed into the Object array here and unboxed by the serializer on the way
            ' out.
            Me.InvokeAsync("GetMessageEventsByVehicles", New Object() {AccountId, Username, Password, XmlVehiclesList, SetFlag}, Me.GetMessageEventsByVehiclesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMessageEventsByVehiclesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMessageEventsByVehiclesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMessageEventsByVehiclesCompleted(Me, New GetMessageEventsByVehiclesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/ChangeVehicleStatus", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ChangeVehicleStatus(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal VehicleName As String, ByVal StatusAbbr As String) As TResponse
            ' VehicleName comes before StatusAbbr in both the signature and the array; swapping
            ' one without the other would send each value under the other's element.
            Dim results() As Object = Me.Invoke("ChangeVehicleStatus", New Object() {AccountId, Username, Password, VehicleName, StatusAbbr})
            Return CType(results(0),TResponse)
        End Function
        
        Public Overloads Sub ChangeVehicleStatusAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal VehicleName As String, ByVal StatusAbbr As String)
            Me.ChangeVehicleStatusAsync(AccountId, Username, Password, VehicleName, StatusAbbr, Nothing)
        End Sub
        
        Public Overloads Sub ChangeVehicleStatusAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal VehicleName As String, ByVal StatusAbbr As String, ByVal userState As Object)
            If (Me.ChangeVehicleStatusOperationCompleted Is Nothing) Then
                Me.ChangeVehicleStatusOperationCompleted = AddressOf Me.OnChangeVehicleStatusOperationCompleted
            End If
            Me.InvokeAsync("ChangeVehicleStatus", New Object() {AccountId, Username, Password, VehicleName, StatusAbbr}, Me.ChangeVehicleStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnChangeVehicleStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.ChangeVehicleStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ChangeVehicleStatusCompleted(Me, New ChangeVehicleStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/GetStatusDefinitions", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStatusDefinitions(ByVal AccountId As String, ByVal Username As String, ByVal Password As String) As TResponse
            ' Takes only the credential values and returns the reply as a TResponse.
            Dim results() As Object = Me.Invoke("GetStatusDefinitions", New Object() {AccountId, Username, Password})
            Return CType(results(0),TResponse)
        End Function
        
        Public Overloads Sub GetStatusDefinitionsAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String)
            Me.GetStatusDefinitionsAsync(AccountId, Username, Password, Nothing)
        End Sub
        
        Public Overloads Sub GetStatusDefinitionsAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetStatusDefinitionsOperationCompleted Is Nothing) Then
                Me.GetStatusDefinitionsOperationCompleted = AddressOf Me.OnGetStatusDefinitionsOperationCompleted
            End If
            ' The last argument carries the caller's state, not a fourth operation parameter.
            Me.InvokeAsync("GetStatusDefinitions", New Object() {AccountId, Username, Password}, Me.GetStatusDefinitionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetStatusDefinitionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetStatusDefinitionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetStatusDefinitionsCompleted(Me, New GetStatusDefinitionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/GetInboundCannedMessageDefinitions", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetInboundCannedMessageDefinitions(ByVal AccountId As String, ByVal Username As String, ByVal Password As String) As TResponse
            ' Differs from GetOutboundCannedMessageDefinitions only in the operation name string
            ' and its SOAP action.
            Dim results() As Object = Me.Invoke("GetInboundCannedMessageDefinitions", New Object() {AccountId, Username, Password})
            Return CType(results(0),TResponse)
        End Function
        
        Public Overloads Sub GetInboundCannedMessageDefinitionsAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String)
            Me.GetInboundCannedMessageDefinitionsAsync(AccountId, Username, Password, Nothing)
        End Sub
        
        Public Overloads Sub GetInboundCannedMessageDefinitionsAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetInboundCannedMessageDefinitionsOperationCompleted Is Nothing) Then
                Me.GetInboundCannedMessageDefinitionsOperationCompleted = AddressOf Me.OnGetInboundCannedMessageDefinitionsOperationCompleted
            End If
            Me.InvokeAsync("GetInboundCannedMessageDefinitions", New Object() {AccountId, Username, Password}, Me.GetInboundCannedMessageDefinitionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetInboundCannedMessageDefinitionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetInboundCannedMessageDefinitionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetInboundCannedMessageDefinitionsCompleted(Me, New GetInboundCannedMessageDefinitionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/GetOutboundCannedMessageDefinitions", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetOutboundCannedMessageDefinitions(ByVal AccountId As String, ByVal Username As String, ByVal Password As String) As TResponse
            ' The name string here has to stay in step with the method name, because Invoke finds
            ' the metadata by that string.
            Dim results() As Object = Me.Invoke("GetOutboundCannedMessageDefinitions", New Object() {AccountId, Username, Password})
            Return CType(results(0),TResponse)
        End Function
        
        Public Overloads Sub GetOutboundCannedMessageDefinitionsAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String)
            Me.GetOutboundCannedMessageDefinitionsAsync(AccountId, Username, Password, Nothing)
        End Sub
        
        Public Overloads Sub GetOutboundCannedMessageDefinitionsAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetOutboundCannedMessageDefinitionsOperationCompleted Is Nothing) Then
                Me.GetOutboundCannedMessageDefinitionsOperationCompleted = AddressOf Me.OnGetOutboundCannedMessageDefinitionsOperationCompleted
            End If
            Me.InvokeAsync("GetOutboundCannedMessageDefinitions", New Object() {AccountId, Username, Password}, Me.GetOutboundCannedMessageDefinitionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetOutboundCannedMessageDefinitionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetOutboundCannedMessageDefinitionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetOutboundCannedMessageDefinitionsCompleted(Me, New GetOutboundCannedMessageDefinitionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/GetVehicleNames", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVehicleNames(ByVal AccountId As String, ByVal Username As String, ByVal Password As String) As TResponse
            ' Takes only the credential values and returns the reply as a TResponse.
            Dim results() As Object = Me.Invoke("GetVehicleNames", New Object() {AccountId, Username, Password})
            Return CType(results(0),TResponse)
        End Function
        
        Public Overloads Sub GetVehicleNamesAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String)
            Me.GetVehicleNamesAsync(AccountId, Username, Password, Nothing)
        End Sub
        
        Public Overloads Sub GetVehicleNamesAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetVehicleNamesOperationCompleted Is Nothing) Then
                Me.GetVehicleNamesOperationCompleted = AddressOf Me.OnGetVehicleNamesOperationCompleted
            End If
            Me.InvokeAsync("GetVehicleNames", New Object() {AccountId, Username, Password}, Me.GetVehicleNamesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetVehicleNamesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetVehicleNamesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetVehicleNamesCompleted(Me, New GetVehicleNamesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/GetVehicles", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVehicles(ByVal AccountId As String, ByVal Username As String, ByVal Password As String) As TResponse
            ' A separate operation from GetVehicleNames, with its own action and its own
            ' completion event.
            Dim results() As Object = Me.Invoke("GetVehicles", New Object() {AccountId, Username, Password})
            Return CType(results(0),TResponse)
        End Function
        
        Public Overloads Sub GetVehiclesAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String)
            Me.GetVehiclesAsync(AccountId, Username, Password, Nothing)
        End Sub
        
        Public Overloads Sub GetVehiclesAsync(ByVal AccountId As String, ByVal Username As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetVehiclesOperationCompleted Is Nothing) Then
                Me.GetVehiclesOperationCompleted = AddressOf Me.OnGetVehiclesOperationCompleted
            End If
            Me.InvokeAsync("GetVehicles", New Object() {AccountId, Username, Password}, Me.GetVehiclesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetVehiclesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetVehiclesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetVehiclesCompleted(Me, New GetVehiclesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://xmlgateway.teletrac.net/TestWebservice", RequestNamespace:="http://xmlgateway.teletrac.net/", ResponseNamespace:="http://xmlgateway.teletrac.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TestWebservice() As String
            ' New Object(-1) {} declares an array whose upper bound is -1, that is, with zero
            ' elements, because the operation takes no parameters. Unlike every other call here,
            ' no credentials are sent.
            Dim results() As Object = Me.Invoke("TestWebservice", New Object(-1) {})
            ' Cast to String: this is the only operation here that returns text, since CheckLogin
            ' returns Boolean and the other fourteen return TResponse.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub TestWebserviceAsync()
            Me.TestWebserviceAsync(Nothing)
        End Sub
        
        Public Overloads Sub TestWebserviceAsync(ByVal userState As Object)
            If (Me.TestWebserviceOperationCompleted Is Nothing) Then
                Me.TestWebserviceOperationCompleted = AddressOf Me.OnTestWebserviceOperationCompleted
            End If
            ' Passes the same empty array as the blocking form; the completion still arrives
            ' through the cached delegate like every other operation.
            Me.InvokeAsync("TestWebservice", New Object(-1) {}, Me.TestWebserviceOperationCompleted, userState)
        End Sub
        
        Private Sub OnTestWebserviceOperationCompleted(ByVal arg As Object)
            If (Not (Me.TestWebserviceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TestWebserviceCompleted(Me, New TestWebserviceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the outstanding call whose userState matches; its completion is then reported
        ''' with Cancelled set. The shadowing member only forwards to the base method.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats an endpoint as a local test service only when its host is named localhost,
        ''' compared without regard to case, and its port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the empty string return False without any parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw a UriFormatException,
            ' which propagates to the constructor or to the Url setter that asked.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Uri fills in the scheme's default port when none is written, so an HTTP localhost
            ' address without a port reports 80 and is not local, while the same host on port 8080
            ' is. A numeric loopback address fails the host comparison.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Any other host, or localhost on a port below 1024, falls through to False.
            Return false
        End Function
    End Class
    
End Namespace
