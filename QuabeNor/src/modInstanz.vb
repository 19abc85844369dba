' Detects a second running copy of the program by counting processes that share the current
' executable's name.
Imports System.IO

Module modInstanz

    Public Function MehrfachStart() As Boolean
        Dim strModuleFileName As String
        Dim strProgrammName As String
        Dim aclProc() As Process
        MehrfachStart = False
        strModuleFileName = Process.GetCurrentProcess.MainModule.ModuleName

        strProgrammName = Path.GetFileNameWithoutExtension(strModuleFileName)

        Try
            aclProc = Process.GetProcessesByName(strProgrammName)
            ' The current process is itself in the list, so more than one entry means another copy
            ' is running; an exception yields False.
            If aclProc.Length > 1 Then
                MehrfachStart = True
            End If
        Catch ex As Exception
            MehrfachStart = False
        End Try
    End Function

End Module
