Option Strict Off
Option Explicit On

''' <summary>
''' Ergebnis-Träger zwischen einem Dialog und seinem Aufrufer: der Aufrufer legt ihn leer an
''' (New("", "", "", "")), der Dialog trägt ein, was sich geändert hat. IDHaupt ist das Hauptergebnis
''' (z. B. der neue Datenpfad, "Close", "JA", "Ja"), IDNeben eine Zusatzangabe (z. B. "AppUpdate"),
''' BezeichnungHaupt der zugehörige Text (z. B. ein Pfad).
''' </summary>
Public Class clsGeaendert

    Private _IDHaupt As String
    Private _IDNeben As String
    Private _BezeichnungHaupt As String
    Private _BezeichnungNeben As String

    Public Sub New(ByVal strIDHaupt As String, ByVal strIDNeben As String, ByVal strBezeichnungHaupt As String, ByVal strBezeichnungNeben As String)
        MyBase.New()
        _IDHaupt = strIDHaupt
        _IDNeben = strIDNeben
        _BezeichnungHaupt = strBezeichnungHaupt
        _BezeichnungNeben = strBezeichnungNeben
    End Sub

    Public Property IDHaupt() As String
        Get
            Return _IDHaupt
        End Get
        Set(ByVal Value As String)
            _IDHaupt = Value
        End Set
    End Property

    Public Property IDNeben() As String
        Get
            Return _IDNeben
        End Get
        Set(ByVal Value As String)
            _IDNeben = Value
        End Set
    End Property

    Public Property BezeichnungHaupt() As String
        Get
            Return _BezeichnungHaupt
        End Get
        Set(ByVal Value As String)
            _BezeichnungHaupt = Value
        End Set
    End Property

    Public Property BezeichnungNeben() As String
        Get
            Return _BezeichnungNeben
        End Get
        Set(ByVal Value As String)
            _BezeichnungNeben = Value
        End Set
    End Property

End Class
