Imports System.IO

Module modFileDirectoryName
    Public Function CleanFileDirectoryName(ByVal strIn As String) As String
        'strIn: File or directory name without path
        Try ' Replace invalid characters with empty strings.
            Return System.Text.RegularExpressions.Regex.Replace(strIn, "[^\w\.-]", "")
        Catch
            Return String.Empty
        End Try
    End Function

End Module
