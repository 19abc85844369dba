' Stand-in for System.Management.ManagementObject (WMI), which throws NotImplementedException under
' Mono. Only Win32_LogicalDisk objects ("Win32_LogicalDisk='C:'" or
' "Win32_LogicalDisk.DeviceID='C:'") with their DriveType, computed from System.IO.DriveInfo in the
' Win32 numbering: 0 unknown, 1 no root directory, 2 removable, 3 fixed, 4 network, 5 CD-ROM, 6 RAM.
Imports System.IO

Namespace System.Management

    Public Class ManagementObject
        Private strPfad As String
        Private dicWerte As Dictionary(Of String, Object)

        Public Sub New(ByVal strObjektpfad As String)
            strPfad = strObjektpfad
        End Sub

        ''' <summary>Reads the object's properties (done on first use otherwise).</summary>
        Public Sub [Get]()
            Dim strSchluessel As String = Schluessel()
            Dim enmTyp As Integer = 1
            Dim objLaufwerk As DriveInfo = SucheLaufwerk(strSchluessel)
            If objLaufwerk IsNot Nothing Then
                Select Case objLaufwerk.DriveType
                    Case IO.DriveType.Removable : enmTyp = 2
                    Case IO.DriveType.Fixed : enmTyp = 3
                    Case IO.DriveType.Network : enmTyp = 4
                    Case IO.DriveType.CDRom : enmTyp = 5
                    Case IO.DriveType.Ram : enmTyp = 6
                    Case IO.DriveType.NoRootDirectory : enmTyp = 1
                    Case Else : enmTyp = 0
                End Select
            End If
            dicWerte = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            dicWerte("DeviceID") = strSchluessel
            dicWerte("DriveType") = CUInt(enmTyp)
        End Sub

        Default Public ReadOnly Property Item(ByVal strEigenschaft As String) As Object
            Get
                Return GetPropertyValue(strEigenschaft)
            End Get
        End Property

        Public Function GetPropertyValue(ByVal strEigenschaft As String) As Object
            If dicWerte Is Nothing Then [Get]()
            If Not dicWerte.ContainsKey(strEigenschaft) Then Throw New ArgumentException("Unbekannte Eigenschaft: " & strEigenschaft)
            Return dicWerte(strEigenschaft)
        End Function

        ''' <summary>The key of the path: "C:" from "Win32_LogicalDisk='C:'".</summary>
        Private Function Schluessel() As String
            Dim intGleich As Integer = strPfad.IndexOf("="c)
            If Not strPfad.StartsWith("Win32_LogicalDisk", StringComparison.OrdinalIgnoreCase) Or intGleich < 0 Then
                Throw New NotSupportedException("Nur Win32_LogicalDisk wird unterstützt: " & strPfad)
            End If
            Return strPfad.Substring(intGleich + 1).Trim().Trim("'"c, """"c)
        End Function

        ''' <summary>
        ''' The drive whose root is the key ("C:" finds "C:\"), else the shortest root that starts with
        ''' it; Nothing when no drive fits.
        ''' </summary>
        Private Shared Function SucheLaufwerk(ByVal strSchluessel As String) As DriveInfo
            Dim strKern As String = strSchluessel.TrimEnd("\"c, "/"c)
            Dim objTreffer As DriveInfo = Nothing
            For Each objLaufwerk As DriveInfo In DriveInfo.GetDrives()
                Dim strWurzel As String = objLaufwerk.Name
                If strWurzel = strSchluessel OrElse (strKern <> "" AndAlso String.Equals(strWurzel.TrimEnd("\"c, "/"c), strKern, StringComparison.OrdinalIgnoreCase)) Then Return objLaufwerk
                If strWurzel.StartsWith(strSchluessel, StringComparison.OrdinalIgnoreCase) AndAlso (objTreffer Is Nothing OrElse strWurzel.Length < objTreffer.Name.Length) Then objTreffer = objLaufwerk
            Next
            Return objTreffer
        End Function

    End Class

End Namespace
