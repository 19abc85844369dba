Option Strict Off
Option Explicit On

''' <summary>
''' Prüfung der Einzelbezugs-Lizenzen (App). Wie modLizenz: das Schlüsselverfahren steht nicht im
''' Code, darum wird jeder Schlüssel abgewiesen und keiner erzeugt.
''' </summary>
Module modAppLizenz

    Public Class AppLizenzDetail
        Public strMeldung As String = ""
        Public bolGueltig As Boolean = False
        Public intLizenzart As Long = 0
        Public intHDNrGesamt As Long = 0
        Public intApplicationnummer As Long = 0
        Public intAppLizenznummer As Long = 0
    End Class

    Public Function GetAppLizenzGesamtDetail(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strRegistrierung As String, ByVal strFreischaltung As String) As AppLizenzDetail
        Dim objAppLizenzDetail As New AppLizenzDetail
        objAppLizenzDetail.strMeldung = strLizenzNichtPruefbar
        objAppLizenzDetail.bolGueltig = False
        Return objAppLizenzDetail
    End Function

End Module
