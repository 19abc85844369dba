Option Strict Off
Option Explicit On

Imports System.IO

''' <summary>
''' Ordnet den aktuellen Datenpfad (strSYSDBPfad) den eingetragenen Pfadlisten zu: lokaler Pfad,
''' Server-Pfad oder Offline-Kopie eines Server-Pfades.
''' </summary>
Module modGetCheckDatenpfad

    ''' <summary>
    ''' Art des aktuellen Datenpfades. Beim Server-Pfad und bei seiner Offline-Kopie stehen beide
    ''' Pfade in strServerPfad und strOfflinePfad ("" oder "NO", wenn es keine Offline-Kopie gibt).
    ''' </summary>
    Public Structure DatenpfadAktiv
        Dim bolClientPfad As Boolean
        Dim bolServerPfad As Boolean
        Dim bolOfflinePfad As Boolean
        Dim strServerPfad As String
        Dim strOfflinePfad As String
    End Structure

    ''' <summary>
    ''' Ein Pfad in der lokalen Liste (oder in keiner Liste) ist ein Client-Pfad. Ist der Server
    ''' nicht erreichbar (keine RENBEDOR3.fgd), seine Offline-Kopie aber da, wird strSYSDBPfad auf
    ''' die Offline-Kopie umgestellt.
    ''' </summary>
    Public Function CheckDatenpfad() As DatenpfadAktiv
        Dim aktDatenpfad As New DatenpfadAktiv
        aktDatenpfad.bolClientPfad = False
        aktDatenpfad.bolServerPfad = False
        aktDatenpfad.bolOfflinePfad = False
        aktDatenpfad.strServerPfad = ""
        aktDatenpfad.strOfflinePfad = ""

        If IsNothing(strSYSDBPfad) Then strSYSDBPfad = ""

        Dim objPfade As modGetSetRegistry.DBPfadeDetail = RegDatenlesen()
        Dim arrServer() As String = Split(objPfade.strServerDB, "|")
        Dim arrOffline() As String = Split(objPfade.strOfflineDB, "|")
        Dim intPos As Integer

        If strSYSDBPfad <> "" Then
            ' Server-Pfade zuerst: derselbe Ordner kann nicht zugleich lokal eingetragen sein.
            For intPos = 0 To arrServer.Length - 1
                If arrServer(intPos) <> "" AndAlso PfadGleich(arrServer(intPos), strSYSDBPfad) Then
                    aktDatenpfad.bolServerPfad = True
                    aktDatenpfad.strServerPfad = arrServer(intPos)
                    If intPos < arrOffline.Length Then aktDatenpfad.strOfflinePfad = arrOffline(intPos)
                    Exit For
                End If
            Next

            If Not aktDatenpfad.bolServerPfad Then
                For intPos = 0 To arrOffline.Length - 1
                    If arrOffline(intPos) <> "" AndAlso arrOffline(intPos) <> "NO" AndAlso PfadGleich(arrOffline(intPos), strSYSDBPfad) Then
                        aktDatenpfad.bolOfflinePfad = True
                        aktDatenpfad.strOfflinePfad = arrOffline(intPos)
                        If intPos < arrServer.Length Then aktDatenpfad.strServerPfad = arrServer(intPos)
                        Exit For
                    End If
                Next
            End If

            If aktDatenpfad.bolServerPfad Then
                ' Server nicht erreichbar: mit der Offline-Kopie weiterarbeiten.
                If Not File.Exists(Path.Combine(aktDatenpfad.strServerPfad, "RENBEDOR3.fgd")) Then
                    If aktDatenpfad.strOfflinePfad <> "" And aktDatenpfad.strOfflinePfad <> "NO" Then
                        If File.Exists(Path.Combine(aktDatenpfad.strOfflinePfad, "RENBEDOR3.fgd")) Then
                            aktDatenpfad.bolServerPfad = False
                            aktDatenpfad.bolOfflinePfad = True
                            strSYSDBPfad = aktDatenpfad.strOfflinePfad
                        End If
                    End If
                End If
            End If
        End If

        If Not aktDatenpfad.bolServerPfad And Not aktDatenpfad.bolOfflinePfad Then
            aktDatenpfad.bolClientPfad = True
        End If

        Return aktDatenpfad
    End Function

    ''' <summary>
    ''' Vergleicht zwei Ordner ohne Rücksicht auf Groß-/Kleinschreibung und abschließendes "\".
    ''' </summary>
    Private Function PfadGleich(ByVal strPfad1 As String, ByVal strPfad2 As String) As Boolean
        Return String.Compare(strPfad1.TrimEnd("\"c, "/"c), strPfad2.TrimEnd("\"c, "/"c), StringComparison.OrdinalIgnoreCase) = 0
    End Function

End Module
