' Keeps the program's settings in Settings.xml, inside a QuabeNor subfolder of the common
' application data folder, read and written through SettingsManager. When that folder or file is
' missing, the readers call RegOLDDatenlesen and then retry. RegOLDDatenlesen copies the old
' values from the SOFTWARE\QuabeNor key under LocalMachine into a new Settings object and saves
' it. RegDatenschreiben changes only the two server fields, and GetProxydaten loads the proxy
' values into the strSYSProxy variables. Errors are caught throughout: readers then return an
' empty string, and the writer reports the exception text.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Module modGetSetRegistryLocalServer


    Public Structure DBPfadeDetail
        Dim strLocalServerDB As String
        Dim strMeldung As String
    End Structure


    ''' <summary>
    ''' Returns the saved local server name. It returns an empty string when neither the settings
    ''' file nor the registry key yields one, or when loading fails.
    ''' </summary>
    Function RegDatenlesen() As String
        ''Daten aus Registry abrufen ist das Programm zum ersten Mal gestartet?
        ''Aus Registry.
        Dim oSet As SettingsManager
        Dim CDir, FileMe As String
        RegDatenlesen = ""
        Try
            oSet = New SettingsManager
            CDir = oSet.GetSpecialFolder("CommonApplicationData")
            FileMe = CDir & "\QuabeNor\" & "Settings.xml"

