' Stand-in for O2S.Components.PDFView4NET.Annotations.PDFLinkAnnotation: a link on a page with
' its action (read by PdfPig), handed to PDFPageView.BeforeLinkExecute.
Namespace O2S.Components.PDFView4NET.Annotations

    Public Class PDFLinkAnnotation
        Private objAktion As Actions.PDFAction

        Friend Sub New(ByVal objLinkAktion As Actions.PDFAction)
            objAktion = objLinkAktion
        End Sub

        Public ReadOnly Property Action As Actions.PDFAction
            Get
                Return objAktion
            End Get
        End Property
    End Class

End Namespace
