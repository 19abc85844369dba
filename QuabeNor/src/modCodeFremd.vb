Option Strict Off
Option Explicit On

Imports System.Runtime.CompilerServices
Imports System.Text

''' <summary>
''' Allgemeine Hilfsfunktionen für Zeichenketten.
''' </summary>
Module modCodeFremd

    ''' <summary>
    ''' Hebt im Text jedes Vorkommen des Suchbegriffs fett hervor ("&lt;b&gt;...&lt;/b&gt;"), für
    ''' die Textausschnitte der Suchergebnisseite. Die Schreibweise im Text bleibt erhalten; wie
    ''' verglichen wird, bestimmt comparison (z. B. OrdinalIgnoreCase). Ein leerer Suchbegriff
    ''' ändert nichts.
    ''' </summary>
    <Extension()>
    Public Function ReplaceZCHtmlBig(ByVal strText As String, ByVal strSuchen As String, ByVal comparison As StringComparison) As String
        If String.IsNullOrEmpty(strText) OrElse String.IsNullOrEmpty(strSuchen) Then
            Return strText
        End If

        Dim sbErgebnis As New StringBuilder
        Dim intStart As Integer = 0
        Dim intFund As Integer = strText.IndexOf(strSuchen, intStart, comparison)

        Do While intFund >= 0
            sbErgebnis.Append(strText, intStart, intFund - intStart)
            sbErgebnis.Append("<b>")
            sbErgebnis.Append(strText, intFund, strSuchen.Length)
            sbErgebnis.Append("</b>")
            intStart = intFund + strSuchen.Length
            intFund = strText.IndexOf(strSuchen, intStart, comparison)
        Loop
        sbErgebnis.Append(strText, intStart, strText.Length - intStart)

        Return sbErgebnis.ToString
    End Function

End Module
