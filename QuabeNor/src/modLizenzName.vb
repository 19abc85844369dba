''' <summary>
''' Copies the name, place and keys of one license from dtLizenzen into the shared fields in
''' modGlobals, choosing the license by product group.
''' </summary>
Module modLizenzName

    Public Function GetLizenzNamen() As Boolean
        Dim strIDLizenzen As String = ""
        Dim strID As String

        'Zuerst in DB zur zugehörigen Produktgruppe
        strIDLizenzen = GetIDLizenzenFromIDProduktgruppe(modGlobals.strSYSIDProduktgruppe)
        ' An empty result means the current group has no license, so the first group that has one
        ' is tried instead.
        If strIDLizenzen = "" Then
            'Erste Produktgruppe mit Lizenz
            strID = GetIDProduktgruppeFirstWithLizenz()
            strIDLizenzen = GetIDLizenzenFromIDProduktgruppe(strID)
        End If

        ' All six fields are cleared so that no earlier license data remains when none is found.
        If strIDLizenzen = "" Then
            modGlobals.strSYSKunde = ""
            modGlobals.strSYSOrt = ""
            modGlobals.strSYSLizenzkey = ""
            modGlobals.strSYSRegistrierkey = ""
            modGlobals.strSYSFreischaltkey = ""
            modGlobals.strSYSLizenzkeyZusatz = ""
        Else
            Dim aktRows() As DataRow
            Dim aktRow As DataRow
            Dim intPos As Integer

            aktRows = modGlobals.dtLizenzen.Select("IDLizenzen='" & strIDLizenzen & "'", "")
            intPos = 0
            ' The loop exits after its first pass, so only the first matching row is used; with no
            ' matching row the fields keep their earlier values.
            Do While intPos < aktRows.Length
                aktRow = aktRows(intPos)
                modGlobals.strSYSKunde = aktRow.Item("Name")
                modGlobals.strSYSOrt = aktRow.Item("Ort")
                modGlobals.strSYSLizenzkey = aktRow.Item("Lizenzkey")
                modGlobals.strSYSRegistrierkey = aktRow.Item("Registrierung")
                modGlobals.strSYSFreischaltkey = aktRow.Item("Freischaltung")
                modGlobals.strSYSLizenzkeyZusatz = aktRow.Item("LizenzkeyZusatz")
                Exit Do
            Loop

        End If

    End Function

End Module
