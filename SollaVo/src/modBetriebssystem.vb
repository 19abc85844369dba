Option Strict Off
Option Explicit On

''' <summary>
''' Angaben zum Rechner und Betriebssystem, die mit UpdateStart bzw. der Bestellung an den Server
''' gehen: Name/Inhalt-Paare, verschlüsselt wie die übrigen Zeilen dieser Tabellen.
''' </summary>
Module modBetriebssystem

    Public Sub MakeOperatingSystemInformation(ByRef dtClientInfo As DataTable)
        Call AddClientInfo(dtClientInfo, "Betriebssystem", Environment.OSVersion.VersionString)
        Call AddClientInfo(dtClientInfo, "64Bit", Environment.Is64BitOperatingSystem.ToString)
        Call AddClientInfo(dtClientInfo, "Rechnername", Environment.MachineName)
        Call AddClientInfo(dtClientInfo, "Framework", Environment.Version.ToString)
        Call AddClientInfo(dtClientInfo, "Kultur", Globalization.CultureInfo.CurrentCulture.Name)
    End Sub

    Private Sub AddClientInfo(ByRef dtClientInfo As DataTable, ByVal strName As String, ByVal strInhalt As String)
        Dim dtRow As DataRow = dtClientInfo.NewRow
        dtRow.Item("Name") = strClientInfoEncrypt(strName)
        dtRow.Item("Inhalt") = strClientInfoEncrypt(strInhalt)
        dtClientInfo.Rows.Add(dtRow)
    End Sub

End Module
