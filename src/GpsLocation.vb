' Holds one place as coordinates plus postal address parts and is used as the incident and
' destination of a GpsJob. Every property simply stores and returns its field.
Option Explicit On
Option Strict On
Imports System.Runtime.InteropServices

''' <summary>
''' These GUIDs give the class its COM identity and must not change once clients are registered.
''' </summary>
<ComClass(GpsLocation.ClassId, GpsLocation.InterfaceId, GpsLocation.EventsId)> _
Public Class GpsLocation

#Region "COM Guids"
    Public Const ClassId As String = "4c427a9a-fe8c-41e0-a8ed-581b343fa1c4"
    Public Const InterfaceId As String = "a5604a1f-4207-4718-99d7-f7d48582c738"
    Public Const EventsId As String = "1eab6ddf-576a-4671-ba46-ebb1e4f85b40"
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' Latitude and Longitude default to 0, so an unset coordinate cannot be told apart from a real
    ''' value of 0.
    ''' </summary>
    Private _latitude As Double
    Private _longitude As Double
    ''' <summary>
    ''' Address text fields start as Nothing, not as empty strings.
    ''' </summary>
    Private _address As String
    Private _suite As String
    Private _city As String
    Private _state As String
    Private _postalCode As String
    Private _country As String
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Values are stored as given with no range check, so a latitude outside -90 to 90 is kept as
    ''' is.
    ''' </summary>
    Public Property Latitude() As Double
        Get
            Return _latitude
        End Get
        Set(ByVal value As Double)
            _latitude = value
        End Set
    End Property
    Public Property Longitude() As Double
        Get
            Return _longitude
        End Get
        Set(ByVal value As Double)
            _longitude = value
        End Set
    End Property
    Public Property Address() As String
        Get
            Return _address
        End Get
        Set(ByVal value As String)
            _address = value
        End Set
    End Property
    Public Property City() As String
        Get
            Return _city
        End Get
        Set(ByVal value As String)
            _city = value
        End Set
    End Property
    Public Property State() As String
        Get
            Return _state
        End Get
        Set(ByVal value As String)
            _state = value
        End Set
    End Property
    Public Property PostalCode() As String
        Get
            Return _postalCode
        End Get
        Set(ByVal value As String)
            _postalCode = value
        End Set
    End Property
    Public Property Country() As String
        Get
            Return _country
        End Get
        Set(ByVal value As String)
            _country = value
        End Set
    End Property
#End Region

End Class
