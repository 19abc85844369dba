' Formats a byte count as readable text with a unit suffix; any error leaves the preset default
' text.
Option Strict Off
Option Explicit On

Module modFilesize
    ''' <summary>
    ''' Divides by 1024 up to three times and stops at the first value not above 1024. The test is
    ''' strictly greater, so 1024 stays in bytes, while 1536 becomes 1.5 with the kB suffix.
    ''' </summary>
    Public Function GetFileSize(ByVal intFilesize As Long) As String
        Dim dblBytes As Double
        GetFileSize = "0 kb"
        Try
            dblBytes = CDbl(intFilesize)
            If dblBytes > 1024 Then
                dblBytes = dblBytes / 1024
            Else
                GetFileSize = Format(dblBytes, "#0.00 Byte")
                Exit Function
            End If
            If dblBytes > 1024 Then
                dblBytes = dblBytes / 1024
            Else
                GetFileSize = Format(dblBytes, "#0.00 kB")
                Exit Function
            End If
            If dblBytes > 1024 Then
                dblBytes = dblBytes / 1024
            Else
                GetFileSize = Format(dblBytes, "#0.00 MB")
                Exit Function
            End If
            GetFileSize = Format(dblBytes, "#0.00 GB")
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Uses only two units: values above 1024 are shown in kB, rounded to whole numbers with digit
    ''' grouping, for example 2048 as 2 kB.
    ''' </summary>
    Public Function GetFileSizeKB(ByVal intFilesize As Long) As String
        Dim dblBytes As Double
        GetFileSizeKB = "0 kB"
        Try
            dblBytes = CDbl(intFilesize)
            If dblBytes > 1024 Then
                dblBytes = dblBytes / 1024
                GetFileSizeKB = FormatNumber(dblBytes, 0, TriState.True, TriState.True, TriState.True) & " kB"
                Exit Function
            End If
            GetFileSizeKB = FormatNumber(dblBytes, 0, TriState.True, TriState.True, TriState.True) & " Byte"
        Catch ex As Exception

        End Try
    End Function

End Module
