' Stand-in for O2S.Components.PDFView4NET.PDFDocument (the viewer's document component) with its
' page and bookmark collections and the enums the designer sets. Reading (page count, page text,
' page size and rotation, links, bookmarks, password-protected files) is handed on to PdfPig;
' Save writes the document for PDF4NET's encrypted save (PDFsharp, when it has to be decrypted
' or turned). Printing lays out the page text through a WinForms PrintDocument.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports UglyToad.PdfPig
Imports UglyToad.PdfPig.Outline

Namespace O2S.Components.PDFView4NET

    Public Enum PDFPageLayout
        SinglePage
    End Enum

    Public Enum PDFPageMode
        UseNone
    End Enum

    ''' <summary>Page rotation in degrees, as the reader turns it (0, 90, 180, 270).</summary>
    Public Enum PDFPageRotation
        Rotate0 = 0
        Rotate90 = 90
        Rotate180 = 180
        Rotate270 = 270
    End Enum

    Public Class PDFDocument
        Inherits Component

        Private objPig As UglyToad.PdfPig.PdfDocument
        Private bytDaten As Byte()
        Private strDateipfad As String = ""
        Private strPasswort As String = ""
        Private objSeiten As New PDFPageCollection
        Private objLesezeichen As New PDFBookmarkCollection

        ''' <summary>Raised after a load (bolNeu) and after a page was turned, so the views show it anew.</summary>
        Friend Event Geaendert(ByVal bolNeu As Boolean)

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        ' Designer settings without effect on the stand-in.
        Public Property Metadata As Object
        Public Property PageLayout As PDFPageLayout
        Public Property PageMode As PDFPageMode

        ''' <summary>Password for the next load (user or owner password).</summary>
        Public Property Password As String
            Get
                Return strPasswort
            End Get
            Set(ByVal value As String)
                strPasswort = If(value, "")
            End Set
        End Property

        ''' <summary>Setting the path loads the file, with Password if one was set before.</summary>
        Public Property FilePath As String
            Get
                Return strDateipfad
            End Get
            Set(ByVal value As String)
                Load(value, strPasswort)
            End Set
        End Property

        Public Sub Load(ByVal strPfad As String)
            Load(strPfad, strPasswort)
        End Sub

        Public Sub Load(ByVal strPfad As String, ByVal strKennwort As String)
            Dim bytInhalt As Byte() = File.ReadAllBytes(strPfad)
            Laden(bytInhalt, strKennwort)
            strDateipfad = strPfad
        End Sub

        Public Sub Load(ByVal objStream As Stream)
            Load(objStream, strPasswort)
        End Sub

        Public Sub Load(ByVal objStream As Stream, ByVal strKennwort As String)
            Dim objSpeicher As New MemoryStream
            objStream.CopyTo(objSpeicher)
            Laden(objSpeicher.ToArray, strKennwort)
            strDateipfad = ""
        End Sub

        Private Sub Laden(ByVal bytInhalt As Byte(), ByVal strKennwort As String)
            Dim objOptionen As New ParsingOptions
            If strKennwort <> "" Then objOptionen.Password = strKennwort
            ' Opens first, so a wrong password leaves the loaded document as it was.
            Dim objNeu As UglyToad.PdfPig.PdfDocument = UglyToad.PdfPig.PdfDocument.Open(bytInhalt, objOptionen)
            Schliessen()
            objPig = objNeu
            bytDaten = bytInhalt
            strPasswort = If(strKennwort, "")

            objSeiten = New PDFPageCollection
            For intSeite As Integer = 1 To objPig.NumberOfPages
                objSeiten.Hinzufuegen(New PDFPage(Me, intSeite))
            Next

            objLesezeichen = New PDFBookmarkCollection
            Dim objMarken As Bookmarks = Nothing
            If objPig.TryGetBookmarks(objMarken) Then
                For Each objKnoten As BookmarkNode In objMarken.Roots
                    objLesezeichen.Add(New PDFBookmark(objKnoten))
                Next
            End If
            RaiseEvent Geaendert(True)
        End Sub

        Private Sub Schliessen()
            If objPig IsNot Nothing Then
                objPig.Dispose()
                objPig = Nothing
            End If
        End Sub

        Public ReadOnly Property Pages As PDFPageCollection
            Get
                Return objSeiten
            End Get
        End Property

        Public ReadOnly Property Bookmarks As PDFBookmarkCollection
            Get
                Return objLesezeichen
            End Get
        End Property

        Friend ReadOnly Property PigDokument As UglyToad.PdfPig.PdfDocument
            Get
                Return objPig
            End Get
        End Property

        Friend Sub SeiteGeaendert()
            RaiseEvent Geaendert(False)
        End Sub

        ''' <summary>
        ''' Writes the document to the stream. An unprotected document without turned pages or renamed
        ''' bookmarks is written as it was loaded; otherwise PDFsharp copies its pages (opened with the
        ''' password), applies the rotations, writes the bookmarks as they are now and saves it
        ''' unencrypted, so PDF4NET's save can open it.
        ''' </summary>
        Public Sub Save(ByVal objStream As Stream)
            If bytDaten Is Nothing Then Throw New InvalidOperationException("Es ist kein Dokument geladen.")
            Dim bolGeaendert As Boolean = strPasswort <> ""
            For Each objSeite As PDFPage In objSeiten
                If objSeite.Gedreht Then bolGeaendert = True
            Next
            For Each objMarke As PDFBookmark In objLesezeichen
                If objMarke.Umbenannt Then bolGeaendert = True
            Next
            If Not bolGeaendert Then
                objStream.Write(bytDaten, 0, bytDaten.Length)
                Exit Sub
            End If

            Using objQuelle As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(New MemoryStream(bytDaten), strPasswort, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import),
                  objNeu As New PdfSharp.Pdf.PdfDocument
                objNeu.Version = objQuelle.Version
                For intIndex As Integer = 0 To objSeiten.Count - 1
                    Dim objSeite As PdfSharp.Pdf.PdfPage = objNeu.AddPage(objQuelle.Pages(intIndex))
                    If objSeiten(intIndex).Gedreht Then objSeite.Rotate = CInt(objSeiten(intIndex).Rotation)
                Next
                For Each objMarke As PDFBookmark In objLesezeichen
                    GliederungAnlegen(objNeu.Outlines, objMarke, objNeu)
                Next
                objNeu.Save(objStream, False)
            End Using
        End Sub

        Private Sub GliederungAnlegen(ByVal objGliederung As PdfSharp.Pdf.PdfOutlineCollection, ByVal objMarke As PDFBookmark, ByVal objNeu As PdfSharp.Pdf.PdfDocument)
            Dim intSeite As Integer = 0
            If TypeOf objMarke.Action Is Actions.PDFGoToAction Then intSeite = Math.Max(0, Math.Min(DirectCast(objMarke.Action, Actions.PDFGoToAction).Seite, objNeu.PageCount - 1))
            Dim objEintrag As PdfSharp.Pdf.PdfOutline = objGliederung.Add(objMarke.Title, objNeu.Pages(intSeite), False)
            For Each objKind As PDFBookmark In objMarke.Bookmarks
                GliederungAnlegen(objEintrag.Outlines, objKind, objNeu)
            Next
        End Sub

        ''' <summary>
        ''' Prints the page text through a WinForms PrintDocument on the printer and page range of the
        ''' settings (all pages unless the range is SomePages).
        ''' </summary>
        Public Sub Print(ByVal objEinstellungen As Printing.PDFPrintSettings)
            Using objDruck As PrintDocument = MakePrintDocument(objEinstellungen)
                objDruck.Print()
            End Using
        End Sub

        Friend Function MakePrintDocument(ByVal objEinstellungen As Printing.PDFPrintSettings) As PrintDocument
            Dim objDruck As New PrintDocument
            Dim intVon As Integer = 1
            Dim intBis As Integer = objSeiten.Count
            Dim intAktuell As Integer = 0
            If objEinstellungen IsNot Nothing AndAlso objEinstellungen.PrinterSettings IsNot Nothing Then
                objDruck.PrinterSettings = objEinstellungen.PrinterSettings
                If objEinstellungen.PrinterSettings.PrintRange = PrintRange.SomePages Then
                    intVon = Math.Max(1, objEinstellungen.PrinterSettings.FromPage)
                    intBis = Math.Min(objSeiten.Count, objEinstellungen.PrinterSettings.ToPage)
                End If
            End If
            objDruck.DocumentName = If(strDateipfad <> "", Path.GetFileName(strDateipfad), "PDF")
            Dim bolEinpassen As Boolean = objEinstellungen Is Nothing OrElse objEinstellungen.PageScaling = Printing.PageScaling.FitToPrinterMargins

            AddHandler objDruck.BeginPrint, Sub(sender As Object, e As PrintEventArgs)
                                                intAktuell = intVon
                                            End Sub
            AddHandler objDruck.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                               Dim objRahmen As Rectangle = If(bolEinpassen, e.MarginBounds, e.PageBounds)
                                               Dim strText As String = objSeiten(intAktuell - 1).Text
                                               ' The font shrinks until the page text fits the frame.
                                               Dim sngGroesse As Single = 10
                                               Dim objSchrift As New Font(FontFamily.GenericSansSerif, sngGroesse)
                                               Do While sngGroesse > 4 AndAlso e.Graphics.MeasureString(strText, objSchrift, objRahmen.Width).Height > objRahmen.Height - 20
                                                   objSchrift.Dispose()
                                                   sngGroesse -= 0.5F
                                                   objSchrift = New Font(FontFamily.GenericSansSerif, sngGroesse)
                                               Loop
                                               Using objKopf As New Font(FontFamily.GenericSansSerif, 8)
                                                   e.Graphics.DrawString("Seite " & intAktuell & " von " & objSeiten.Count, objKopf, Brushes.Gray, objRahmen.Left, objRahmen.Top)
                                               End Using
                                               e.Graphics.DrawString(strText, objSchrift, Brushes.Black, New RectangleF(objRahmen.Left, objRahmen.Top + 20, objRahmen.Width, objRahmen.Height - 20))
                                               objSchrift.Dispose()
                                               intAktuell += 1
                                               e.HasMorePages = intAktuell <= intBis
                                           End Sub
            Return objDruck
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Schliessen()
            MyBase.Dispose(disposing)
        End Sub

    End Class

    ''' <summary>The pages of a viewer document; the index is 0-based like PDFPageView.PageNumber.</summary>
    Public Class PDFPageCollection
        Implements IEnumerable(Of PDFPage)

        Private lstSeiten As New List(Of PDFPage)

        Friend Sub Hinzufuegen(ByVal objSeite As PDFPage)
            lstSeiten.Add(objSeite)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return lstSeiten.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal intIndex As Integer) As PDFPage
            Get
                Return lstSeiten(intIndex)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of PDFPage) Implements IEnumerable(Of PDFPage).GetEnumerator
            Return lstSeiten.GetEnumerator
        End Function

        Private Function GetEnumeratorAlt() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lstSeiten.GetEnumerator
        End Function
    End Class

    ''' <summary>One page: rotation (get/set) and, for the views, its text, size and links (read on first use).</summary>
    Public Class PDFPage
        Private objDokument As PDFDocument
        Private intNummer As Integer
        Private bolGelesen As Boolean
        Private strText As String
        Private lstLinks As List(Of Annotations.PDFLinkAnnotation)
        Private enmRotation As PDFPageRotation
        Private enmUrsprung As PDFPageRotation
        Private dblBreite, dblHoehe As Double

        Friend Sub New(ByVal objDok As PDFDocument, ByVal intSeitennummer As Integer)
            objDokument = objDok
            intNummer = intSeitennummer
        End Sub

        Private Sub Einlesen()
            If bolGelesen Then Exit Sub
            Dim objSeite As UglyToad.PdfPig.Content.Page = objDokument.PigDokument.GetPage(intNummer)
            dblBreite = objSeite.Width
            dblHoehe = objSeite.Height
            enmUrsprung = CType(((objSeite.Rotation.Value Mod 360) + 360) Mod 360, PDFPageRotation)
            enmRotation = enmUrsprung
            Try
                strText = UglyToad.PdfPig.DocumentLayoutAnalysis.TextExtractor.ContentOrderTextExtractor.GetText(objSeite, False)
            Catch ex As Exception
                strText = objSeite.Text
            End Try
            strText = strText.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            lstLinks = New List(Of Annotations.PDFLinkAnnotation)
            For Each objAnnotation As UglyToad.PdfPig.Annotations.Annotation In objSeite.GetAnnotations()
                If objAnnotation.Type = UglyToad.PdfPig.Annotations.AnnotationType.Link Then
                    Dim objAktion As Actions.PDFAction = Actions.PDFAction.AusPig(objAnnotation.Action)
                    If objAktion IsNot Nothing Then lstLinks.Add(New Annotations.PDFLinkAnnotation(objAktion))
                End If
            Next
            bolGelesen = True
        End Sub

        Public Property Rotation As PDFPageRotation
            Get
                Einlesen()
                Return enmRotation
            End Get
            Set(ByVal value As PDFPageRotation)
                Einlesen()
                enmRotation = value
                objDokument.SeiteGeaendert()
            End Set
        End Property

        ''' <summary>Whether the page was turned in the viewer.</summary>
        Friend ReadOnly Property Gedreht As Boolean
            Get
                Return bolGelesen AndAlso enmRotation <> enmUrsprung
            End Get
        End Property

        ''' <summary>Page size in points.</summary>
        Friend ReadOnly Property Breite As Double
            Get
                Einlesen()
                Return dblBreite
            End Get
        End Property

        Friend ReadOnly Property Hoehe As Double
            Get
                Einlesen()
                Return dblHoehe
            End Get
        End Property

        ''' <summary>Text of the page in reading order.</summary>
        Friend ReadOnly Property Text As String
            Get
                Einlesen()
                Return strText
            End Get
        End Property

        Friend ReadOnly Property Links As List(Of Annotations.PDFLinkAnnotation)
            Get
                Einlesen()
                Return lstLinks
            End Get
        End Property
    End Class

    Public Class PDFBookmarkCollection
        Inherits System.Collections.ObjectModel.Collection(Of PDFBookmark)
    End Class

    ''' <summary>An outline entry: title (renamable), child entries and its action.</summary>
    Public Class PDFBookmark
        Private objKinder As New PDFBookmarkCollection
        Private objAktion As Actions.PDFAction

        Friend Sub New(ByVal objKnoten As BookmarkNode)
            Title = objKnoten.Title
            strUrsprungsTitel = Title
            If TypeOf objKnoten Is DocumentBookmarkNode Then
                objAktion = New Actions.PDFGoToAction(DirectCast(objKnoten, DocumentBookmarkNode).PageNumber - 1)
            ElseIf TypeOf objKnoten Is UriBookmarkNode Then
                objAktion = New Actions.PDFUriAction(DirectCast(objKnoten, UriBookmarkNode).Uri)
            End If
            For Each objKind As BookmarkNode In objKnoten.Children
                objKinder.Add(New PDFBookmark(objKind))
            Next
        End Sub

        Private strUrsprungsTitel As String

        Public Property Title As String

        ''' <summary>Whether this bookmark or one below it got a new title.</summary>
        Friend ReadOnly Property Umbenannt As Boolean
            Get
                If Title <> strUrsprungsTitel Then Return True
                For Each objKind As PDFBookmark In objKinder
                    If objKind.Umbenannt Then Return True
                Next
                Return False
            End Get
        End Property

        Public ReadOnly Property Bookmarks As PDFBookmarkCollection
            Get
                Return objKinder
            End Get
        End Property

        Public ReadOnly Property Action As Actions.PDFAction
            Get
                Return objAktion
            End Get
        End Property

        ''' <summary>Carries out the bookmark's action on the view (a GoTo turns to its page).</summary>
        Public Sub Execute(ByVal objAnsicht As PDFPageView)
            If objAktion IsNot Nothing Then objAktion.Ausfuehren(objAnsicht)
        End Sub
    End Class

End Namespace
