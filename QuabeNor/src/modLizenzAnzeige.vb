''' <summary>
''' Masks a license key for display and keeps only its first and last five characters.
''' </summary>
Module modLizenzAnzeige

    Public Function MakeLizenzAnzeigeMask(ByVal strKey As String) As String
        Dim strReturn As String = ""

        Dim strA As String
        Dim strB As String
        Dim strC As String
        Dim strD As String
        Dim strE As String
        Dim strF As String

        ' Only 29- and 35-character keys are masked, and the mask keeps the original length; any
        ' other length returns an empty string.
        Select Case strKey.ToString.Length

            Case 29
                strA = strKey.Substring(0, 5)
                strE = "-*****-*****-*****-"
                strB = strKey.Substring(24, 5)
                strReturn = strA + strE + strB

            Case 35
                strC = strKey.Substring(0, 5)
                strF = "-*****-*****-*****-*****-"
                strD = strKey.Substring(30, 5)
                strReturn = strC + strF + strD

        End Select

        MakeLizenzAnzeigeMask = strReturn

    End Function

End Module
