Option Strict Off
Option Explicit On

''' <summary>
''' Ergebnis-Träger der Lizenz-Assistenten und des Shops: der Aufrufer legt ihn leer an
''' (New("", "", "", "", "", "")) und liest danach Status ("Erfolg", "Serverkey", "DBEingabe",
''' "ReAktiviert", "Deaktiviert", ...), Lizenzart ("Abo" oder "Einzel") und IDProduktgruppe
''' (die interne Nummer der Produktgruppe als Text) zurück. Name, Ort und Lizenzkey halten die
''' Lizenz, um die es ging.
''' </summary>
Public Class clsLizenzPur

    Private _Status As String
    Private _Lizenzart As String
    Private _IDProduktgruppe As String
    Private _Name As String
    Private _Ort As String
    Private _Lizenzkey As String

    Public Sub New(ByVal strStatus As String, ByVal strLizenzart As String, ByVal strIDProduktgruppe As String, _
                   ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String)
        MyBase.New()
        _Status = strStatus
        _Lizenzart = strLizenzart
        _IDProduktgruppe = strIDProduktgruppe
        _Name = strName
        _Ort = strOrt
        _Lizenzkey = strLizenzkey
    End Sub

    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal Value As String)
            _Status = Value
        End Set
    End Property

    Public Property Lizenzart() As String
        Get
            Return _Lizenzart
        End Get
        Set(ByVal Value As String)
            _Lizenzart = Value
        End Set
    End Property

    Public Property IDProduktgruppe() As String
        Get
            Return _IDProduktgruppe
        End Get
        Set(ByVal Value As String)
            _IDProduktgruppe = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Public Property Ort() As String
        Get
            Return _Ort
        End Get
        Set(ByVal Value As String)
            _Ort = Value
        End Set
    End Property

    Public Property Lizenzkey() As String
        Get
            Return _Lizenzkey
        End Get
        Set(ByVal Value As String)
            _Lizenzkey = Value
        End Set
    End Property

End Class
