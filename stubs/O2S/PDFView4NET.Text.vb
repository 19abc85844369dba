' Stand-in for O2S.Components.PDFView4NET.Text (PDFHighlightSearchResultsMode, PDFTextSelection).
Namespace O2S.Components.PDFView4NET.Text

    Public Enum PDFHighlightSearchResultsMode
        AllResults
    End Enum

    ''' <summary>The text selected in a PDFPageView.</summary>
    Public Class PDFTextSelection
        Private strAuswahl As String

        Friend Sub New(ByVal strText As String)
            strAuswahl = If(strText, "")
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return strAuswahl
            End Get
        End Property
    End Class

End Namespace
