Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports System.Security.Principal

Module modAccountRights

    <DllImport("libc", SetLastError:=True)> _
    Private Function chmod(ByVal strPfad As String, ByVal intModus As UInteger) As Integer
    End Function

    ''' <summary>
    ''' Gibt allen Benutzern volle Rechte auf einen Ordner (für gemeinsame Einstellungsdateien).
    ''' Unter Windows: eine Zugriffsregel für die Gruppe Benutzer, die an Unterordner und Dateien
    ''' weitergegeben wird. Unter Unix (Mono) gibt es keine Datei-ACLs (PlatformNotSupported):
    ''' dort bekommt der Ordner die Modusbits rwxrwxrwx; weitergeben lassen sich Modusbits nicht,
    ''' neue Dateien bekommen die Rechte ihres Erstellers (umask).
    ''' </summary>
    Public Sub SetAccountRights(ByVal strOrdner As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            If chmod(strOrdner, &O777) <> 0 Then
                Throw New IOException("Die Rechte für " & strOrdner & " konnten nicht gesetzt werden (Fehler " & Marshal.GetLastWin32Error() & ").")
            End If
        Else
            Dim objSicherheit As DirectorySecurity = Directory.GetAccessControl(strOrdner)
            objSicherheit.AddAccessRule(New FileSystemAccessRule(New SecurityIdentifier(WellKnownSidType.BuiltinUsersSid, Nothing), _
                                                                 FileSystemRights.FullControl, _
                                                                 InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, _
                                                                 PropagationFlags.None, _
                                                                 AccessControlType.Allow))
            Directory.SetAccessControl(strOrdner, objSicherheit)
        End If
    End Sub

End Module
