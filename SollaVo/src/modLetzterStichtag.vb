' Maps a date to the 1 March or 1 September cutoff that comes one step before the latest such day
' on or before it. For example, 15 May 2010 gives 1 September 2009.
Option Strict On
Option Explicit On 

Module modLetzterStichtag

    Public Function GetLetzterStichtag(ByVal datStichtag As Date) As Date
        Dim strJahr As String
        Dim datLetzterStichtag As Date
        Dim datStichtag1 As Date
        Dim datStichtag2 As Date

        ' The new DateTimeFormatInfo is culture-independent, so the year and the parsed "yyyyMMdd"
        ' strings use Gregorian digits whatever the machine's culture.
        strJahr = datStichtag.ToString("yyyy", New System.Globalization.DateTimeFormatInfo)
        datStichtag1 = Date.ParseExact(strJahr & "0301", "yyyyMMdd", New System.Globalization.DateTimeFormatInfo)
        datStichtag2 = Date.ParseExact(strJahr & "0901", "yyyyMMdd", New System.Globalization.DateTimeFormatInfo)
        ' A date exactly on 1 March fails this test and falls to the next branch. For example, 1
        ' March 2010 yields 1 September 2009, and 10 January 2010 yields 1 March 2009.
        If datStichtag < datStichtag1 Then
            datLetzterStichtag = DateAdd(DateInterval.Year, -1, datStichtag1)
        ElseIf datStichtag < datStichtag2 Then
            datLetzterStichtag = DateAdd(DateInterval.Year, -1, datStichtag2)
        Else
            datLetzterStichtag = datStichtag1
        End If

        Return datLetzterStichtag

    End Function

End Module
