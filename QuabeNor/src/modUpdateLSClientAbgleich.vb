Option Strict Off
Option Explicit On

''' <summary>
''' MakeLSAbgleich ruft die Client-Daten über diesen Modulnamen ab; die Arbeit macht
''' modUpdateLSGetClientDaten.GetUpdateLSClientDaten.
''' </summary>
Module modUpdateLSClientAbgleich

    Public Function GetUpdateLSClientDaten(ByRef dsCDDaten As System.Data.DataSet, ByVal strOfflinePfad As String) As Boolean
        Return modUpdateLSGetClientDaten.GetUpdateLSClientDaten(dsCDDaten, strOfflinePfad)
    End Function

End Module
