Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Reflection

''' <summary>
''' Lädt als Ressource eingebettete Assemblies (Fremd-DLLs) beim Programmstart in den Speicher und
''' gibt sie in AppDomain.AssemblyResolve heraus (My.MyApplication). Eine Ressource, die nicht
''' eingebettet ist, wird übergangen; die Assembly wird dann wie üblich neben dem Programm gesucht.
''' </summary>
Public Class EmbeddedAssembly

    ''' <summary>
    ''' Geladene Assemblies nach ihrem vollen Namen.
    ''' </summary>
    Private Shared dicAssemblies As New Dictionary(Of String, Assembly)

    ''' <summary>
    ''' Lädt die Ressource strResourceName (z. B. "QuabeNor.C1.C1Pdf.4.dll") des Programms als
    ''' Assembly. strFileName ist der Dateiname der DLL; er dient nur der Fehlermeldung.
    ''' </summary>
    Public Shared Sub Load(ByVal strResourceName As String, ByVal strFileName As String)
        Dim objAssembly As Assembly = GetType(EmbeddedAssembly).Assembly

        Using objStream As Stream = objAssembly.GetManifestResourceStream(strResourceName)
            ' Nicht eingebettet: nichts zu tun.
            If objStream Is Nothing Then Exit Sub

            Dim arrDaten(CInt(objStream.Length) - 1) As Byte
            Dim intGelesen As Integer = 0
            Do While intGelesen < arrDaten.Length
                Dim intAnzahl As Integer = objStream.Read(arrDaten, intGelesen, arrDaten.Length - intGelesen)
                If intAnzahl <= 0 Then Exit Do
                intGelesen += intAnzahl
            Loop

            Try
                Dim objGeladen As Assembly = Assembly.Load(arrDaten)
                SyncLock dicAssemblies
                    dicAssemblies(objGeladen.FullName) = objGeladen
                End SyncLock
            Catch ex As Exception
                MsgBox("Die Programmbibliothek " & strFileName & " konnte nicht geladen werden:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Die geladene Assembly mit diesem vollen Namen, sonst Nothing.
    ''' </summary>
    Public Shared Function GetAssembly(ByVal strFullName As String) As Assembly
        SyncLock dicAssemblies
            If dicAssemblies.ContainsKey(strFullName) Then
                Return dicAssemblies(strFullName)
            End If
        End SyncLock
        Return Nothing
    End Function

End Class
