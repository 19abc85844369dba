Imports Microsoft.Win32

Module modOpenFile

    ''' <summary>
    ''' Looks up the open command for the extension under HKEY_CLASSES_ROOT and starts it with the
    ''' quoted file. A missing key or value ends silently.
    ''' </summary>
    Public Sub MakeFileOpen(ByVal strFile As String)
        Dim varPunkt As Integer
        Dim RegAll As RegistryKey
        Dim RegKey As RegistryKey
        Dim strKey As String
        Dim strPath As String
        Dim strEndung As String

        If strFile = "" Then Exit Sub

        ' Without a dot InStrRev gives 0 and Mid throws, so a file without an extension does
        ' nothing.
        varPunkt = InStrRev(strFile, ".")

        'Punkt ermitteln und von rechts den Punkt mitsamt Endung zurückgeben
        Try
            strEndung = Mid(strFile, varPunkt)
        Catch
            Exit Sub
        End Try

        'ClassesRoot öffnen des Users, also der Registry HKEY_CLASSES_ROOT
        RegAll = Registry.ClassesRoot

        'Key für die Dateiendung öffnen, [HKEY_CLASSES_ROOT\.doc]
        Try
            RegKey = RegAll.OpenSubKey(strEndung)
            'Standard Key auslesen, also über den Ordner.
            strKey = RegKey.GetValue(Nothing)
            RegKey.Close()
        Catch
            Exit Sub
        End Try

        'Den Namen des ausführenden Programmes ermitteln, Shell-Befehl
        Try
            RegKey = RegAll.OpenSubKey(strKey & "\shell\open\command")
            strPath = RegKey.GetValue(Nothing)
            RegKey.Close()
        Catch
            Exit Sub
        End Try

        'Argumente löschen.
        varPunkt = InStr(1, strPath, "%1")
        If varPunkt > 0 Then
            strPath = strPath.Substring(0, varPunkt - 1)
            strPath = Replace(strPath, """", "")
            strPath = """" & Trim(strPath) & """ "
        End If

        'Ausführen
        strPath = strPath & " " & """" & strFile & """"
        ' Returns at once without waiting for the started program.
        Shell(strPath, AppWinStyle.NormalFocus, False)

    End Sub

End Module
