' Holds the local server name and an update time as strings in a COM-visible class.
' RegDatenschreiben sets both in one call, while RegDatenlesen and RegDatenlesenUpdateTime each
' read one of them from the saved settings file.
Option Strict Off
Option Explicit On

<ComClass(ServerDBParameter.ClassId, ServerDBParameter.InterfaceId, ServerDBParameter.EventsId)> Public Class ServerDBParameter

    Public Const ClassId As String = "C7AE3AF2-13B9-4b13-9F45-FAE7ACD2226A"
    Public Const InterfaceId As String = "DC0821A7-3639-4173-8D95-034B388917BB"
    Public Const EventsId As String = "B3675E44-2593-4e13-8C77-716E9B1332F9"

    ''' <summary>
    ''' Both fields start as Nothing.
    ''' </summary>
    Private _LocalServer As String
    Private _UpdateTime As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property LocalServer() As String
        Get
            Return _LocalServer
        End Get
        Set(ByVal Value As String)
            _LocalServer = Value
        End Set
    End Property

    Public Property UpdateTime() As String
        Get
            Return _UpdateTime
        End Get
        Set(ByVal Value As String)
            _UpdateTime = Value
        End Set
    End Property
End Class
