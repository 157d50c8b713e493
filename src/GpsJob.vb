' Carries one job sent to a vehicle through GpsGateway.SendJob. It holds identifiers, a message
' text, contact details and two GpsLocation values, and no property does any validation or logic.
Option Explicit On
Option Strict On
Imports System.Runtime.InteropServices

''' <summary>
''' These GUIDs are the class's fixed COM identity and must stay unchanged for registered COM
''' clients to keep creating it.
''' </summary>
<ComClass(GpsJob.ClassId, GpsJob.InterfaceId, GpsJob.EventsId)> _
Public Class GpsJob

#Region "COM GUIDs"
    Public Const ClassId As String = "6926c577-c0a6-426c-a1f7-b5c8495ab38b"
    Public Const InterfaceId As String = "40ea9744-457b-4797-a216-bee73fdd682d"
    Public Const EventsId As String = "95bf1898-a225-40f6-b7a9-a24d9b7c0b20"
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' All string and location fields start as Nothing until set.
    ''' </summary>
    Private _jobId As String
    Private _referenceId As String
    Private _message As String
    Private _contact As String
    Private _contactPhone As String
    ''' <summary>
    ''' Both locations are stored by reference, so later changes to a GpsLocation object show
    ''' through the job that holds it.
    ''' </summary>
    Private _incident As GpsLocation
    Private _destination As GpsLocation
#End Region

#Region "Public Properties"
    Public Property JobId() As String
        Get
            Return _jobId
        End Get
        Set(ByVal value As String)
            _jobId = value
        End Set
    End Property
    Public Property ReferenceId() As String
        Get
            Return _referenceId
        End Get
        Set(ByVal value As String)
            _referenceId = value
        End Set
    End Property
    Public Property Message() As String
        Get
            Return _message
        End Get
        Set(ByVal value As String)
            _message = value
        End Set
    End Property
    Public Property Contact() As String
        Get
            Return _contact
        End Get
        Set(ByVal value As String)
            _contact = value
        End Set
    End Property
    Public Property ContactPhone() As String
        Get
            Return _contactPhone
        End Get
        Set(ByVal value As String)
            _contactPhone = value
        End Set
    End Property
    Public Property Incident() As GpsLocation
        Get
            Return _incident
        End Get
        Set(ByVal value As GpsLocation)
            _incident = value
        End Set
    End Property
    ''' <summary>
    ''' The property is spelled Desitnation and backs _destination, so COM and .NET callers must use
    ''' this spelling.
    ''' </summary>
    Public Property Desitnation() As GpsLocation
        Get
            Return _destination
        End Get
        Set(ByVal value As GpsLocation)
            _destination = value
        End Set
    End Property
#End Region

End Class