' This is the retry point after a migration. RegOLDDatenlesen returns True only after Save
' returns, having created the folder if needed, so the second pass is expected to take the Load
' branch.
Einaus:
            If Dir$(CDir & "\QuabeNor", FileAttribute.Directory) <> "" Then
                If System.IO.File.Exists(FileMe) Then
                    Dim er As New Settings
                    er = oSet.Load(FileMe)
                    RegDatenlesen = er.ServerDBParameter.LocalServer
                Else
                    If RegOLDDatenlesen() = True Then
                        GoTo Einaus
                    Else
                        RegDatenlesen = ""
                    End If
                End If
            Else
                If RegOLDDatenlesen() = True Then
                    GoTo Einaus
                Else
                    RegDatenlesen = ""
                End If
            End If

        Catch ex As Exception
            ' Any failure, including a file SettingsManager cannot load, yields an empty string.
            RegDatenlesen = ""
        Finally

        End Try


    End Function
    ''' <summary>
    ''' Returns True only when the registry key exists and the copied settings were saved; a missing
    ''' key or any exception leaves False.
    ''' </summary>
    Function RegOLDDatenlesen() As Boolean
        Dim oSubKey As Microsoft.Win32.RegistryKey
        RegOLDDatenlesen = False
        Try
            ''Daten aus Registry abrufen ist das Programm zum ersten Mal gestartet?
            ''Aus Registry.
            oSubKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\\QuabeNor", False)
            ' The key is opened read-only; when it is absent nothing is migrated, and the caller's
            ' retry ends with an empty result.
            If Not oSubKey Is Nothing Then
                Try
                    Dim oSet As SettingsManager
                    Dim CDir, CDirUnd As String
                    oSet = New SettingsManager
                    CDir = oSet.GetSpecialFolder("CommonApplicationData")
                    CDirUnd = CDir & "\QuabeNor\" & "Settings.xml"

                    ' The folder must exist before Save writes into it.
                    If Dir$(CDir & "\QuabeNor", FileAttribute.Directory) = "" Then
                        MkDir(CDir & "\QuabeNor")
                    End If

                    ' Each field is first set to an empty string so that a value missing from the
                    ' registry is saved as empty. GetValue is then called twice per name, once to
                    ' test and once to read.
                    Dim er As New Settings
                    ''
                    ''DBParameter
                    ''
                    er.DBParameter.LastDB = ""
                    er.DBParameter.LocalDB = ""
                    er.DBParameter.ServerDB = ""

                    er.DBParameter.ServerDBLast = ""
                    er.DBParameter.OfflineDB = ""

                    If Not oSubKey.GetValue("LastDB") Is Nothing Then
                        er.DBParameter.LastDB = oSubKey.GetValue("LastDB").ToString
                    End If
                    If Not oSubKey.GetValue("LocalDB") Is Nothing Then
                        er.DBParameter.LocalDB = oSubKey.GetValue("LocalDB").ToString
                    End If
                    If Not oSubKey.GetValue("ServerDB") Is Nothing Then
                        er.DBParameter.ServerDB = oSubKey.GetValue("ServerDB").ToString
                    End If
                    If Not oSubKey.GetValue("ServerDBLast") Is Nothing Then
                        er.DBParameter.ServerDBLast = oSubKey.GetValue("ServerDBLast").ToString
                    End If
                    If Not oSubKey.GetValue("OfflineDB") Is Nothing Then
                        er.DBParameter.OfflineDB = oSubKey.GetValue("OfflineDB").ToString
                    End If
                    ''
                    ''PROXY
                    ''
                    er.PROXYParameter.ProxyServer = ""
                    er.PROXYParameter.ProxyUser = ""
                    er.PROXYParameter.ProxyPassword = ""
                    er.PROXYParameter.ProxyDomain = ""
                    ' ProxyAuthType has no registry counterpart here and is saved as 0.
                    er.PROXYParameter.ProxyAuthType = 0
                    If Not oSubKey.GetValue("ProxyServer") Is Nothing Then
                        er.PROXYParameter.ProxyServer = oSubKey.GetValue("ProxyServer").ToString
                    End If
                    If Not oSubKey.GetValue("ProxyUser") Is Nothing Then
                        er.PROXYParameter.ProxyUser = oSubKey.GetValue("ProxyUser").ToString
                    End If
                    If Not oSubKey.GetValue("ProxyPassword") Is Nothing Then
                        ' The password is copied as stored; GetProxydaten later decrypts it only
                        ' if it ends in the "||" marker.
                        er.PROXYParameter.ProxyPassword = oSubKey.GetValue("ProxyPassword").ToString
                    End If
                    If Not oSubKey.GetValue("ProxyDomain") Is Nothing Then
                        er.PROXYParameter.ProxyDomain = oSubKey.GetValue("ProxyDomain").ToString
                    End If
                    ''
                    ''ALLGEMEIN
                    ''
                    er.ALLGEMEIN.Start = ""
                    er.ALLGEMEIN.UpdateRemember = ""

                    If Not oSubKey.GetValue("Start") Is Nothing Then
                        er.ALLGEMEIN.Start = oSubKey.GetValue("Start").ToString
                    End If
                    If Not oSubKey.GetValue("UpdateRemember") Is Nothing Then
                        er.ALLGEMEIN.UpdateRemember = oSubKey.GetValue("UpdateRemember").ToString
                    End If

                    ''
                    ''ServerDBParameter
                    ''
                    er.ServerDBParameter.LocalServer = ""
                    er.ServerDBParameter.UpdateTime = ""

                    If Not oSubKey.GetValue("LocalServer") Is Nothing Then
                        er.ServerDBParameter.LocalServer = oSubKey.GetValue("LocalServer").ToString
                    End If
                    If Not oSubKey.GetValue("UpdateTime") Is Nothing Then
                        er.ServerDBParameter.UpdateTime = oSubKey.GetValue("UpdateTime").ToString
                    End If

                    ' Writes everything gathered above to the settings file; True is reported only
                    ' after this returns.
                    oSet.Save(er, CDirUnd)
                    RegOLDDatenlesen = True

                Catch ex As Exception
                End Try
                ' Close still runs when the inner block failed, because its Catch swallows the
                ' exception.
                oSubKey.Close()
            End If
        Catch ex As Exception
        Finally

        End Try


    End Function

    ''' <summary>
    ''' Does the same lookup and migration as RegDatenlesen but returns UpdateTime. A migration done
    ''' here also leaves the file in place for later RegDatenlesen calls.
    ''' </summary>
    Function RegDatenlesenUpdateTime() As String
        Dim oSet As SettingsManager
        Dim CDir, FileMe As String
        RegDatenlesenUpdateTime = ""
        Try
            oSet = New SettingsManager
            CDir = oSet.GetSpecialFolder("CommonApplicationData")
            FileMe = CDir & "\QuabeNor\" & "Settings.xml"

