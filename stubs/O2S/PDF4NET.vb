' Stand-in for O2S.Components.PDF4NET (PDFDocument, its pages, PDFVersion) and
' O2S.Components.PDF4NET.Security (PDFSecurityManager, EncryptionKeySize): the reader's encrypted
' "save as PDF" / "save current page" copies. Handed on to PDFsharp: the document is read from the
' stream, pages are imported, and Save writes it encrypted with the owner password and the
' permissions set on the security manager.
Imports System.IO
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Namespace O2S.Components.PDF4NET

    Public Enum PDFVersion
        Version14 = 14
        Version15 = 15
        Version16 = 16
        Version17 = 17
    End Enum

    Public Class PDFDocument
        Implements IDisposable

        Private bytQuelle As Byte()
        Private objDokument As PdfSharp.Pdf.PdfDocument
        Private objImport As PdfSharp.Pdf.PdfDocument
        Private objSeiten As PDFPageCollection

        ''' <summary>A new, empty document.</summary>
        Public Sub New()
            objDokument = New PdfSharp.Pdf.PdfDocument
            objSeiten = New PDFPageCollection(Me)
        End Sub

        ''' <summary>The (unencrypted) document in the stream, e.g. from the viewer's Save.</summary>
        Public Sub New(ByVal objStream As Stream)
            Dim objSpeicher As New MemoryStream
            objStream.Position = 0
            objStream.CopyTo(objSpeicher)
            bytQuelle = objSpeicher.ToArray
            objDokument = PdfReader.Open(New MemoryStream(bytQuelle), PdfDocumentOpenMode.Modify)
            objSeiten = New PDFPageCollection(Me)
        End Sub

        ''' <summary>Licence number of the vendor's library: kept, not used.</summary>
        Public Property SerialNumber As String

        Public Property PDFVersion As PDFVersion
            Get
                Return CType(objDokument.Version, PDFVersion)
            End Get
            Set(ByVal value As PDFVersion)
                objDokument.Version = CInt(value)
            End Set
        End Property

        Public Property SecurityManager As Security.PDFSecurityManager

        Public ReadOnly Property Pages As PDFPageCollection
            Get
                Return objSeiten
            End Get
        End Property

        Friend ReadOnly Property Dokument As PdfSharp.Pdf.PdfDocument
            Get
                Return objDokument
            End Get
        End Property

        ''' <summary>Page count; a document read from a stream counts its pages even after Save.</summary>
        Friend ReadOnly Property Seitenanzahl As Integer
            Get
                If bytQuelle IsNot Nothing Then Return ImportDokument.PageCount
                Return objDokument.PageCount
            End Get
        End Property

        ''' <summary>The same document opened for importing its pages into another one.</summary>
        Friend Function ImportDokument() As PdfSharp.Pdf.PdfDocument
            If objImport Is Nothing Then
                If bytQuelle Is Nothing Then Throw New InvalidOperationException("Seiten eines neuen Dokuments können nicht übernommen werden.")
                objImport = PdfReader.Open(New MemoryStream(bytQuelle), PdfDocumentOpenMode.Import)
            End If
            Return objImport
        End Function

        ''' <summary>Writes the document, encrypted when a security manager with an owner password is set.</summary>
        Public Sub Save(ByVal strDatei As String)
            If SecurityManager IsNot Nothing Then SecurityManager.Anwenden(objDokument)
            objDokument.Save(strDatei)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If objDokument IsNot Nothing Then objDokument.Dispose()
            If objImport IsNot Nothing Then objImport.Dispose()
            objDokument = Nothing
            objImport = Nothing
        End Sub
    End Class

    ''' <summary>Pages of a PDF4NET document; the index is 0-based.</summary>
    Public Class PDFPageCollection
        Private objBesitzer As PDFDocument

        Friend Sub New(ByVal objDok As PDFDocument)
            objBesitzer = objDok
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return objBesitzer.Seitenanzahl
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal intIndex As Integer) As PDFPage
            Get
                If intIndex < 0 Or intIndex >= Count Then Throw New ArgumentOutOfRangeException("intIndex")
                Return New PDFPage(objBesitzer, intIndex)
            End Get
        End Property

        ''' <summary>Copies the page (of this or another PDF4NET document) to the end of this document.</summary>
        Public Sub Add(ByVal objSeite As PDFPage)
            objBesitzer.Dokument.AddPage(objSeite.Besitzer.ImportDokument.Pages(objSeite.Index))
        End Sub
    End Class

    Public Class PDFPage
        Friend ReadOnly Besitzer As PDFDocument
        Friend ReadOnly Index As Integer

        Friend Sub New(ByVal objDok As PDFDocument, ByVal intIndex As Integer)
            Besitzer = objDok
            Index = intIndex
        End Sub
    End Class

End Namespace

Namespace O2S.Components.PDF4NET.Security

    Public Enum EncryptionKeySize
        Use40BitKey = 0
        Use128BitKey = 1
    End Enum

    ''' <summary>Encryption settings of a PDF4NET document; all permissions are granted until denied.</summary>
    Public Class PDFSecurityManager
        Public Property KeySize As EncryptionKeySize = EncryptionKeySize.Use128BitKey
        Public Property OwnerPassword As Byte()
        Public Property AllowPrint As Boolean = True
        Public Property FullQualityPrint As Boolean = True
        Public Property AllowModifyDocument As Boolean = True
        Public Property AllowExtractContent As Boolean = True
        Public Property AllowInteractiveEdit As Boolean = True
        Public Property AllowFormsFill As Boolean = True
        ''' <summary>Kept only: PDFsharp 6 has no setting for it (PDF 2.0 treats the bit as always set).</summary>
        Public Property AllowAccessibilityExtractContent As Boolean = True
        Public Property AllowAssembleDocument As Boolean = True

        Friend Sub Anwenden(ByVal objDokument As PdfSharp.Pdf.PdfDocument)
            If OwnerPassword Is Nothing OrElse OwnerPassword.Length = 0 Then Exit Sub
            With objDokument.SecuritySettings
                .OwnerPassword = System.Text.Encoding.ASCII.GetString(OwnerPassword)
                .PermitPrint = AllowPrint
                .PermitFullQualityPrint = FullQualityPrint
                .PermitModifyDocument = AllowModifyDocument
                .PermitExtractContent = AllowExtractContent
                .PermitAnnotations = AllowInteractiveEdit
                .PermitFormsFill = AllowFormsFill
                .PermitAssembleDocument = AllowAssembleDocument
            End With
            If KeySize = EncryptionKeySize.Use40BitKey Then
                objDokument.SecurityHandler.SetEncryption(PdfSharp.Pdf.Security.PdfDefaultEncryption.V2With40Bits)
            Else
                objDokument.SecurityHandler.SetEncryptionToV2With128Bits()
            End If
        End Sub
    End Class

End Namespace
