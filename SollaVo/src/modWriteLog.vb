''' <summary>
''' WriteLog opens strPfad with FileMode.Create, which creates the file or truncates an existing
''' one, writes strText, flushes it and returns True. Any exception, such as a bad path or denied
''' access, makes it return False.
''' </summary>
Module modWriteLog
    Public Function WriteLog(ByVal strText As String, ByVal strPfad As String) As Boolean
        Try
            Using objStream As New System.IO.FileStream(strPfad, System.IO.FileMode.Create)
                Dim objStreamLog As New System.IO.StreamWriter(objStream)
                objStreamLog.Write(strText)
                objStreamLog.Flush()
                objStream.Close()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
