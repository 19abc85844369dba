' Converts text to and from Base64, using Encoding.Default for the bytes, so characters that
' encoding cannot represent do not survive the round trip.
Option Strict Off
Option Explicit On

Imports System.Text

Module modBase64

    Function ToBase64(ByVal sText As String) As String

        Dim bytAU() As Byte
        Dim strBase64 As String

        bytAU = System.Text.Encoding.Default.GetBytes(sText)

        strBase64 = Convert.ToBase64String(bytAU)

        Return strBase64

    End Function

    Function FromBase64(ByVal sText As String) As String

        Dim bytAU() As Byte
        Dim strBase64 As String

        ' Invalid Base64 input throws here and is not caught.
        bytAU = Convert.FromBase64String(sText)

        strBase64 = System.Text.Encoding.Default.GetString(bytAU)

        Return strBase64

    End Function
End Module
