''' <summary>
''' Checks an article's license before opening its PDF. The caller passes a string of the form
''' ID|name, and the part before the first bar is looked up in dtAppLizenzenArtikel. The unsplit
''' string is passed on to the opener. Both functions refuse to open anything while a print job is
''' flagged in modGlobals.
''' </summary>
Module modOhneLizenzPDF

    Public Function OpenPDFOhneLizenz(ByVal strPDFName As String, ByVal strPDFTitel As String, ByVal parentForm As Form, Optional ByVal bolOhnePasswort As Boolean = False) As Boolean
        Dim strIDARtikel As String

        ' Returns False without opening anything while a print job is active.
        If modGlobals.bolAktDruck = True Then
            MsgBox("Es wird ein Dokument gedruckt!" & vbCrLf & vbCrLf & "Bitte warten Sie den vorhergehenden Druckauftrag ab.", MsgBoxStyle.Information)
            Exit Function
        End If

        'Prüfen ob unterlagerte Lizenzen von Produktlizenz enthalten sind
        Dim strGet As String
        Dim strSplit As String()
        Dim aktRows As DataRow()
        Dim aktRow As DataRow
        Dim intPos As Long
        Dim aktItem As String

        strGet = strPDFName
        strSplit = Split(strPDFName, "|")
        intPos = 0
        ' Only the first two parts are used: the first becomes the article ID and the second
        ' replaces strPDFName; any further parts are ignored.
        For Each aktItem In strSplit
            Select Case intPos
                Case 0
                    strIDARtikel = aktItem
                Case 1
                    strPDFName = aktItem
            End Select
            intPos = intPos + 1
        Next

        ' With an empty article ID, nothing is opened and no message is shown.
        If strIDARtikel <> "" Then
            aktRows = dtAppLizenzenArtikel.Select("IDArtikel ='" & strIDARtikel & "'", "")
            ' Opening needs both a row for this article and the global flag for a valid single
            ' license; every other combination shows the same refusal.
            If aktRows.Length > 0 Then
                'Lizenz vorhanden 
                If bolSYSGueltigeEinzelLizenzVorhanden = True Then
                    ' The full ID|name string is passed on, not just the name.
                    modPDFForm.OpenPDF(strGet, strPDFTitel, parentForm, bolOhnePasswort, False, 0)
                Else
                    MsgBox("Keine Lizenz für dieses Dokument vorhanden!")
                End If
            Else
                'Keine Lizenz vorhanden
                If bolSYSGueltigeEinzelLizenzVorhanden = True Then
                    MsgBox("Keine Lizenz für dieses Dokument vorhanden!")
                Else
                    MsgBox("Keine Lizenz für dieses Dokument vorhanden!")
                End If
            End If
        End If

    End Function

    Public Function OpenPDFSuchenOhneLizenz(ByVal strPDFName As String, ByVal strPDFTitel As String, ByVal parentForm As Form, ByVal strSuchen As String) As Boolean
        Dim strIDARtikel As String

        ' Same print guard as in OpenPDFOhneLizenz.
        If modGlobals.bolAktDruck = True Then
            MsgBox("Es wird ein Dokument gedruckt!" & vbCrLf & vbCrLf & "Bitte warten Sie den vorhergehenden Druckauftrag ab.", MsgBoxStyle.Information)
            Exit Function
        End If

        'Prüfen ob unterlagerte Lizenzen von Produktlizenz enthalten sind
        Dim strGet As String
        Dim strSplit As String()
        Dim aktRows As DataRow()
        Dim aktRow As DataRow
        Dim intPos As Long
        Dim aktItem As String

        strGet = strPDFName
        strSplit = Split(strPDFName, "|")
        intPos = 0
        ' Splits the input in the same way as OpenPDFOhneLizenz: the first part becomes the
        ' article ID.
        For Each aktItem In strSplit
            Select Case intPos
                Case 0
                    strIDARtikel = aktItem
                Case 1
                    strPDFName = aktItem
            End Select
            intPos = intPos + 1
        Next

        If strIDARtikel <> "" Then
            aktRows = dtAppLizenzenArtikel.Select("IDArtikel ='" & strIDARtikel & "'", "")
            If aktRows.Length > 0 Then
                'Lizenz vorhanden 
                OpenPDFSuchenOhneLizenz(strGet, strPDFTitel, parentForm, strSuchen)
            Else
                'Keine Lizenz vorhanden
                MsgBox("Keine Lizenz für dieses Dokument!")
            End If
        End If

    End Function

End Module
