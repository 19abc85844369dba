' Stand-in for O2S.Components.PDFView4NET.Printing (PDFPrintSettings, PageScaling): the printer
' settings of a WinForms PrintDialog for PDFDocument.Print.
Namespace O2S.Components.PDFView4NET.Printing

    Public Enum PageScaling
        None
        FitToPrinterMargins
    End Enum

    Public Class PDFPrintSettings
        Public Sub New(ByVal objDruckereinstellungen As System.Drawing.Printing.PrinterSettings)
            PrinterSettings = objDruckereinstellungen
        End Sub

        Public Property PrinterSettings As System.Drawing.Printing.PrinterSettings
        Public Property PageScaling As PageScaling = PageScaling.FitToPrinterMargins
    End Class

End Namespace
