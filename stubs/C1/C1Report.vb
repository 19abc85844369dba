' Stand-in for ComponentOne's C1.C1Report.C1Report (report definition loading, Fields, Sections,
' DataSource, StartSection) and its Field, Section and ReportEventArgs types. The report
' definitions are this stand-in's own plain XML (see rptInhalt.xml / rptKommentare.xml):
'   <Reports><Report Name="..."><Section Name="..." Type="PageHeader|Detail|PageFooter" Height="twips">
'     <Field Name="..." Left= Top= Width= Height= (twips) Text="..." DataField="column" RTF="True"
'            FontName= FontSize= FontBold= FontItalic= CanGrow= CanShrink= Align="LeftTop|LeftMiddle|..."/>
' The data rows are laid out on the pages of a WinForms PrintDocument (Document), which a
' PrintPreviewControl/PrintPreviewDialog shows and Print sends to the printer.
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Xml

Namespace C1.C1Report

    ''' <summary>
    ''' This stub has only four alignments. The library's enumeration also has top and bottom
    ''' variants of each horizontal alignment. Any other Align value in a definition makes
    ''' Enum.Parse in Load throw here.
    ''' </summary>
    Public Enum FieldAlignEnum
        LeftTop
        LeftMiddle
        CenterMiddle
        RightMiddle
    End Enum

    Public Class ReportEventArgs
        Inherits EventArgs

        Private objBereich As Section

        Public Sub New(ByVal objSection As Section)
            objBereich = objSection
        End Sub

        Public ReadOnly Property Section As Section
            Get
                Return objBereich
            End Get
        End Property
    End Class

    Public Class C1Report
        Inherits Component

        Private strName As String = ""
        Private objFelder As New FieldCollection
        Private objBereiche As New SectionCollection
        Private objDaten As New ReportDataSource
        Private objDruck As PrintDocument
        Private dicRTF As New Dictionary(Of String, String)
        Private bolDrucker As Boolean

        ''' <summary>Raised before a section is laid out: once per page for header and footer, once per record for the detail.</summary>
        Public Event StartSection(ByVal sender As Object, ByVal e As ReportEventArgs)

        Public Sub New()
        End Sub

        Public ReadOnly Property ReportName As String
            Get
                Return strName
            End Get
        End Property

        Public ReadOnly Property Fields As FieldCollection
            Get
                Return objFelder
            End Get
        End Property

        Public ReadOnly Property Sections As SectionCollection
            Get
                Return objBereiche
            End Get
        End Property

        Public ReadOnly Property DataSource As ReportDataSource
            Get
                Return objDaten
            End Get
        End Property

        ''' <summary>Loads the report of that name from a report definition file.</summary>
        Public Sub Load(ByVal strDatei As String, ByVal strReportname As String)
            Dim objXml As New XmlDocument
            objXml.Load(strDatei)
            Load(objXml, strReportname)
        End Sub

        ''' <summary>Loads the report of that name from a report definition document.</summary>
        Public Sub Load(ByVal objXml As XmlDocument, ByVal strReportname As String)
            Dim objReport As XmlElement = Nothing
            For Each objKnoten As XmlElement In objXml.GetElementsByTagName("Report")
                If objKnoten.GetAttribute("Name") = strReportname Then objReport = objKnoten
            Next
            If objReport Is Nothing Then Throw New ArgumentException("Der Bericht '" & strReportname & "' ist in der Berichtsdefinition nicht enthalten.")

            strName = strReportname
            objFelder = New FieldCollection
            objBereiche = New SectionCollection
            objDaten = New ReportDataSource
            objDruck = Nothing
            For Each objSektionsknoten As XmlElement In objReport.GetElementsByTagName("Section")
                Dim objBereich As New Section(objSektionsknoten.GetAttribute("Name"), objSektionsknoten.GetAttribute("Type"), Zahl(objSektionsknoten, "Height", 0))
                objBereiche.Hinzufuegen(objBereich)
                For Each objFeldknoten As XmlElement In objSektionsknoten.GetElementsByTagName("Field")
                    Dim objFeld As New Field(objFeldknoten.GetAttribute("Name"), objBereich)
                    With objFeld
                        .Text = objFeldknoten.GetAttribute("Text")
                        .DataField = objFeldknoten.GetAttribute("DataField")
                        .Left = Zahl(objFeldknoten, "Left", 0)
                        .Top = Zahl(objFeldknoten, "Top", 0)
                        .Width = Zahl(objFeldknoten, "Width", 1440)
                        .Height = Zahl(objFeldknoten, "Height", 240)
                        .RTF = objFeldknoten.GetAttribute("RTF") = "True"
                        .CanGrow = objFeldknoten.GetAttribute("CanGrow") = "True"
                        .CanShrink = objFeldknoten.GetAttribute("CanShrink") = "True"
                        If objFeldknoten.HasAttribute("Align") Then .Align = CType([Enum].Parse(GetType(FieldAlignEnum), objFeldknoten.GetAttribute("Align")), FieldAlignEnum)
                        If objFeldknoten.HasAttribute("FontName") Then .Font.Name = objFeldknoten.GetAttribute("FontName")
                        .Font.Size = Zahl(objFeldknoten, "FontSize", 10)
                        .Font.Bold = objFeldknoten.GetAttribute("FontBold") = "True"
                        .Font.Italic = objFeldknoten.GetAttribute("FontItalic") = "True"
                    End With
                    objFelder.Hinzufuegen(objFeld)
                Next
            Next
        End Sub

        Private Shared Function Zahl(ByVal objKnoten As XmlElement, ByVal strAttribut As String, ByVal dblStandard As Double) As Double
            If Not objKnoten.HasAttribute(strAttribut) Then Return dblStandard
            Return Double.Parse(objKnoten.GetAttribute(strAttribut), Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Lays the report out anew (the next use of Document starts from the first record).</summary>
        Public Sub Render()
            ' Nothing is laid out here. Pages are only drawn while the PrintDocument prints, so
            ' StartSection fires then, once per printed or previewed pass. The library fires it
            ' while Render runs.
            objDruck = Nothing
        End Sub

        ''' <summary>The report as a WinForms PrintDocument (for print preview or printing).</summary>
        Public ReadOnly Property Document As PrintDocument
            Get
                If objDruck Is Nothing Then objDruck = MakePrintDocument()
                Return objDruck
            End Get
        End Property

        Public Sub Print()
            Document.Print()
        End Sub

        Private Function MakePrintDocument() As PrintDocument
            Dim objNeu As New PrintDocument
            objNeu.DocumentName = strName
            Dim intSatz As Integer = 0
            AddHandler objNeu.BeginPrint, Sub(sender As Object, e As PrintEventArgs)
                                              intSatz = 0
                                          End Sub
            AddHandler objNeu.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                             bolDrucker = Not objNeu.PrintController.IsPreview
                                             intSatz = DruckeSeite(e, intSatz)
                                         End Sub
            Return objNeu
        End Function

        ''' <summary>Draws one page from record intSatz on and returns the first record of the next page.</summary>
        Private Function DruckeSeite(ByVal e As PrintPageEventArgs, ByVal intSatz As Integer) As Integer
            Dim g As Graphics = e.Graphics
            Dim objRand As Rectangle = e.MarginBounds
            Dim dblOben As Double = objRand.Top
            Dim dblUnten As Double = objRand.Bottom
            Dim intAnzahl As Integer = objDaten.Anzahl

            objDaten.Position = Math.Min(intSatz, Math.Max(0, intAnzahl - 1))
            For Each objBereich As Section In objBereiche.AlleVomTyp("PageHeader")
                dblOben += ZeichneBereich(g, objBereich, objRand.Left, dblOben)
            Next
            Dim dblFuss As Double = 0
            For Each objBereich As Section In objBereiche.AlleVomTyp("PageFooter")
                RaiseEvent StartSection(Me, New ReportEventArgs(objBereich))
                dblFuss += Bereichshoehe(g, objBereich)
            Next

            Dim intAufSeite As Integer = 0
            Do While intSatz < intAnzahl
                objDaten.Position = intSatz
                Dim bolVoll As Boolean = False
                For Each objBereich As Section In objBereiche.AlleVomTyp("Detail")
                    RaiseEvent StartSection(Me, New ReportEventArgs(objBereich))
                    Dim dblHoehe As Double = Bereichshoehe(g, objBereich)
                    If intAufSeite > 0 And dblOben + dblHoehe > dblUnten - dblFuss Then
                        bolVoll = True
                        Exit For
                    End If
                    Zeichnen(g, objBereich, objRand.Left, dblOben)
                    dblOben += dblHoehe
                Next
                If bolVoll Then Exit Do
                intAufSeite += 1
                intSatz += 1
            Loop

            objDaten.Position = Math.Min(intSatz, Math.Max(0, intAnzahl - 1))
            Dim dblFussOben As Double = dblUnten - dblFuss
            For Each objBereich As Section In objBereiche.AlleVomTyp("PageFooter")
                dblFussOben += ZeichneBereich(g, objBereich, objRand.Left, dblFussOben)
            Next
            e.HasMorePages = intSatz < intAnzahl
            Return intSatz
        End Function

        Private Function ZeichneBereich(ByVal g As Graphics, ByVal objBereich As Section, ByVal dblLinks As Double, ByVal dblOben As Double) As Double
            RaiseEvent StartSection(Me, New ReportEventArgs(objBereich))
            Zeichnen(g, objBereich, dblLinks, dblOben)
            Return Bereichshoehe(g, objBereich)
        End Function

        ' Positions are twips; the page is drawn in 1/100 inch (twips / 14.4).
        Private Function Bereichshoehe(ByVal g As Graphics, ByVal objBereich As Section) As Double
            If Not objBereich.Visible Then Return 0
            Dim dblHoehe As Double = objBereich.Height
            For Each objFeld As Field In objFelder.ImBereich(objBereich)
                If objFeld.Visible Then dblHoehe = Math.Max(dblHoehe, objFeld.Top + Feldhoehe(g, objFeld))
            Next
            Return dblHoehe / 14.4
        End Function

        Private Function Feldhoehe(ByVal g As Graphics, ByVal objFeld As Field) As Double
            If Not (objFeld.CanGrow Or objFeld.CanShrink) Then Return objFeld.Height
            Dim strText As String = Feldtext(objFeld)
            Dim dblBenoetigt As Double = 0
            If strText <> "" Then
                Dim sngMass As Single = Texteinheit(g)
                Using objSchrift As Font = objFeld.Font.MakeFont(sngMass)
                    dblBenoetigt = g.MeasureString(strText, objSchrift, CInt(objFeld.Width / 14.4 * sngMass)).Height / sngMass * 14.4
                End Using
                g.PageUnit = GraphicsUnit.Display
            End If
            If objFeld.CanGrow And dblBenoetigt > objFeld.Height Then Return dblBenoetigt
            If objFeld.CanShrink And dblBenoetigt < objFeld.Height Then Return dblBenoetigt
            Return objFeld.Height
        End Function

        Private Sub Zeichnen(ByVal g As Graphics, ByVal objBereich As Section, ByVal dblLinks As Double, ByVal dblOben As Double)
            If Not objBereich.Visible Then Exit Sub
            For Each objFeld As Field In objFelder.ImBereich(objBereich)
                If Not objFeld.Visible Then Continue For
                Dim objFlaeche As New RectangleF(CSng(dblLinks + objFeld.Left / 14.4), CSng(dblOben + objFeld.Top / 14.4), CSng(objFeld.Width / 14.4), CSng(Feldhoehe(g, objFeld) / 14.4))
                If objFeld.BackColor.A > 0 Then
                    Using objPinsel As New SolidBrush(objFeld.BackColor)
                        g.FillRectangle(objPinsel, objFlaeche)
                    End Using
                End If
                ' NoClip: on a printer Mono's Graphics has empty VisibleClipBounds, and clipped text would not print.
                Dim sngMass As Single = Texteinheit(g)
                Using objSchrift As Font = objFeld.Font.MakeFont(sngMass), objPinsel As New SolidBrush(objFeld.ForeColor), objFormat As New StringFormat(StringFormatFlags.NoClip)
                    Select Case objFeld.Align
                        Case FieldAlignEnum.LeftTop
                            objFormat.LineAlignment = StringAlignment.Near
                        Case FieldAlignEnum.CenterMiddle
                            objFormat.Alignment = StringAlignment.Center
                            objFormat.LineAlignment = StringAlignment.Center
                        Case FieldAlignEnum.RightMiddle
                            objFormat.Alignment = StringAlignment.Far
                            objFormat.LineAlignment = StringAlignment.Center
                        Case Else
                            objFormat.LineAlignment = StringAlignment.Center
                    End Select
                    g.DrawString(Feldtext(objFeld), objSchrift, objPinsel, New RectangleF(objFlaeche.X * sngMass, objFlaeche.Y * sngMass, objFlaeche.Width * sngMass, objFlaeche.Height * sngMass), objFormat)
                End Using
                g.PageUnit = GraphicsUnit.Display
            Next
        End Sub

        ''' <summary>
        ''' On a printer, Mono's Graphics places text given in 1/100 inch 100/72 times too far right
        ''' and down (shapes land right); given in points it lands where the preview shows it, but
        ''' drawn 100/72 times too large. Sets the unit for the text and returns the factor for its
        ''' positions and font size; the caller sets Display back.
        ''' </summary>
        Private Function Texteinheit(ByVal g As Graphics) As Single
            If Not bolDrucker Then Return 1
            g.PageUnit = GraphicsUnit.Point
            Return 0.72F
        End Function

        ''' <summary>The field's text: its column of the current record, or its Text; RTF as plain text.</summary>
        Private Function Feldtext(ByVal objFeld As Field) As String
            Dim strText As String
            If objFeld.DataField <> "" Then
                Dim objWert As Object = objDaten.GetFieldValue(objFeld.DataField)
                strText = If(objWert Is Nothing OrElse IsDBNull(objWert), "", objWert.ToString)
            Else
                strText = If(objFeld.Text, "")
            End If
            ' RTF fields lose their formatting here. Only the plain text is measured and drawn, in
            ' the field's own font. The library draws RTF fields with their formatting.
            If objFeld.RTF Or strText.StartsWith("{\rtf") Then strText = RTFText(strText)
            Return strText
        End Function

        Private Function RTFText(ByVal strRTF As String) As String
            If Not strRTF.StartsWith("{\rtf") Then Return strRTF
            Dim strText As String = Nothing
            If Not dicRTF.TryGetValue(strRTF, strText) Then
                Using objRTF As New System.Windows.Forms.RichTextBox
                    Try
                        objRTF.Rtf = strRTF
                        strText = objRTF.Text.TrimEnd()
                    Catch ex As Exception
                        strText = ""
                    End Try
                End Using
                dicRTF(strRTF) = strText
            End If
            Return strText
        End Function

    End Class

    Public Class Section
        Private strName As String
        Private strTyp As String

        Friend Sub New(ByVal strBereichsname As String, ByVal strBereichstyp As String, ByVal dblHoehe As Double)
            strName = strBereichsname
            strTyp = strBereichstyp
            Height = dblHoehe
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return strName
            End Get
        End Property

        Friend ReadOnly Property Typ As String
            Get
                Return strTyp
            End Get
        End Property

        ''' <summary>Height in twips (fields that grow make it taller).</summary>
        Public Property Height As Double
        Public Property Visible As Boolean = True
    End Class

    Public Class SectionCollection
        Private lstBereiche As New List(Of Section)

        Friend Sub Hinzufuegen(ByVal objBereich As Section)
            lstBereiche.Add(objBereich)
        End Sub

        Friend Function AlleVomTyp(ByVal strTyp As String) As List(Of Section)
            Return lstBereiche.FindAll(Function(s) String.Equals(s.Typ, strTyp, StringComparison.OrdinalIgnoreCase))
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return lstBereiche.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal strName As String) As Section
            Get
                Dim objBereich As Section = lstBereiche.Find(Function(s) String.Equals(s.Name, strName, StringComparison.OrdinalIgnoreCase))
                If objBereich Is Nothing Then Throw New ArgumentException("Unbekannter Bereich: " & strName)
                Return objBereich
            End Get
        End Property
    End Class

    ''' <summary>Font settings of a field; changed in place by the StartSection handler.</summary>
    Public Class FieldFont
        Public Property Name As String = "Arial"
        Public Property Size As Double = 10
        Public Property Bold As Boolean
        Public Property Italic As Boolean
        Public Property Strikethrough As Boolean

        Friend Function MakeFont(Optional ByVal sngMass As Single = 1) As Font
            Dim enmStil As FontStyle = FontStyle.Regular
            If Bold Then enmStil = enmStil Or FontStyle.Bold
            If Italic Then enmStil = enmStil Or FontStyle.Italic
            If Strikethrough Then enmStil = enmStil Or FontStyle.Strikeout
            Return New Font(Name, CSng(Math.Max(1, Size)) * sngMass, enmStil, GraphicsUnit.Point)
        End Function
    End Class

    Public Class Field
        Private strName As String
        Private objBereich As Section
        Private objSchrift As New FieldFont

        Friend Sub New(ByVal strFeldname As String, ByVal objSection As Section)
            strName = strFeldname
            objBereich = objSection
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return strName
            End Get
        End Property

        Public ReadOnly Property Section As Section
            Get
                Return objBereich
            End Get
        End Property

        Public ReadOnly Property Font As FieldFont
            Get
                Return objSchrift
            End Get
        End Property

        Public Property Text As String = ""

        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(ByVal value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
            End Set
        End Property

        ''' <summary>Column of the data source shown in this field (empty: the field shows Text).</summary>
        Friend Property DataField As String = ""
        Friend Property RTF As Boolean
        Public Property Visible As Boolean = True
        ' Geometry in twips.
        Public Property Left As Double
        Public Property Top As Double
        Public Property Width As Double
        Public Property Height As Double
        Public Property CanGrow As Boolean
        Public Property CanShrink As Boolean
        Public Property ForeColor As Color = Color.Black
        Public Property BackColor As Color = Color.Transparent
        Public Property Align As FieldAlignEnum = FieldAlignEnum.LeftTop
    End Class

    Public Class FieldCollection
        Private lstFelder As New List(Of Field)

        Friend Sub Hinzufuegen(ByVal objFeld As Field)
            lstFelder.Add(objFeld)
        End Sub

        Friend Function ImBereich(ByVal objBereich As Section) As List(Of Field)
            Return lstFelder.FindAll(Function(f) f.Section Is objBereich)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return lstFelder.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Dim objFeld As Field = lstFelder.Find(Function(f) String.Equals(f.Name, strName, StringComparison.OrdinalIgnoreCase))
                If objFeld Is Nothing Then Throw New ArgumentException("Unbekanntes Feld: " & strName)
                Return objFeld
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The report's data: Recordset takes a DataView or DataTable (rows in view order).
    ''' ConnectionString and RecordSource are kept; the stand-in reads no database itself.
    ''' </summary>
    Public Class ReportDataSource
        Private objSicht As DataView

        Public Property ConnectionString As String = ""
        Public Property RecordSource As String = ""

        Public Property Recordset As Object
            Get
                Return objSicht
            End Get
            Set(ByVal value As Object)
                If value Is Nothing Then
                    objSicht = Nothing
                ElseIf TypeOf value Is DataView Then
                    objSicht = DirectCast(value, DataView)
                ElseIf TypeOf value Is DataTable Then
                    objSicht = DirectCast(value, DataTable).DefaultView
                Else
                    Throw New ArgumentException("Recordset nimmt eine DataView oder DataTable.")
                End If
                Position = 0
            End Set
        End Property

        ''' <summary>Index of the current record while the report is laid out.</summary>
        Friend Property Position As Integer

        Friend ReadOnly Property Anzahl As Integer
            Get
                If objSicht Is Nothing Then Return 0
                Return objSicht.Count
            End Get
        End Property

        ''' <summary>Value of column intSpalte (0-based) of the current record; a null value reads as Nothing.</summary>
        Public Function GetFieldValue(ByVal intSpalte As Integer) As Object
            If Anzahl = 0 Then Return Nothing
            Dim objWert As Object = objSicht(Position)(intSpalte)
            If IsDBNull(objWert) Then Return Nothing
            Return objWert
        End Function

        Friend Function GetFieldValue(ByVal strSpalte As String) As Object
            If Anzahl = 0 OrElse Not objSicht.Table.Columns.Contains(strSpalte) Then Return DBNull.Value
            Return objSicht(Position)(strSpalte)
        End Function
    End Class

End Namespace
