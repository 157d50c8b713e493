' Defines the XML data shapes exchanged with a web service about landmarks, vehicles, statuses and
' messages, plus the objects handed to callers when an asynchronous service call finishes.
' TResponse is the common reply envelope. It holds arrays of landmark, vehicle, status, canned
' message, acknowledgement and message event records, which XmlSerializer maps onto repeated
' elements in the namespace that XmlTypeAttribute declares. TAddress is the base of the landmark,
' vehicle and message-event records, and its XmlIncludeAttribute list makes those subtypes known
' to the serializer. Each CompletedEventArgs class wraps one call's raw results array, and its
' Result property rethrows a stored error or cancellation before casting the first element; each
' delegate is the handler signature for one of those completion events.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsTeletrac
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://xmlgateway.teletrac.net/"),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Partial Public Class TResponse
        
        ''' <summary>
        ''' Backs Landmark and starts as Nothing until something assigns it. The setter also accepts
        ''' Nothing, so code that reads a response must test for Nothing as well as for a
        ''' zero-length array before looping.
        ''' </summary>
        Private landmarkField() As TLandmarks
        
        ''' <summary>
        ''' Backs Vehicle. XmlElementAttribute is used rather than XmlArrayAttribute, so each
        ''' TVehicles is written as its own sibling Vehicle element directly inside the response,
        ''' with no wrapping container element.
        ''' </summary>
        Private vehicleField() As TVehicles
        
        ''' <summary>
        ''' Backs Status. Each entry carries a StatusAbbr string, and TVehicles and TMessageEvents
        ''' each carry a StatusAbbr of their own, so a caller can find a status definition by
        ''' matching that text.
        ''' </summary>
        Private statusField() As TStatus
        
        ''' <summary>
        ''' Backs CannedMessage. Each TCannedMessages pairs an Integer MessageId with text, and
        ''' TMessageEvents carries an Integer MessageID, which gives callers a numeric value to
        ''' relate the two.
        ''' </summary>
        Private cannedMessageField() As TCannedMessages
        
        ''' <summary>
        ''' Backs ServerAck. It is declared as an array like its siblings, so callers must index
        ''' into it and allow for zero, one or several acknowledgement records.
        ''' </summary>
        Private serverAckField() As TServerAck
        
        ''' <summary>
        ''' Backs MessageEvents. Like every field in this class it is changed only through its
        ''' property setter, so no validation or copying happens between caller code and the
        ''' serializer.
        ''' </summary>
        Private messageEventsField() As TMessageEvents
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Landmark")>  _
        Public Property Landmark() As TLandmarks()
            Get
                ' Returns the stored array reference itself, not a copy, so changing an element
                ' through the returned array also changes this response.
                Return Me.landmarkField
            End Get
            Set
                ' Stores the caller's array as given, so later edits the caller makes to that
                ' array show up here. The XML name comes from the attribute string "Landmark": the
                ' property can be renamed without changing the wire format, but the string cannot.
                Me.landmarkField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Vehicle")>  _
        Public Property Vehicle() As TVehicles()
            Get
                ' The wire name "Vehicle" is fixed by XmlElementAttribute and is independent of
                ' the TVehicles type name. Renaming the class therefore does not alter the XML.
                Return Me.vehicleField
            End Get
            Set
                ' Assigning Nothing clears the list, and the serializer then writes no Vehicle
                ' elements at all rather than an empty or nil marker.
                Me.vehicleField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Status")>  _
        Public Property Status() As TStatus()
            Get
                ' A zero-length array and Nothing are different states that both reach callers
                ' through this getter. Code that counts statuses has to handle each of them.
                Return Me.statusField
            End Get
            Set
                ' Stores the reference directly. Two responses given the same array share it, and
                ' editing one edits both.
                Me.statusField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("CannedMessage")>  _
        Public Property CannedMessage() As TCannedMessages()
            Get
                ' Returns the live array of canned message records. Sorting it in place reorders
                ' the records held by this response.
                Return Me.cannedMessageField
            End Get
            Set
                ' The setter performs no check on the elements, so an array containing Nothing
                ' entries is kept as is.
                Me.cannedMessageField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ServerAck")>  _
        Public Property ServerAck() As TServerAck()
            Get
                ' Hands back the acknowledgement array without inspection. Whether the call
                ' succeeded has to be read from AckSuccess on its elements.
                Return Me.serverAckField
            End Get
            Set
                ' Stores acknowledgement records by reference, following the same pattern as the
                ' other five array properties.
                Me.serverAckField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("MessageEvents")>  _
        Public Property MessageEvents() As TMessageEvents()
            Get
                ' Returns the message event array. Its elements are TMessageEvents instances,
                ' which also count as TAddress through inheritance.
                Return Me.messageEventsField
            End Get
            Set
                ' Replacing this array does not affect the other five arrays, because each
                ' property backs a separate field.
                Me.messageEventsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://xmlgateway.teletrac.net/"),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Partial Public Class TLandmarks
        Inherits TAddress
        
        ''' <summary>
        ''' TLandmarks members carry no XmlElementAttribute, so each element name is simply the
        ''' property name. Renaming LandmarkName, for example, changes the XML element the
        ''' serializer reads and writes.
        ''' </summary>
        Private landmarkNameField As String
        
        ''' <summary>
        ''' Stored as plain text. No type in this document models landmark groups, so any grouping
        ''' is done by matching this string.
        ''' </summary>
        Private landmarkGroupNameField As String
        
        ''' <summary>
        ''' Latitude is a Double that defaults to 0 and has no Specified companion. After
        ''' deserialization, a missing element and a real value of 0 therefore look the same.
        ''' </summary>
        Private latitudeField As Double
        
        ''' <summary>
        ''' Because value-type members are not skipped, the serializer always writes a Longitude
        ''' element, even on a landmark whose coordinates were never set.
        ''' </summary>
        Private longitudeField As Double
        
        ''' <summary>
        ''' When this is Nothing, no CrossStreetName element is written. When it is an empty string,
        ''' an empty element is written.
        ''' </summary>
        Private crossStreetNameField As String
        
        ''' <summary>
        ''' Kept as a string, so separators, a leading plus sign and leading zeros in the number
        ''' survive the round trip unchanged.
        ''' </summary>
        Private phoneNumberField As String
        
        ''' <summary>
        ''' Radius is a Double with no unit stated in this class. Any conversion, and any check for
        ''' negative values, is left to callers.
        ''' </summary>
        Private radiusField As Double
        
        ''' <summary>
        ''' LandmarkIcon is an Integer that reads as 0 when the element is absent, which is
        ''' indistinguishable from an explicit 0.
        ''' </summary>
        Private landmarkIconField As Integer
        
        '''<remarks/>
        Public Property LandmarkName() As String
            Get
                ' Plain pass-through getter. No trimming or defaulting happens, so Nothing is
                ' returned when the name was never supplied.
                Return Me.landmarkNameField
            End Get
            Set
                Me.landmarkNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LandmarkGroupName() As String
            Get
                Return Me.landmarkGroupNameField
            End Get
            Set
                ' Stores the text exactly as given. No comparison or case folding happens here.
                Me.landmarkGroupNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Latitude() As Double
            Get
                ' Returns the raw Double. No range check keeps it within plus or minus 90.
                Return Me.latitudeField
            End Get
            Set
                Me.latitudeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Longitude() As Double
            Get
                Return Me.longitudeField
            End Get
            Set
                ' Accepts any Double, including NaN or values beyond plus or minus 180, and the
                ' serializer will write whatever is stored.
                Me.longitudeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CrossStreetName() As String
            Get
                Return Me.crossStreetNameField
            End Get
            Set
                Me.crossStreetNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PhoneNumber() As String
            Get
                Return Me.phoneNumberField
            End Get
            Set
                Me.phoneNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Radius() As Double
            Get
                Return Me.radiusField
            End Get
            Set
                ' No lower bound is enforced, so zero and negative radii are stored and serialized
                ' as given.
                Me.radiusField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LandmarkIcon() As Integer
            Get
                Return Me.landmarkIconField
            End Get
            Set
                ' Any Integer is accepted. The meaning of each icon number is not defined in this
                ' document.
                Me.landmarkIconField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://xmlgateway.teletrac.net/"),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Partial Public Class TServerAck
        
        ''' <summary>
        ''' AckSuccess is text rather than a Boolean, so callers compare the string's content
        ''' instead of testing a flag. This class does not fix which strings count as success.
        ''' </summary>
        Private ackSuccessField As String
        
        ''' <summary>
        ''' AckName is free text from the acknowledgement record and is not interpreted anywhere in
        ''' this document.
        ''' </summary>
        Private ackNameField As String
        
        ''' <summary>
        ''' ServerDateTime is kept as a raw string. No parsing happens here, so an unparseable value
        ''' never fails deserialization, and format and time zone handling fall entirely to callers.
        ''' </summary>
        Private serverDateTimeField As String
        
        '''<remarks/>
        Public Property AckSuccess() As String
            Get
                ' Returns the success text unchanged, so "True", "true" and "1" would all reach
                ' callers as different strings.
                Return Me.ackSuccessField
            End Get
            Set
                Me.ackSuccessField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AckName() As String
            Get
                Return Me.ackNameField
            End Get
            Set
                Me.ackNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ServerDateTime() As String
            Get
                ' Returns the timestamp text as received. Callers needing a DateTime must parse it
                ' themselves and handle failure.
                Return Me.serverDateTimeField
            End Get
            Set
                Me.serverDateTimeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://xmlgateway.teletrac.net/"),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Partial Public Class TCannedMessages
        
        ''' <summary>
        ''' MessageCommand is free text. TMessageEvents has a separate MessageCommand field of the
        ''' same type.
        ''' </summary>
        Private messageCommandField As String
        
        ''' <summary>
        ''' MessageId is an Integer defaulting to 0, so a record missing this element cannot be told
        ''' apart from one whose id really is 0.
        ''' </summary>
        Private messageIdField As Integer
        
        ''' <summary>
        ''' Holds the message text itself. When it is Nothing, the MessageDefinition element is
        ''' omitted on output.
        ''' </summary>
        Private messageDefinitionField As String
        
        '''<remarks/>
        Public Property MessageCommand() As String
            Get
                ' Returns the stored command text without any lookup or mapping.
                Return Me.messageCommandField
            End Get
            Set
                Me.messageCommandField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MessageId() As Integer
            Get
                Return Me.messageIdField
            End Get
            Set
                ' Any Integer is accepted, and no uniqueness across the CannedMessage array is
                ' enforced, so duplicate ids can be present.
                Me.messageIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MessageDefinition() As String
            Get
                ' Returns the definition text as received.
                Return Me.messageDefinitionField
            End Get
            Set
                Me.messageDefinitionField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://xmlgateway.teletrac.net/"),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Partial Public Class TStatus
        
        ''' <summary>
        ''' StatusAbbr is the short code that TVehicles.StatusAbbr and TMessageEvents.StatusAbbr
        ''' also hold, making it the text a caller can use to relate those records to this
        ''' definition.
        ''' </summary>
        Private statusAbbrField As String
        
        ''' <summary>
        ''' Holds the readable description paired with the abbreviation above.
        ''' </summary>
        Private statusDefinitionField As String
        
        '''<remarks/>
        Public Property StatusAbbr() As String
            Get
                ' Returns the code unchanged, so matching against vehicle records is an exact,
                ' case-sensitive comparison unless callers choose otherwise.
                Return Me.statusAbbrField
            End Get
            Set
                Me.statusAbbrField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StatusDefinition() As String
            Get
                Return Me.statusDefinitionField
            End Get
            Set
                ' Stores the description as given, with no length or content rule.
                Me.statusDefinitionField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://xmlgateway.teletrac.net/"),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Partial Public Class TVehicles
        Inherits TAddress
        
        ''' <summary>
        ''' VehicleName is this record's only identifying text. TMessageEvents keeps its own
        ''' separate VehicleName field, and the two are not linked by any code here.
        ''' </summary>
        Private vehicleNameField As String
        
        ''' <summary>
        ''' Short status code, matched as text against the StatusAbbr values in TStatus.
        ''' </summary>
        Private statusAbbrField As String
        
        ''' <summary>
        ''' EventDateTime is stored as text, like ServerDateTime, so parsing and time zone handling
        ''' belong to callers.
        ''' </summary>
        Private eventDateTimeField As String
        
        ''' <summary>
        ''' Defaults to 0, with the same missing-versus-zero ambiguity as the landmark coordinates.
        ''' </summary>
        Private latitudeField As Double
        
        ''' <summary>
        ''' Always serialized, because Double is a value type and no Specified flag exists to
        ''' suppress it.
        ''' </summary>
        Private longitudeField As Double
        
        '''<remarks/>
        Public Property VehicleName() As String
            Get
                ' Returns the name exactly as received, which may be Nothing.
                Return Me.vehicleNameField
            End Get
            Set
                Me.vehicleNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StatusAbbr() As String
            Get
                Return Me.statusAbbrField
            End Get
            Set
                ' The setter does not check the code against any known status list.
                Me.statusAbbrField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EventDateTime() As String
            Get
                Return Me.eventDateTimeField
            End Get
            Set
                ' Any string is accepted, including one that is not a date at all.
                Me.eventDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Latitude() As Double
            Get
                Return Me.latitudeField
            End Get
            Set
                ' No range validation is applied to the stored coordinate.
                Me.latitudeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Longitude() As Double
            Get
                Return Me.longitudeField
            End Get
            Set
                ' Stores the Double as given. NaN would be serialized as is.
                Me.longitudeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://xmlgateway.teletrac.net/"),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Partial Public Class TMessageEvents
        Inherits TAddress
        
        ''' <summary>
        ''' TMessageEvents has the most members of the record types here. Its element names follow
        ''' the property names, so renaming any property changes the XML it expects.
        ''' </summary>
        Private messageCommandField As String
        
        ''' <summary>
        ''' Name of the vehicle the event concerns, held as free text with no reference to a
        ''' TVehicles object.
        ''' </summary>
        Private vehicleNameField As String
        
        ''' <summary>
        ''' MessageID is an Integer defaulting to 0. It is the numeric counterpart of
        ''' TCannedMessages.MessageId, although note the different capitalisation of the two
        ''' property names.
        ''' </summary>
        Private messageIDField As Integer
        
        ''' <summary>
        ''' MessageData is free text carried with the event and is not interpreted in this document.
        ''' </summary>
        Private messageDataField As String
        
        ''' <summary>
        ''' ConditionID is an Integer paired with ConditionName below. When the element is absent it
        ''' reads as 0.
        ''' </summary>
        Private conditionIDField As Integer
        
        ''' <summary>
        ''' Readable text that travels alongside ConditionID. The two values are not checked against
        ''' each other.
        ''' </summary>
        Private conditionNameField As String
        
        ''' <summary>
        ''' Short status code that can be matched against TStatus.StatusAbbr.
        ''' </summary>
        Private statusAbbrField As String
        
        ''' <summary>
        ''' Event time kept as raw text. No conversion to DateTime happens here.
        ''' </summary>
        Private eventDateTimeField As String
        
        ''' <summary>
        ''' Latitude of the event, defaulting to 0 when absent.
        ''' </summary>
        Private latitudeField As Double
        
        ''' <summary>
        ''' Longitude of the event, always written on output because it is a value type.
        ''' </summary>
        Private longitudeField As Double
        
        ''' <summary>
        ''' Cross street text. It is omitted from the output when Nothing.
        ''' </summary>
        Private crossStreetNameField As String
        
        ''' <summary>
        ''' Speed is a Double with no unit given in this class, and a missing element reads as 0.
        ''' </summary>
        Private speedField As Double
        
        ''' <summary>
        ''' Heading is a string, unlike Speed, so it must be parsed before any arithmetic or
        ''' comparison with numbers.
        ''' </summary>
        Private headingField As String
        
        ''' <summary>
        ''' Requested is an Integer whose values are not defined here. It defaults to 0.
        ''' </summary>
        Private requestedField As Integer
        
        '''<remarks/>
        Public Property MessageCommand() As String
            Get
                ' Returns the command text unchanged.
                Return Me.messageCommandField
            End Get
            Set
                Me.messageCommandField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VehicleName() As String
            Get
                Return Me.vehicleNameField
            End Get
            Set
                Me.vehicleNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MessageID() As Integer
            Get
                ' Returns the stored id, or 0 if it was never set or was missing from the XML.
                Return Me.messageIDField
            End Get
            Set
                Me.messageIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MessageData() As String
            Get
                Return Me.messageDataField
            End Get
            Set
                ' Stores the payload text without any length limit or encoding change.
                Me.messageDataField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ConditionID() As Integer
            Get
                Return Me.conditionIDField
            End Get
            Set
                ' Any Integer is accepted. Nothing ties it to the ConditionName setter.
                Me.conditionIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ConditionName() As String
            Get
                Return Me.conditionNameField
            End Get
            Set
                Me.conditionNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StatusAbbr() As String
            Get
                Return Me.statusAbbrField
            End Get
            Set
                Me.statusAbbrField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EventDateTime() As String
            Get
                Return Me.eventDateTimeField
            End Get
            Set
                Me.eventDateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Latitude() As Double
            Get
                ' Raw coordinate getter with no conversion or rounding.
                Return Me.latitudeField
            End Get
            Set
                Me.latitudeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Longitude() As Double
            Get
                Return Me.longitudeField
            End Get
            Set
                Me.longitudeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CrossStreetName() As String
            Get
                Return Me.crossStreetNameField
            End Get
            Set
                Me.crossStreetNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Speed() As Double
            Get
                Return Me.speedField
            End Get
            Set
                ' No check stops negative speeds from being stored.
                Me.speedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Heading() As String
            Get
                Return Me.headingField
            End Get
            Set
                ' Stores heading text exactly as given.
                Me.headingField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Requested() As Integer
            Get
                Return Me.requestedField
            End Get
            Set
                ' Accepts any Integer, and the serializer writes it back unchanged.
                Me.requestedField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class GetLandmarkDefinitionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the operation's return values. Result reads only element 0 and ignores the rest.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend means only code in the same assembly can create these objects. The exception,
        ''' cancellation flag and caller state are forwarded to the AsyncCompletedEventArgs base,
        ''' which exposes them as Error, Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base must receive the error and cancellation state first, because Result depends
            ' on that state before it touches the results array.
            MyBase.New(exception, cancelled, userState)
            ' Keeps the caller's array reference rather than copying it.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' RaiseExceptionIfNecessary throws a TargetInvocationException wrapping Error when
                ' an error was recorded, or an InvalidOperationException when Cancelled is True.
                ' Result therefore returns a value only after a successful call.
                Me.RaiseExceptionIfNecessary
                ' Casts the first element to TResponse. Nothing yields Nothing, an element of
                ' another type throws InvalidCastException, and an empty array throws
                ' IndexOutOfRangeException.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class AddLandmarkCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as the other CompletedEventArgs classes: one array whose first element is
        ''' the call's TResponse.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' userState is passed through untouched, so a caller with several AddLandmark calls
        ''' outstanding can use UserState to tell the completions apart.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' Handlers can read Error and Cancelled without an exception being thrown.
                ' Checking them first avoids reaching this throwing path.
                Me.RaiseExceptionIfNecessary
                ' The value is not cached, so each read of Result checks the state again and
                ' repeats the cast.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class ClearLandmarkCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results for a ClearLandmark completion, stored by reference.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Construction only records state. No validation of results happens until Result is read.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' A cancelled call makes this line throw even when the results array holds a
                ' value.
                Me.RaiseExceptionIfNecessary
                ' Returns the response object itself, so changes made by one handler are seen by
                ' every other handler sharing this instance.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class ClearAllLandmarksCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Only element 0 of this array is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Passing Nothing for exception and False for cancelled marks the completion as
        ''' successful, and Result then reads the array.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' On failure, the original exception is available as the InnerException of the
                ' thrown TargetInvocationException.
                Me.RaiseExceptionIfNecessary
                ' CType on a reference type does not convert, so a wrong element type fails here
                ' with InvalidCastException.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class SendLocateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the SendLocate return values.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Error, Cancelled and UserState all come from these three base arguments. This class adds
        ''' only the results array.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' Throws before the array is touched, so a failed call with a Nothing results
                ' array still reports the failure rather than a NullReferenceException.
                Me.RaiseExceptionIfNecessary
                ' With a successful call and a Nothing results array, this line would throw
                ' NullReferenceException. The constructor's results argument must therefore hold
                ' at least one element.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class SendOutboundMessageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results of SendOutboundMessage, read through Result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' The error check runs on every read, not just the first.
                Me.RaiseExceptionIfNecessary
                ' Returns whatever TResponse instance is at index 0. It may itself be Nothing.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class GetMessageEventsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return values of GetMessageEvents. The records of interest sit in the MessageEvents
        ''' array of the TResponse at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The object built here is what a GetMessageEventsCompletedEventHandler receives as its e
        ''' argument.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' A handler that catches the exception thrown here can still read UserState
                ' afterwards.
                Me.RaiseExceptionIfNecessary
                ' The cast yields the response envelope. Callers then still need to check its
                ' MessageEvents for Nothing.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class GetMessageEventsByVehiclesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return values for the by-vehicles variant of the message event query.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Shares its constructor shape with every other CompletedEventArgs class in this document.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' Ensures Result never returns data from a failed or cancelled call.
                Me.RaiseExceptionIfNecessary
                ' Casts index 0. Only a TResponse or Nothing succeeds.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class ChangeVehicleStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return values of ChangeVehicleStatus.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The results array is stored without a length check, so an empty array surfaces only when
        ''' Result is read.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' Reading Result on a cancelled call throws InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                ' Returns the response envelope, whose arrays may be Nothing.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class GetStatusDefinitionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return values of GetStatusDefinitions. The definitions themselves are in the Status
        ''' array of the TResponse.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Forwards completion state to the base before storing results.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' Rethrows any stored error, wrapped, before the cast.
                Me.RaiseExceptionIfNecessary
                ' A successful read yields the TResponse holding the TStatus records.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class GetInboundCannedMessageDefinitionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return values for the inbound canned message definitions query.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend construction keeps creation inside this assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' The error and cancellation check comes first, as in the sibling classes.
                Me.RaiseExceptionIfNecessary
                ' The result's CannedMessage array carries the definitions.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class GetOutboundCannedMessageDefinitionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return values for the outbound canned message definitions query.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The inbound and outbound argument classes are separate types with the same shape, so
        ''' each has its own handler delegate.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' Throws when the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Casts the first element to TResponse.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class GetVehicleNamesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return values of GetVehicleNames.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Stores completion state and results for the handler.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' Rethrows a recorded failure before giving access to data.
                Me.RaiseExceptionIfNecessary
                ' The result is a TResponse rather than a list of strings, so names are read from
                ' the records inside its arrays.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class GetVehiclesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return values of GetVehicles.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same construction path as the other CompletedEventArgs classes.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TResponse
            Get
                ' Guards the data behind the error and cancellation check.
                Me.RaiseExceptionIfNecessary
                ' The cast yields the TResponse whose Vehicle array holds the TVehicles records.
                Return CType(Me.results(0),TResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://xmlgateway.teletrac.net/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TLandmarks)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TVehicles)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TMessageEvents)),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Partial Public Class TAddress
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class CheckLoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results of CheckLogin. Unlike most siblings, element 0 is read as a Boolean.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same forwarding of error, cancellation and user state to the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' A failed or cancelled login check throws here instead of returning False.
                Me.RaiseExceptionIfNecessary
                ' CType from Object to Boolean uses Visual Basic conversion rules. A boxed Boolean
                ' unboxes, Nothing becomes False, a string such as "True" is parsed, and text that
                ' cannot be parsed throws InvalidCastException.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.InteropServices.ComVisibleAttribute(false)>  _
    Public Partial Class TestWebserviceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results of TestWebservice, read as a String.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Records completion state and results like the other argument classes.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws on error or cancellation, so no string is returned from a failed call.
                Me.RaiseExceptionIfNecessary
                ' CType from Object to String uses Visual Basic conversion rules. A number would
                ' become its text form, and Nothing stays Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub CheckLoginCompletedEventHandler(ByVal sender As Object, ByVal e As CheckLoginCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetLandmarkDefinitionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetLandmarkDefinitionsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub AddLandmarkCompletedEventHandler(ByVal sender As Object, ByVal e As AddLandmarkCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub ClearLandmarkCompletedEventHandler(ByVal sender As Object, ByVal e As ClearLandmarkCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub ClearAllLandmarksCompletedEventHandler(ByVal sender As Object, ByVal e As ClearAllLandmarksCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SendLocateCompletedEventHandler(ByVal sender As Object, ByVal e As SendLocateCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SendOutboundMessageCompletedEventHandler(ByVal sender As Object, ByVal e As SendOutboundMessageCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetMessageEventsCompletedEventHandler(ByVal sender As Object, ByVal e As GetMessageEventsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetMessageEventsByVehiclesCompletedEventHandler(ByVal sender As Object, ByVal e As GetMessageEventsByVehiclesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub ChangeVehicleStatusCompletedEventHandler(ByVal sender As Object, ByVal e As ChangeVehicleStatusCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetStatusDefinitionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetStatusDefinitionsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetInboundCannedMessageDefinitionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetInboundCannedMessageDefinitionsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetOutboundCannedMessageDefinitionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetOutboundCannedMessageDefinitionsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetVehicleNamesCompletedEventHandler(ByVal sender As Object, ByVal e As GetVehicleNamesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetVehiclesCompletedEventHandler(ByVal sender As Object, ByVal e As GetVehiclesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub TestWebserviceCompletedEventHandler(ByVal sender As Object, ByVal e As TestWebserviceCompletedEventArgs)
    
End Namespace
