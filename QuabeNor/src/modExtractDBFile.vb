''' <summary>
''' Writes one of four embedded resources, chosen by name, to a file at strPath after deleting any
''' existing file there. Each case copies the resource bytes through a MemoryStream into a new
''' FileStream, and the cases differ only in which resource they read.
''' </summary>
Module modExtractDBFile
    ''' <summary>
    ''' Returns True once a known resource is written. An unknown name or any exception returns
    ''' False.
    ''' </summary>
    Public Function MakeExtractDB(ByVal strResourceName As String, ByVal strPath As String, ByVal strFilename As String) As Boolean
        Dim blnRet As Boolean = False

        Try
            ' The old file is deleted before the name is checked, so an unknown name still leaves
            ' no file at the target path.
            If System.IO.File.Exists(System.IO.Path.Combine(strPath, strFilename)) = True Then
                System.IO.File.Delete(System.IO.Path.Combine(strPath, strFilename))
            End If
            Select Case strResourceName
                Case "RENBEDOR3"
                    Using reader As New System.IO.MemoryStream(My.Resources.RENBEDOR3)
                        Dim strFullPath As String = System.IO.Path.Combine(strPath, strFilename)
                        Dim writer As New System.IO.FileStream(strFullPath, System.IO.FileMode.Create)
                        reader.WriteTo(writer)
                        writer.Close()
                        writer.Dispose()
                    End Using
                Case "FSVIG"
                    Using reader As New System.IO.MemoryStream(My.Resources.FSVIG)
                        Dim strFullPath As String = System.IO.Path.Combine(strPath, strFilename)
                        Dim writer As New System.IO.FileStream(strFullPath, System.IO.FileMode.Create)
                        reader.WriteTo(writer)
                        writer.Close()
                        writer.Dispose()
                    End Using

                Case "FSVIS"
                    Using reader As New System.IO.MemoryStream(My.Resources.FSVIS)
                        Dim strFullPath As String = System.IO.Path.Combine(strPath, strFilename)
                        Dim writer As New System.IO.FileStream(strFullPath, System.IO.FileMode.Create)
                        reader.WriteTo(writer)
                        writer.Close()
                        writer.Dispose()
                    End Using
                Case "FSVWB"
                    Using reader As New System.IO.MemoryStream(My.Resources.FSVWB)
                        Dim strFullPath As String = System.IO.Path.Combine(strPath, strFilename)
                        Dim writer As New System.IO.FileStream(strFullPath, System.IO.FileMode.Create)
                        reader.WriteTo(writer)
                        writer.Close()
                        writer.Dispose()
                    End Using
                Case Else
                    ' Leaves with blnRet still False.
                    Exit Function

            End Select


            If System.IO.File.Exists(System.IO.Path.Combine(strPath, strFilename)) = True Then
                blnRet = True
            End If
            ' Completing a case without an exception sets True on its own, whatever the Exists
            ' check above found.
            blnRet = True

        Catch ex As Exception
            ' Errors such as a locked file or a missing directory are shown in a message box
            ' captioned Info, and the function then returns False.
            MessageBox.Show(ex.Message, "Info")
        End Try

        Return blnRet

    End Function


End Module