Einaus:
            If Dir$(CDir & "\QuabeNor", FileAttribute.Directory) <> "" Then
                If System.IO.File.Exists(FileMe) Then
                    Dim er As New Settings
                    er = oSet.Load(FileMe)
                    RegDatenlesenUpdateTime = er.ServerDBParameter.UpdateTime
                Else
                    If RegOLDDatenlesen() = True Then
                        GoTo Einaus
                    Else
                        RegDatenlesenUpdateTime = ""
                    End If
                End If
            Else
                If RegOLDDatenlesen() = True Then
                    GoTo Einaus
                Else
                    RegDatenlesenUpdateTime = ""
                End If
            End If

        Catch ex As Exception
            RegDatenlesenUpdateTime = ""
        Finally

        End Try

    End Function
    ''' <summary>
    ''' Returns True once the file is saved. On failure it returns False and puts the exception type
    ''' and message into strMeldung, which is cleared first so that a success leaves it empty.
    ''' </summary>
    Public Function RegDatenschreiben(ByVal strLocalServerDB As String, _
                                ByVal strUpdateTime As String, _
                                ByRef strMeldung As String) As Boolean

        ''Daten in Registry schreiben.
        RegDatenschreiben = False
        strMeldung = ""
        Try
            Dim oSet As SettingsManager
            Dim CDir, CDirUnd As String
            oSet = New SettingsManager
            CDir = oSet.GetSpecialFolder("CommonApplicationData")
            CDirUnd = CDir & "\QuabeNor\" & "Settings.xml"


            If Dir$(CDir & "\QuabeNor", FileAttribute.Directory) = "" Then
                MkDir(CDir & "\QuabeNor")
            End If

            ' Unlike the readers, this does not consult the registry: without an existing file, a
            ' new Settings object supplies all other sections.
            Dim er As New Settings

            ' Loading first keeps the database, proxy and general sections already in the file, so
            ' only the two server fields are overwritten.
            If System.IO.File.Exists(CDirUnd) Then
                er = oSet.Load(CDirUnd)
            End If

            er.ServerDBParameter.LocalServer = strLocalServerDB
            er.ServerDBParameter.UpdateTime = strUpdateTime

            oSet.Save(er, CDirUnd)

            RegDatenschreiben = True

        Catch ex As Exception
            strMeldung = ex.GetType.ToString & " " & ex.Message

        Finally

        End Try

    End Function
    ''' <summary>
    ''' Fills the strSYSProxy variables from the settings file without migrating from the registry.
    ''' Any exception stops the copy partway and is swallowed.
    ''' </summary>
    Public Sub GetProxydaten()
        ''Proxydaten Reg lesen
        Try
            Dim oSet As SettingsManager
            Dim CDir, CDirUnd As String
            oSet = New SettingsManager
            CDir = oSet.GetSpecialFolder("CommonApplicationData")
            CDirUnd = CDir & "\QuabeNor\" & "Settings.xml"

            ' Four values are cleared first so that a missing folder or file leaves them empty.
            ' strSYSProxyAuthType is not cleared and keeps its earlier value in that case.
            strSYSProxyServer = ""
            strSYSProxyUser = ""
            strSYSProxyPassword = ""
            strSYSProxyDomain = ""
            If Dir$(CDir & "\QuabeNor", FileAttribute.Directory) <> "" Then
                If System.IO.File.Exists(CDirUnd) Then
                    Dim er As New Settings
                    Dim strCrypt As String
                    strCrypt = ""
                    er = oSet.Load(CDirUnd)
                    strSYSProxyServer = er.PROXYParameter.ProxyServer
                    strSYSProxyUser = er.PROXYParameter.ProxyUser
                    strSYSProxyPassword = er.PROXYParameter.ProxyPassword
                    ' An empty password is not passed to strDecrypt; a non-empty one without the
                    ' trailing "||" comes back unchanged.
                    If strSYSProxyPassword <> "" Then
                        strSYSProxyPassword = strDecrypt(strSYSProxyPassword)
                    End If
                    strSYSProxyDomain = er.PROXYParameter.ProxyDomain
                    strSYSProxyAuthType = er.PROXYParameter.ProxyAuthType
                End If
            End If
        Catch ex As Exception

        Finally

        End Try
    End Sub
End Module
