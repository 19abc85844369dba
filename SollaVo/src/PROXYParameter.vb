' Holds proxy connection settings in a COM-visible class with fixed GUIDs. RegOLDDatenlesen fills
' properties of these names from the registry, and GetProxydaten copies them into the strSYSProxy
' variables.
Option Strict Off
Option Explicit On

<ComClass(PROXYParameter.ClassId, PROXYParameter.InterfaceId, PROXYParameter.EventsId)> Public Class PROXYParameter

    Public Const ClassId As String = "6EAC0114-F315-4CBB-8321-BCFB38A9F84D"
    Public Const InterfaceId As String = "F111DA82-C3D0-4481-A994-C254B209F228"
    Public Const EventsId As String = "EBFCD422-0A76-45F8-9813-77435949918B"

	''' <summary>
	''' All fields start as empty strings or zero, so a getter returns Nothing only if a caller has
	''' assigned it.
	''' </summary>
	Private _ProxyServer As String = ""
	Private _ProxyUser As String = ""
	Private _ProxyPassword As String = ""
	Private _ProxyDomain As String = ""
    Private _ProxyAuthType As Short = 0

    Public Sub New()
        MyBase.New()
    End Sub
	
    Public Property ProxyServer() As String
        Get
            Return _ProxyServer
        End Get
        Set(ByVal Value As String)
            _ProxyServer = Value
        End Set
    End Property
	
    Public Property ProxyUser() As String
        Get
            Return _ProxyUser
        End Get
        Set(ByVal Value As String)
            _ProxyUser = Value
        End Set
    End Property
	
    ''' <summary>
    ''' GetProxydaten passes a non-empty value through strDecrypt, which decrypts only text ending
    ''' in "||" and returns anything else unchanged.
    ''' </summary>
    Public Property ProxyPassword() As String
        Get
            Return _ProxyPassword
        End Get
        Set(ByVal Value As String)
            _ProxyPassword = Value
        End Set
    End Property
	
    Public Property ProxyDomain() As String
        Get
            Return _ProxyDomain
        End Get
        Set(ByVal Value As String)
            _ProxyDomain = Value
        End Set
    End Property
    ''' <summary>
    ''' RegOLDDatenlesen resets this to 0 and reads no registry value for it.
    ''' </summary>
    Public Property ProxyAuthType() As Short
        Get
            Return _ProxyAuthType
        End Get
        Set(ByVal Value As Short)
            _ProxyAuthType = Value
        End Set
    End Property
End Class
