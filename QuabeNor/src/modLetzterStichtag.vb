''' <summary>
''' Maps a date to the previous half-yearly cutoff, which is either 1 March or 1 September at
''' 23:59:59.
''' </summary>
Module modLetzterStichtag

    Public Function GetLetzterStichtag(ByVal datStichtag As Date) As Date
        Dim strJahr As String
        Dim datStichtagJanuar As Date
        Dim datStichtagJuli As Date

        strJahr = datStichtag.ToString("yyyy", New System.Globalization.DateTimeFormatInfo)

        datStichtagJanuar = Date.ParseExact(strJahr & "0301235959", "yyyyMMddHHmmss", New System.Globalization.DateTimeFormatInfo)
        datStichtagJuli = Date.ParseExact(strJahr & "0901235959", "yyyyMMddHHmmss", New System.Globalization.DateTimeFormatInfo)

        ' A date in May of year Y is past the March cutoff but before the September one, so the
        ' result is 1 September of Y minus 1. A date exactly at a cutoff counts as past it.
        If Date.Compare(datStichtag, datStichtagJanuar) < 0 Then
            Return DateAdd(DateInterval.Year, -1, datStichtagJanuar)
        Else
            If Date.Compare(datStichtag, datStichtagJuli) < 0 Then
                Return DateAdd(DateInterval.Year, -1, datStichtagJuli)
            Else
                Return datStichtagJanuar
            End If
        End If

    End Function

End Module
