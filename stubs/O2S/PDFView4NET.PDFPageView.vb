' Stand-in for O2S.Components.PDFView4NET.PDFPageView, the page renderer control, and its event
' arguments. It renders nothing: it shows the current page number and that page's text (from
' PdfPig), the page's links as clickable labels, marks search hits and reports selected text.
' Zoom scales the text; the fit modes compute the zoom from the page size.
Imports System.Drawing
Imports System.Windows.Forms

Namespace O2S.Components.PDFView4NET

    Public Enum PDFZoomMode
        Custom
        FitWidth
        FitHeight
        FitVisible
    End Enum

    Public Enum PDFPageDisplayLayout
        DocumentDefault
        SinglePage
        OneColumn
        TwoColumnLeft
    End Enum

    Public Enum UserInteractiveWorkMode
        None
        PanAndScan
        TextSelect
        ZoomDynamic
        ZoomMarquee
    End Enum

    Public Enum PDFRenderingProgressDisplayMode
        None
    End Enum

    Public Class AfterTextSelectEventArgs
        Inherits EventArgs

        Private objAuswahl As Text.PDFTextSelection

        Public Sub New(ByVal objTextauswahl As Text.PDFTextSelection)
            objAuswahl = objTextauswahl
        End Sub

        Public ReadOnly Property TextSelection As Text.PDFTextSelection
            Get
                Return objAuswahl
            End Get
        End Property
    End Class

    Public Class BeforeLinkExecuteEventArgs
        Inherits EventArgs

        Private objLink As Annotations.PDFLinkAnnotation

        Public Sub New(ByVal objLinkAnnotation As Annotations.PDFLinkAnnotation)
            objLink = objLinkAnnotation
        End Sub

        Public ReadOnly Property Link As Annotations.PDFLinkAnnotation
            Get
                Return objLink
            End Get
        End Property

        Public Property Cancel As Boolean
    End Class

    Public Class PDFPageView
        Inherits UserControl

        Private objDokument As PDFDocument
        Private intSeite As Integer
        Private dblZoom As Double = 100
        Private enmZoomModus As PDFZoomMode = PDFZoomMode.Custom
        Private enmArbeitsmodus As UserInteractiveWorkMode = UserInteractiveWorkMode.None
        Private strSuchtext As String = ""
        Private lblSeite As Label
        Private WithEvents txtSeite As RichTextBox
        Private panLinks As FlowLayoutPanel

        Public Event ZoomChanged(ByVal sender As Object, ByVal e As EventArgs)
        Public Event PageNumberChanged(ByVal sender As Object, ByVal e As EventArgs)
        Public Event WorkModeChanged(ByVal sender As Object, ByVal e As EventArgs)
        Public Event AfterTextSelect(ByVal sender As Object, ByVal e As AfterTextSelectEventArgs)
        Public Event BeforeLinkExecute(ByVal sender As Object, ByVal e As BeforeLinkExecuteEventArgs)

        Public Sub New()
            txtSeite = New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True, .BackColor = Color.White, .BorderStyle = BorderStyle.None, .HideSelection = False, .WordWrap = True}
            panLinks = New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .Visible = False}
            lblSeite = New Label With {.Dock = DockStyle.Top, .Height = 22, .TextAlign = ContentAlignment.MiddleLeft}
            Controls.Add(txtSeite)
            Controls.Add(panLinks)
            Controls.Add(lblSeite)
        End Sub

        ' Designer settings without effect on the stand-in.
        Public Property DefaultEllipseAnnotationBorderWidth As Double
        Public Property DefaultInkAnnotationWidth As Double
        Public Property DefaultRectangleAnnotationBorderWidth As Double
        Public Property DownscaleLargeImages As Boolean
        Public Property EnableRepeatedKeys As Boolean
        Public Property HorizontalPageSpacing As Integer
        Public Property VerticalPageSpacing As Integer
        Public Property RenderingProgressColor As Color
        Public Property RenderingProgressDisplay As PDFRenderingProgressDisplayMode
        Public Property RequiredFormFieldHighlightColor As Color
        Public Property ScrollPosition As Point
        Public Property SubstituteFonts As Object
        Public Property TextSelectionColor As Color
        Public Property PageDisplayLayout As PDFPageDisplayLayout = PDFPageDisplayLayout.DocumentDefault

        Public Property Document As PDFDocument
            Get
                Return objDokument
            End Get
            Set(ByVal value As PDFDocument)
                If objDokument IsNot Nothing Then RemoveHandler objDokument.Geaendert, AddressOf Dokument_Geaendert
                objDokument = value
                If objDokument IsNot Nothing Then AddHandler objDokument.Geaendert, AddressOf Dokument_Geaendert
                intSeite = 0
                ZeigeSeite()
            End Set
        End Property

        Private Sub Dokument_Geaendert(ByVal bolNeu As Boolean)
            Dim intVorher As Integer = intSeite
            If bolNeu Or intSeite >= Seitenanzahl() Then
                intSeite = 0
                strSuchtext = ""
            End If
            If enmZoomModus <> PDFZoomMode.Custom Then ZoomMode = enmZoomModus
            ZeigeSeite()
            If intSeite <> intVorher Then RaiseEvent PageNumberChanged(Me, EventArgs.Empty)
        End Sub

        Private Function Seitenanzahl() As Integer
            If objDokument Is Nothing Then Return 0
            Return objDokument.Pages.Count
        End Function

        ''' <summary>0-based number of the page shown.</summary>
        Public Property PageNumber As Integer
            Get
                Return intSeite
            End Get
            Set(ByVal value As Integer)
                If Seitenanzahl() > 0 Then value = Math.Max(0, Math.Min(value, Seitenanzahl() - 1)) Else value = 0
                If value = intSeite Then Exit Property
                intSeite = value
                ZeigeSeite()
                RaiseEvent PageNumberChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Sub GoToFirstPage()
            PageNumber = 0
        End Sub

        Public Sub GoToPrevPage()
            PageNumber = intSeite - 1
        End Sub

        Public Sub GoToNextPage()
            PageNumber = intSeite + 1
        End Sub

        Public Sub GoToLastPage()
            PageNumber = Seitenanzahl() - 1
        End Sub

        ''' <summary>Zoom in percent; the page text is shown at 10 pt times Zoom / 100.</summary>
        Public Property Zoom As Double
            Get
                Return dblZoom
            End Get
            Set(ByVal value As Double)
                If value < 1 Then value = 1
                enmZoomModus = PDFZoomMode.Custom
                If value = dblZoom Then Exit Property
                dblZoom = value
                ZeigeSeite()
                RaiseEvent ZoomChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>Sets the zoom so the current page (96 dpi) fits the view's width, height or both.</summary>
        Public Property ZoomMode As PDFZoomMode
            Get
                Return enmZoomModus
            End Get
            Set(ByVal value As PDFZoomMode)
                If value <> PDFZoomMode.Custom AndAlso Seitenanzahl() > 0 AndAlso txtSeite.ClientSize.Width > 0 AndAlso txtSeite.ClientSize.Height > 0 Then
                    Dim objSeite As PDFPage = objDokument.Pages(intSeite)
                    Dim dblBreite As Double = objSeite.Breite * 96 / 72
                    Dim dblHoehe As Double = objSeite.Hoehe * 96 / 72
                    If objSeite.Rotation = PDFPageRotation.Rotate90 Or objSeite.Rotation = PDFPageRotation.Rotate270 Then
                        Dim dblTausch As Double = dblBreite
                        dblBreite = dblHoehe
                        dblHoehe = dblTausch
                    End If
                    Dim dblNachBreite As Double = txtSeite.ClientSize.Width / dblBreite * 100
                    Dim dblNachHoehe As Double = txtSeite.ClientSize.Height / dblHoehe * 100
                    Select Case value
                        Case PDFZoomMode.FitWidth
                            Zoom = Math.Round(dblNachBreite)
                        Case PDFZoomMode.FitHeight
                            Zoom = Math.Round(dblNachHoehe)
                        Case Else
                            Zoom = Math.Round(Math.Min(dblNachBreite, dblNachHoehe))
                    End Select
                End If
                enmZoomModus = value
            End Set
        End Property

        Public Property WorkMode As UserInteractiveWorkMode
            Get
                Return enmArbeitsmodus
            End Get
            Set(ByVal value As UserInteractiveWorkMode)
                If value = enmArbeitsmodus Then Exit Property
                enmArbeitsmodus = value
                RaiseEvent WorkModeChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>
        ''' Marks every hit of the text (case ignored). When the current page has none, the view turns
        ''' to the next page that has one (searching on from the start). Returns whether there is a hit.
        ''' </summary>
        Public Function SearchText(ByVal strText As String, ByVal enmModus As Text.PDFHighlightSearchResultsMode) As Boolean
            strSuchtext = If(strText, "")
            If strSuchtext = "" Or Seitenanzahl() = 0 Then
                ZeigeSeite()
                Return False
            End If
            For intVersatz As Integer = 0 To Seitenanzahl() - 1
                Dim intKandidat As Integer = (intSeite + intVersatz) Mod Seitenanzahl()
                If objDokument.Pages(intKandidat).Text.IndexOf(strSuchtext, StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                    If intKandidat = intSeite Then
                        ZeigeSeite()
                    Else
                        PageNumber = intKandidat
                    End If
                    Return True
                End If
            Next
            ZeigeSeite()
            Return False
        End Function

        Public Sub ClearSearch()
            strSuchtext = ""
            ZeigeSeite()
        End Sub

        Private Sub ZeigeSeite()
            panLinks.Controls.Clear()
            panLinks.Visible = False
            If Seitenanzahl() = 0 Then
                lblSeite.Text = ""
                txtSeite.Clear()
                Exit Sub
            End If
            Dim objSeite As PDFPage = objDokument.Pages(intSeite)
            lblSeite.Text = "Seite " & (intSeite + 1) & " von " & Seitenanzahl() & If(objSeite.Rotation <> PDFPageRotation.Rotate0, " (gedreht um " & CInt(objSeite.Rotation) & "°)", "")
            txtSeite.Font = New Font(FontFamily.GenericSansSerif, CSng(Math.Max(1, Math.Min(200, 10 * dblZoom / 100))))
            txtSeite.Text = objSeite.Text
            Dim intErster As Integer = -1
            If strSuchtext <> "" Then
                Dim intPos As Integer = objSeite.Text.IndexOf(strSuchtext, StringComparison.CurrentCultureIgnoreCase)
                Do While intPos >= 0
                    If intErster < 0 Then intErster = intPos
                    txtSeite.Select(intPos, strSuchtext.Length)
                    txtSeite.SelectionBackColor = Color.Yellow
                    txtSeite.SelectionColor = Color.Red
                    intPos = objSeite.Text.IndexOf(strSuchtext, intPos + strSuchtext.Length, StringComparison.CurrentCultureIgnoreCase)
                Loop
            End If
            txtSeite.Select(Math.Max(0, intErster), 0)
            txtSeite.ScrollToCaret()

            For Each objLink As Annotations.PDFLinkAnnotation In objSeite.Links
                Dim lnkLink As New LinkLabel With {.AutoSize = True, .Tag = objLink}
                Select Case objLink.Action.Type
                    Case Actions.PDFActionType.GoTo
                        lnkLink.Text = "Gehe zu Seite " & (DirectCast(objLink.Action, Actions.PDFGoToAction).Seite + 1)
                    Case Actions.PDFActionType.URI
                        lnkLink.Text = DirectCast(objLink.Action, Actions.PDFUriAction).URI
                    Case Actions.PDFActionType.Launch
                        lnkLink.Text = DirectCast(objLink.Action, Actions.PDFLaunchAction).FileName
                    Case Else
                        lnkLink.Text = objLink.Action.Type.ToString
                End Select
                AddHandler lnkLink.LinkClicked, AddressOf Link_Click
                panLinks.Controls.Add(lnkLink)
                panLinks.Visible = True
            Next
        End Sub

        Private Sub Link_Click(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
            Dim objLink As Annotations.PDFLinkAnnotation = DirectCast(DirectCast(sender, LinkLabel).Tag, Annotations.PDFLinkAnnotation)
            Dim objArgs As New BeforeLinkExecuteEventArgs(objLink)
            RaiseEvent BeforeLinkExecute(Me, objArgs)
            If Not objArgs.Cancel Then objLink.Action.Ausfuehren(Me)
        End Sub

        Private Sub txtSeite_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtSeite.MouseUp
            If enmArbeitsmodus = UserInteractiveWorkMode.TextSelect AndAlso txtSeite.SelectionLength > 0 Then
                RaiseEvent AfterTextSelect(Me, New AfterTextSelectEventArgs(New Text.PDFTextSelection(txtSeite.SelectedText)))
            End If
        End Sub

        ''' <summary>A fit mode keeps fitting when the view changes its size.</summary>
        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If enmZoomModus <> PDFZoomMode.Custom Then ZoomMode = enmZoomModus
        End Sub

    End Class

End Namespace
