' Holds two general settings as plain strings and exposes them to COM under the three fixed GUIDs
' below. RegOLDDatenlesen fills properties of these names from registry values named Start and
' UpdateRemember.
Option Strict Off
Option Explicit On

<ComClass(ALLGEMEIN.ClassId, ALLGEMEIN.InterfaceId, ALLGEMEIN.EventsId)> Public Class ALLGEMEIN

    Public Const ClassId As String = "547A8B7E-FB9E-434F-91B4-40E15635AA17"
    Public Const InterfaceId As String = "5AFBD593-9076-4804-9D79-652062C12245"
    Public Const EventsId As String = "AE995B5F-5325-4071-A55C-06DFF4F0A8A7"

    ''' <summary>
    ''' Both fields start as Nothing, not as empty strings.
    ''' </summary>
    Private _Start As String
    Private _UpdateRemember As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Start() As String
        Get
            Return _Start
        End Get
        Set(ByVal Value As String)
            _Start = Value
        End Set
    End Property

    Public Property UpdateRemember() As String
        Get
            Return _UpdateRemember
        End Get
        Set(ByVal Value As String)
            _UpdateRemember = Value
        End Set
    End Property
End Class
