Option Strict Off
Option Explicit On

''' <summary>
''' Datenpfad-Abschnitt von Settings.xml: letzter, lokaler, Server- und Offline-Datenpfad.
''' </summary>
<ComClass(DBParameter.ClassId, DBParameter.InterfaceId, DBParameter.EventsId)> Public Class DBParameter

    ''' <summary>
    ''' ComClass takes these three GUIDs as the COM class, interface and events identifiers. COM
    ''' clients bind to them, so they must stay the same from build to build and must differ from
    ''' each other.
    ''' </summary>
    Public Const ClassId As String = "0B7C3E52-6A1D-4F8E-9C47-2D35A9B1E604"
    Public Const InterfaceId As String = "5F2E8A13-C94B-4D07-A6E1-7B80D3C2F915"
    Public Const EventsId As String = "9A41D6E7-3B2C-4E58-8F19-C06B7E2A4D38"

    ''' <summary>
    ''' Each backing field starts as an empty string, so a getter returns Nothing only after a
    ''' caller has assigned Nothing.
    ''' </summary>
    Private _LastDB As String = ""
    Private _LocalDB As String = ""
    Private _ServerDB As String = ""
    Private _ServerDBLast As String = ""
    Private _OfflineDB As String = ""

    ''' <summary>
    ''' ComClass needs a public parameterless constructor, because COM creates the object through
    ''' it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The properties store and return values exactly as given, without trimming or checking that a
    ''' path exists.
    ''' </summary>
    Public Property LastDB() As String
        Get
            Return _LastDB
        End Get
        Set(ByVal Value As String)
            _LastDB = Value
        End Set
    End Property

    Public Property LocalDB() As String
        Get
            Return _LocalDB
        End Get
        Set(ByVal Value As String)
            _LocalDB = Value
        End Set
    End Property

    Public Property ServerDB() As String
        Get
            Return _ServerDB
        End Get
        Set(ByVal Value As String)
            _ServerDB = Value
        End Set
    End Property

    Public Property ServerDBLast() As String
        Get
            Return _ServerDBLast
        End Get
        Set(ByVal Value As String)
            _ServerDBLast = Value
        End Set
    End Property

    Public Property OfflineDB() As String
        Get
            Return _OfflineDB
        End Get
        Set(ByVal Value As String)
            _OfflineDB = Value
        End Set
    End Property
End Class
