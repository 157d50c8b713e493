' Describes one update returned by GpsGateway.GetMessages: which vehicle and job it concerns, when
' it occurred, the job's status, an optional named field value, an ETA and a status text. All
' members are plain storage except two. ETA keeps a Date internally but exchanges strings with
' callers, and the nested GpsJobStatus enum types JobStatus.
Option Explicit On
Option Strict On
Imports System.Runtime.InteropServices

<ComClass(GpsMessage.ClassId, GpsMessage.InterfaceId, GpsMessage.EventsId)> _
Public Class GpsMessage

#Region "COM Guids"
    Public Const ClassId As String = "7402a3a4-e9aa-4387-9a2a-b2acc1c0aa83"
    Public Const InterfaceId As String = "64e42fb4-6f99-4650-83b8-f7bd798798d6"
    Public Const EventsId As String = "bd5cf915-e6d8-41b1-a3b9-55a9a37c6f00"
#End Region

#Region "Private Variables"
    Private _messageId As String
    Private _messageTime As Date
    Private _vehicleId As String
    Private _jobId As String
    Private _jobReferenceId As String
    ''' <summary>
    ''' Defaults to GpsJobStatus.Unknown, value 0, until set.
    ''' </summary>
    Private _jobStatus As GpsJobStatus
    Private _fieldName As String
    Private _fieldValue As String
    ''' <summary>
    ''' Held as a Date so the value is checked when assigned; an unset ETA is Date's default value,
    ''' not an empty string.
    ''' </summary>
    Private _eta As Date
    Private _statusMessage As String
#End Region

#Region "Public Properties"
    Public Property MessageId() As String
        Get
            Return _messageId
        End Get
        Set(ByVal value As String)
            _messageId = value
        End Set
    End Property
    Public Property MessageTime() As Date
        Get
            Return _messageTime
        End Get
        Set(ByVal value As Date)
            _messageTime = value
        End Set
    End Property
    Public Property VehicleId() As String
        Get
            Return _vehicleId
        End Get
        Set(ByVal value As String)
            _vehicleId = value
        End Set
    End Property
    Public Property JobId() As String
        Get
            Return _jobId
        End Get
        Set(ByVal value As String)
            _jobId = value
        End Set
    End Property
    Public Property JobReferenceId() As String
        Get
            Return _jobReferenceId
        End Get
        Set(ByVal value As String)
            _jobReferenceId = value
        End Set
    End Property
    Public Property JobStatus() As GpsJobStatus
        Get
            Return _jobStatus
        End Get
        Set(ByVal value As GpsJobStatus)
            _jobStatus = value
        End Set
    End Property
    Public Property FieldName() As String
        Get
            Return _fieldName
        End Get
        Set(ByVal value As String)
            _fieldName = value
        End Set
    End Property
    Public Property FieldValue() As String
        Get
            Return _fieldValue
        End Get
        Set(ByVal value As String)
            _fieldValue = value
        End Set
    End Property
    ''' <summary>
    ''' CStr and CDate use the current culture's date format, so text written under one culture can
    ''' fail to parse or parse differently under another. Text that CDate cannot read throws
    ''' InvalidCastException and leaves the stored ETA unchanged.
    ''' </summary>
    Public Property ETA() As String
        Get
            Return CStr(_eta)
        End Get
        Set(ByVal value As String)
            _eta = CDate(value)
        End Set
    End Property
    Public Property StatusMessage() As String
        Get
            Return _statusMessage
        End Get
        Set(ByVal value As String)
            _statusMessage = value
        End Set
    End Property
#End Region

#Region "Enums"
    ''' <summary>
    ''' Stored as a Short with explicit values, so the numbers stay fixed even if members are
    ''' reordered; 0 is the default for an unset status.
    ''' </summary>
    Public Enum GpsJobStatus As Short
        Unknown = 0
        Confirmed = 1
        Started = 2
        IncidentArrived = 3
        IncidentDeparted = 4
        DestArrived = 5
        Finished = 6
    End Enum
#End Region

End Class
