Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Inhalt von Settings.xml: alle vier Abschnitte bestehen gleich nach New.
''' </summary>
Public Class Settings
    Public DBParameter As New DBParameter
    Public PROXYParameter As New PROXYParameter
    Public ALLGEMEIN As New ALLGEMEIN
    Public ServerDBParameter As New ServerDBParameter
End Class

''' <summary>
''' Liest und schreibt Settings.xml (XML-Serialisierung von Settings).
''' </summary>
Public Class SettingsManager

    ''' <summary>
    ''' Pfad eines Systemordners nach seinem Namen in Environment.SpecialFolder, z. B.
    ''' "CommonApplicationData".
    ''' </summary>
    Public Function GetSpecialFolder(ByVal strOrdner As String) As String
        Return Environment.GetFolderPath(CType([Enum].Parse(GetType(Environment.SpecialFolder), strOrdner), Environment.SpecialFolder))
    End Function

    Public Function Load(ByVal strDatei As String) As Settings
        Dim objSerializer As New XmlSerializer(GetType(Settings))
        Using objStream As New FileStream(strDatei, FileMode.Open, FileAccess.Read)
            Return CType(objSerializer.Deserialize(objStream), Settings)
        End Using
    End Function

    Public Sub Save(ByVal objSettings As Settings, ByVal strDatei As String)
        Dim objSerializer As New XmlSerializer(GetType(Settings))
        Using objStream As New FileStream(strDatei, FileMode.Create, FileAccess.Write)
            objSerializer.Serialize(objStream, objSettings)
        End Using
    End Sub

End Class
