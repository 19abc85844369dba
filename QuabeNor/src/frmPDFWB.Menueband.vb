' Implements the ribbon commands of the PDF viewer form through one ToolClick handler that
' switches on the tool key. The commands save the document or the current page as encrypted
' copies, print through a dialog with licence checks, and open a problem-report dialog. They also
' change zoom, work mode, page layout and page rotation, and dock the form into the main MDI
' window or float it out. Printing reads the chosen printer's driver name through the Windows
' spooler API in GetPrinterInfo. ChangeZoomWorkMode and ChangeDisplaystatus keep their groups of
' state buttons mutually exclusive, and they set bolDisplayStatusChange so that the handler
' ignores tool clicks that arrive while they run.
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Rendering
Imports O2S.Components.PDFView4NET.Interactivity
Imports O2S.Components.PDFView4NET.Forms
Imports O2S.Components.PDFView4NET.Printing
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Forms
Imports O2S.Components.PDF4NET.IO
Imports O2S.Components.PDF4NET.PDFAnnotations
Imports O2S.Components.PDF4NET.PDFForms
Imports O2S.Components.PDF4NET.Actions
Imports O2S.Components.PDF4NET.Security
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing

Partial Public Class frmPDFWB
    Inherits System.Windows.Forms.Form

#Region "Drucken per Windows API"

    ''' <summary>
    ''' Reads level-2 printer data for the named printer with the usual two-call pattern: the first
    ''' GetPrinter call only reports the buffer size, and the second fills an unmanaged buffer that
    ''' is copied into a PRINTER_INFO_2. Any failure is shown in a message box and ends in Return
    ''' Nothing instead of an exception.
    ''' </summary>
    Private Function GetPrinterInfo(ByVal sName As String) As PRINTER_INFO_2

        Dim hPrinter As IntPtr = IntPtr.Zero
        ' Both size variables start at -1 so a value never written by GetPrinter is not mistaken
        ' for a real size.
        Dim pBytesNeeded As Integer = -1
        Dim pPrinterInfo As IntPtr = IntPtr.Zero
        Dim bytesNeeded As Integer = -1


        Try
            ' Get a handle to the printer
            If OpenPrinter(sName, hPrinter, IntPtr.Zero) = False Then
                ' Turns the last Win32 error of OpenPrinter into an exception, which the outer
                ' Catch shows; the inner Try is then never entered, so nothing is freed or closed.
                Marshal.ThrowExceptionForHR(Marshal.GetHRForLastWin32Error)
            End If

            Try

                ' Get the buffer size needed
                GetPrinter(hPrinter, 2, IntPtr.Zero, 0, pBytesNeeded)

                ' pBytesNeeded holds the size reported by the probing call just above, and
                ' bytesNeeded keeps that allocated size for the second call.
                pPrinterInfo = Marshal.AllocHGlobal(pBytesNeeded)
                bytesNeeded = pBytesNeeded

                ' Get a struct containing the printer info
                If GetPrinter(hPrinter, 2, pPrinterInfo, bytesNeeded, pBytesNeeded) = False Then

                    Marshal.ThrowExceptionForHR(Marshal.GetHRForLastWin32Error)

                End If

                ' The structure is copied out of the unmanaged buffer before the Finally block
                ' frees it, so the returned value no longer depends on that memory.
                Return CType(Marshal.PtrToStructure(pPrinterInfo, GetType(PRINTER_INFO_2)), PRINTER_INFO_2)

            Catch ex As Exception

                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK)

            Finally

                ' The Finally block runs on success and on error, so the printer handle is
                ' released and the buffer is freed after the return value has been built.
                ClosePrinter(hPrinter)


                Marshal.FreeHGlobal(pPrinterInfo)

            End Try

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK)

        End Try

        ' Reached only after an error has been shown; callers receive the default value of the
        ' structure.
        Return Nothing

    End Function
#End Region

    ''' <summary>
    ''' Dispatches every ribbon tool by its Key string, so a renamed key in the toolbar designer
    ''' silently stops its command.
    ''' </summary>
    Private Sub MainUltraToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles MainUltraToolbarsManager.ToolClick

        Select Case e.Tool.Key

            ' Saves the whole document as a locked copy; without the licence flag the command does
            ' nothing and gives no message.
            Case "mnuAnzeigePDFSpeichern"

                'PDF Datei speichern 
                If aktLizenzPDFDaten.bolPDFSpeichern = False Then Exit Sub

                Dim aktSaveAsFileDialog As New SaveFileDialog
                aktSaveAsFileDialog.FileName = Me.Text & ".pdf"
                aktSaveAsFileDialog.Filter = "PDF Datei (*.pdf)|*.pdf"
                aktSaveAsFileDialog.FilterIndex = 1
                aktSaveAsFileDialog.RestoreDirectory = True

                If aktSaveAsFileDialog.ShowDialog() = DialogResult.OK Then

                    ' The viewer's document is written to memory and reopened with the PDF
                    ' library, so the copy can be encrypted without touching the open view.
                    Dim oMemory As New System.IO.MemoryStream

                    pdfDocument.Save(oMemory)

                    Dim oDoc As New O2S.Components.PDF4NET.PDFDocument(oMemory)
                    oDoc.SerialNumber = "<PDF4NET-SERIAL-NUMBER>"
                    ' The stream is closed right after the library document is built from it;
                    ' nothing later reads oMemory.
                    oMemory.Close()
                    oMemory = Nothing

                    Try

                        ' An existing target file is deleted before saving, which also overwrites
                        ' a file the user chose in the dialog.
                        If System.IO.File.Exists(aktSaveAsFileDialog.FileName) = True Then
                            System.IO.File.Delete(aktSaveAsFileDialog.FileName)
                        End If

                        ' Every permission is switched off and the owner password comes from
                        ' GetPasswort as ASCII bytes, so the saved copy cannot be printed, edited,
                        ' filled in, extracted or assembled.
                        oDoc.SecurityManager = New PDFSecurityManager
                        oDoc.SecurityManager.KeySize = CType(1, EncryptionKeySize)
                        oDoc.SecurityManager.OwnerPassword = System.Text.Encoding.ASCII.GetBytes(GetPasswort)
                        oDoc.SecurityManager.AllowPrint = False
                        oDoc.SecurityManager.FullQualityPrint = False
                        oDoc.SecurityManager.AllowModifyDocument = False
                        oDoc.SecurityManager.AllowExtractContent = False
                        oDoc.SecurityManager.AllowInteractiveEdit = False
                        oDoc.SecurityManager.AllowFormsFill = False
                        oDoc.SecurityManager.AllowAccessibilityExtractContent = False
                        oDoc.SecurityManager.AllowAssembleDocument = False

                        oDoc.Save(aktSaveAsFileDialog.FileName)

                    Catch ex As Exception

                        MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK)

                    End Try

                    ' oDoc is disposed after the Try block whether saving succeeded or failed.
                    oDoc.Dispose()
                    oDoc = Nothing

                End If

            ' Saves only the page shown in the viewer as a new encrypted document; as with the
            ' full save, a missing licence flag ends the command without a message.
            Case "mnuAnzeigePDFSeitenSpeichern"
                'PDF Seiten speichern
                If aktLizenzPDFDaten.bolPDFSeitenSpeichern = False Then Exit Sub

                Dim aktSaveAsFileDialog As New SaveFileDialog

                ' The suggested name turns the viewer's zero-based page index into a page number
                ' offset by intAktStartSeite: with index 2 and start page 5, the name ends in
                ' "_Seite_7".
                If intAktStartSeite = 1 Then
                    aktSaveAsFileDialog.FileName = Me.Text & "_Seite_" & (pdfPageView.PageNumber + 1) & ".pdf"
                Else
                    aktSaveAsFileDialog.FileName = Me.Text & "_Seite_" & (pdfPageView.PageNumber + intAktStartSeite) & ".pdf"
                End If

                aktSaveAsFileDialog.Filter = "PDF Datei (*.pdf)|*.pdf"
                aktSaveAsFileDialog.FilterIndex = 1
                aktSaveAsFileDialog.RestoreDirectory = True

                If aktSaveAsFileDialog.ShowDialog() = DialogResult.OK Then

                    ' Both the target file and a leftover file with ".tmp" appended are removed
                    ' before the new file is written.
                    If System.IO.File.Exists(aktSaveAsFileDialog.FileName) = True Then System.IO.File.Delete(aktSaveAsFileDialog.FileName)

                    If System.IO.File.Exists(aktSaveAsFileDialog.FileName & ".tmp") = True Then System.IO.File.Delete(aktSaveAsFileDialog.FileName & ".tmp")

                    'PDF Dokument in den Arbeitsspeicher laden
                    Dim oMemory As New System.IO.MemoryStream

                    pdfDocument.Save(oMemory)

                    Dim oDoc As New O2S.Components.PDF4NET.PDFDocument(oMemory)
                    oDoc.SerialNumber = "<PDF4NET-SERIAL-NUMBER>"
                    oMemory.Close()
                    oMemory = Nothing

                    Dim oDocTMP As O2S.Components.PDF4NET.PDFDocument = Nothing

                    Try

                        'Neues Dokument anlegen
                        oDocTMP = New O2S.Components.PDF4NET.PDFDocument
                        oDocTMP.SerialNumber = "<PDF4NET-SERIAL-NUMBER>"
                        ' The single-page copy is written as PDF 1.7 with a 128-bit key; unlike
                        ' the full save, it allows printing at full quality and content extraction
                        ' but forbids editing, form filling and assembly.
                        oDocTMP.PDFVersion = O2S.Components.PDF4NET.PDFVersion.Version17
                        oDocTMP.SecurityManager = New PDFSecurityManager
                        oDocTMP.SecurityManager.KeySize = EncryptionKeySize.Use128BitKey
                        oDocTMP.SecurityManager.OwnerPassword = System.Text.Encoding.ASCII.GetBytes(GetPasswort)
                        oDocTMP.SecurityManager.AllowPrint = True
                        oDocTMP.SecurityManager.FullQualityPrint = True
                        oDocTMP.SecurityManager.AllowModifyDocument = False
                        oDocTMP.SecurityManager.AllowExtractContent = True
                        oDocTMP.SecurityManager.AllowInteractiveEdit = False
                        oDocTMP.SecurityManager.AllowFormsFill = False
                        oDocTMP.SecurityManager.AllowAccessibilityExtractContent = True
                        oDocTMP.SecurityManager.AllowAssembleDocument = False

                        'nur die ausgewählte Seite 
                        oDocTMP.Pages.Add(oDoc.Pages(pdfPageView.PageNumber))

                        ' Only the one page taken from oDoc at the viewer's index was added, so
                        ' the file holds exactly that page.
                        oDocTMP.Save(aktSaveAsFileDialog.FileName)

                        oDocTMP.Dispose()
                        oDocTMP = Nothing

                    Catch ex As Exception

                        MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK)
                        ' On error the partly built document is disposed so its resources are not
                        ' kept until the next command.
                        If oDocTMP IsNot Nothing Then oDocTMP.Dispose()
                        oDocTMP = Nothing

                    End Try

                    ' The source copy is disposed only after the page has been copied into
                    ' oDocTMP.
                    oDoc.Dispose()
                    oDoc = Nothing
                End If

            ' Prints through a PrintDialog preset to the last printer used and to the current
            ' page; saving to file or printing to a PDF-type driver is refused.
            Case "mnuBearbeitenDrucken" 'Print

                ' An empty document gives no page range to print, so the command stops at once.
                If pdfPageView.Document.Pages.Count <= 0 Then Exit Sub

                Dim aktDDialog As New PrintDialog()
                aktDDialog.PrinterSettings.PrintFileName = strPDFName
                If aktDrucker <> "" Then aktDDialog.PrinterSettings.PrinterName = aktDrucker
                aktDDialog.PrinterSettings.Copies = 1
                ' The page range is one-based while PageNumber is zero-based: with index 4 shown,
                ' From and To are both preset to page 5, and Maximum equals the page count.
                aktDDialog.PrinterSettings.MinimumPage = 1
                aktDDialog.PrinterSettings.MaximumPage = pdfPageView.Document.Pages.Count
                aktDDialog.PrinterSettings.FromPage = pdfPageView.PageNumber + 1
                aktDDialog.PrinterSettings.ToPage = pdfPageView.PageNumber + 1
                aktDDialog.AllowCurrentPage = True
                aktDDialog.AllowPrintToFile = False
                aktDDialog.AllowSomePages = True
                aktDDialog.AllowSelection = False
                aktDDialog.AllowCurrentPage = False
                aktDDialog.PrintToFile = False
                aktDDialog.ShowHelp = False
                aktDDialog.ShowNetwork = False

                Dim mylbl As DialogResult = aktDDialog.ShowDialog

                If mylbl = Windows.Forms.DialogResult.OK Then
                    ' Even though the dialog hides the print-to-file option, the returned setting
                    ' is checked again, and the command stops with a licence message when it is
                    ' set.
                    If aktDDialog.PrinterSettings.PrintToFile Then
                        MessageBox.Show("Das Erstellen von digitalen Dateien aus dieser Anwendung ist laut Lizenzvertrag nicht zulässig!", "RENBEDOR Reader Lizenzverstoß", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        aktDDialog.Dispose()
                        Exit Sub
                    End If

                    ' The chosen printer is remembered in aktDrucker and preselected next time,
                    ' even if a later check refuses this print.
                    aktDrucker = aktDDialog.PrinterSettings.PrinterName
                    Dim rk As PRINTER_INFO_2
                    ' Only the driver name of the spooler data is used, to recognise drivers that
                    ' write PDF files.
                    rk = GetPrinterInfo(aktDDialog.PrinterSettings.PrinterName)

                    Dim strPrinterDriverName As String
                    strPrinterDriverName = rk.pDriverName.ToString

                    If bolSYSPDFDrucken = False Then
                        ' The test is a case-insensitive substring match: a driver named "xyz pdf
                        ' writer" uppercases to contain "PDF" and is refused, unless
                        ' bolSYSPDFDrucken allows it.
                        If InStr(UCase(strPrinterDriverName), "PDF") > 0 Or InStr(UCase(strPrinterDriverName), "ADOBE") > 0 Then
                            MessageBox.Show("Das Erstellen von PDF-Dokumenten aus dieser Anwendung ist laut Lizenzvertrag nicht zulässig!", "RENBEDOR Reader Lizenzverstoß", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                    End If


                    ' These flags mark a print in progress for the rest of the form and are
                    ' cleared on both the error path and the success path.
                    bolAktDruck = True

                    bolAktDruck = True
                    bolAktPDFGetPrint = True

                    ' The main window is disabled and its layout suspended while printing, so the
                    ' user cannot start other actions until printing returns.
                    aktfrmHaupt.Enabled = False
                    Application.DoEvents()
                    aktfrmHaupt.SuspendLayout()
                    'Splash Screen vor dem Drucken öffnen
                    OpenSplashSPrintBGW()

                    Try 'Drucken
                        ' The dialog's printer settings are wrapped for the viewer library, and
                        ' each page is scaled to fit inside the printer margins.
                        Dim prnSet As New PDFPrintSettings(aktDDialog.PrinterSettings)
                        prnSet.PageScaling = PageScaling.FitToPrinterMargins
                        pdfDocument.Print(prnSet)
                    Catch ex As Exception
                        ' Every print exception is reported as a print job already running, and
                        ' the window state, flags and dialog are reset before leaving.
                        MsgBox("Es wird bereits gedruckt!" & vbNewLine & vbNewLine & "Bitte warten Sie den vorhergehenden Druckauftrag ab.", MsgBoxStyle.Information)
                        aktfrmHaupt.Enabled = True
                        aktfrmHaupt.ResumeLayout()
                        bolAktPDFGetPrint = False
                        bolAktDruck = False
                        aktDDialog.Dispose()
                        Exit Sub
                    End Try
                    ' The main window is enabled again and DoEvents lets it repaint before its
                    ' layout resumes.
                    aktfrmHaupt.Enabled = True
                    Application.DoEvents()

                    aktfrmHaupt.ResumeLayout()

                    aktDDialog.Dispose()

                    bolAktPDFGetPrint = False
                    bolAktDruck = False

                End If

            ' Opens the online search page in the default browser through the shell.
            Case "mnuBearbeitenSuchen"
                'Online suchen
                Process.Start("http://www.normen-portal.example/default.aspx?loc=suchen")


            Case "mnuAnzeigeOriginalgroesze"

                ' Sets a fixed 100 percent zoom, while the next two cases let the viewer fit the
                ' page to height or width.
                pdfPageView.Zoom = 100

            Case "mnuAnzeigeFenstergroesze"

                pdfPageView.ZoomMode = PDFZoomMode.FitHeight

            Case "mnuAnzeigeFensterbreite"

                pdfPageView.ZoomMode = PDFZoomMode.FitWidth

            ' Stepwise zooming is left to ZoomPlus and ZoomMinus.
            Case "mnuAnzeigeZoomVergroeszern2"
                Me.ZoomPlus()
            Case "mnuAnzeigeZoomVerkleinern"
                Me.ZoomMinus()

            Case "mnuAnzeigeZoomBereichVergroeszern"

                ' While bolDisplayStatusChange is set, a helper is already changing button states,
                ' so tool clicks that arrive meanwhile are ignored instead of starting the switch
                ' again.
                If bolDisplayStatusChange = False Then Me.ChangeZoomWorkMode(e.Tool.Key)

            Case "mnuAnzeigeZoomDynamisch"

                If bolDisplayStatusChange = False Then Me.ChangeZoomWorkMode(e.Tool.Key)

            Case "mnuAnzeigeDisplaySinglePage"

                If bolDisplayStatusChange = False Then Me.ChangeDisplaystatus(e.Tool.Key)

            Case "mnuAnzeigeDisplayOneColumn"

                If bolDisplayStatusChange = False Then Me.ChangeDisplaystatus(e.Tool.Key)

            Case "mnuAnzeigeDisplayTwoColumns"

                If bolDisplayStatusChange = False Then Me.ChangeDisplaystatus(e.Tool.Key)

            Case "mnuAnzeigeTextSelector"

                If bolDisplayStatusChange = False Then Me.ChangeZoomWorkMode(e.Tool.Key)

            ' The comments tool has no action here.
            Case "mnuAnzeigeKommentare"

                Exit Sub

            Case "mnuAnzeigeProblemmeldung"

                ' The problem report opens only for a known document ID, as a fixed modal dialog
                ' without a control box, centred over this form.
                If strIDArtikel <> "" Then
                    Dim frmProblemmeldungen As New frmProblemmeldung
                    frmProblemmeldungen.strIDDokument = strIDArtikel
                    frmProblemmeldungen.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                    frmProblemmeldungen.MaximizeBox = False
                    frmProblemmeldungen.MinimizeBox = False
                    frmProblemmeldungen.ShowInTaskbar = False
                    frmProblemmeldungen.ControlBox = False
                    frmProblemmeldungen.StartPosition = FormStartPosition.CenterParent
                    frmProblemmeldungen.ShowDialog(Me)
                End If

            ' Rotates the current page clockwise by adding 90 to the rotation's numeric value and
            ' wrapping at 360: 270 becomes 360 and then 0.
            Case "mnuAnzeigeRotateRight"

                Dim intRot As Integer
                intRot = Fix(pdfDocument.Pages(pdfPageView.PageNumber).Rotation)
                intRot = intRot + 90

                If intRot >= 360 Then
                    intRot = 0
                End If

                pdfDocument.Pages(pdfPageView.PageNumber).Rotation = CType(intRot, O2S.Components.PDFView4NET.PDFPageRotation)

            ' Rotates counter-clockwise by subtracting 90 and wrapping below zero: 0 becomes -90
            ' and then 270.
            Case "mnuAnzeigeRotateLeft"

                Dim intRot As Integer
                intRot = Fix(pdfDocument.Pages(pdfPageView.PageNumber).Rotation)
                intRot = intRot - 90

                If intRot < 0 Then
                    intRot = 270
                End If

                pdfDocument.Pages(pdfPageView.PageNumber).Rotation = CType(intRot, O2S.Components.PDFView4NET.PDFPageRotation)

            ' Docks the form into the main window as an MDI child; errors are ignored and the form
            ' is laid out again by calling its resize handler.
            Case "mnuAnzeigeInReader"

                Try
                    Me.SuspendLayout()
                    Me.MdiParent = aktfrmHaupt
                    Me.ResumeLayout()
                    Me.Refresh()
                Catch ex As Exception

                End Try
                frmPDF_Resize(Me, EventArgs.Empty)


            ' Turns the form back into a free-standing window, centred on screen in normal state.
            Case "mnuAnzeigeAusReader"
                Try

                    ' The size is captured before detaching, and MdiEreignisseEntfernen is called
                    ' before MdiParent is cleared.
                    Dim intWidth As Long
                    Dim intHeight As Long

                    intWidth = Me.Width
                    intHeight = Me.Height

                    Me.SuspendLayout()
                    MdiEreignisseEntfernen(Me)
                    MdiParent = Nothing
                    StartPosition = FormStartPosition.CenterScreen
                    WindowState = FormWindowState.Normal
                    Application.DoEvents()

                    ' The captured size is applied again after DoEvents, so the floating window
                    ' keeps the dimensions it had while docked.
                    Me.Width = intWidth
                    Me.Height = intHeight

                    Me.ResumeLayout()
                    Me.Refresh()
                Catch ex As Exception
                    ' On error the layout is still resumed, so the form is not left with layout
                    ' suspended.
                    Me.ResumeLayout()
                    Me.Refresh()
                End Try
                frmPDF_Resize(Me, EventArgs.Empty)


        End Select

    End Sub

    ''' <summary>
    ''' Switches the viewer's mouse work mode between marquee zoom, dynamic zoom and text selection
    ''' according to the state of the clicked button. Checking one button clears the other two, and
    ''' unchecking the active one returns the viewer to no work mode with the default cursor.
    ''' </summary>
    Private Sub ChangeZoomWorkMode(ByVal strButton As String)

        ' Set for the whole method so that changes to the Checked state of the other buttons do
        ' not run the click handler's cases again.
        bolDisplayStatusChange = True

        Select Case strButton

            Case "mnuAnzeigeZoomBereichVergroeszern"

                Dim aktButton As Infragistics.Win.UltraWinToolbars.StateButtonTool

                aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomBereichVergroeszern"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                If aktButton.Checked Then

                    ' The viewer is first set to no work mode and repainted, and only then to the
                    ' target mode, so the old mode is left before the new one starts.
                    pdfPageView.WorkMode = UserInteractiveWorkMode.None
                    Application.DoEvents()
                    pdfPageView.Refresh()
                    pdfPageView.WorkMode = UserInteractiveWorkMode.ZoomMarquee
                    Application.DoEvents()
                    pdfPageView.Refresh()

                    ' The other two mode buttons are unchecked so that only one interactive mode
                    ' shows as active.
                    aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomDynamisch"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                    aktButton.Checked = False

                    aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeTextSelector"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                    aktButton.Checked = False

                    pdfPageView.Cursor = Cursors.Default

                Else

                    ' An unchecked button leaves the viewer with no interactive mode.
                    pdfPageView.WorkMode = UserInteractiveWorkMode.None
                    Application.DoEvents()
                    pdfPageView.Refresh()
                    pdfPageView.Cursor = Cursors.Default

                End If

            Case "mnuAnzeigeZoomDynamisch"

                Dim aktButton As Infragistics.Win.UltraWinToolbars.StateButtonTool

                aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomDynamisch"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                If aktButton.Checked Then

                    pdfPageView.WorkMode = UserInteractiveWorkMode.None
                    Application.DoEvents()
                    pdfPageView.Refresh()
                    pdfPageView.WorkMode = UserInteractiveWorkMode.ZoomDynamic
                    Application.DoEvents()
                    pdfPageView.Refresh()

                    aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomBereichVergroeszern"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                    aktButton.Checked = False

                    aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeTextSelector"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                    aktButton.Checked = False

                    pdfPageView.Cursor = Cursors.Default

                Else

                    pdfPageView.WorkMode = UserInteractiveWorkMode.None
                    Application.DoEvents()
                    pdfPageView.Refresh()
                    pdfPageView.Cursor = Cursors.Default

                End If

            Case "mnuAnzeigeTextSelector"

                Dim aktButton As Infragistics.Win.UltraWinToolbars.StateButtonTool

                aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeTextSelector"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                If aktButton.Checked Then
                    pdfPageView.WorkMode = UserInteractiveWorkMode.None
                    Application.DoEvents()
                    pdfPageView.Refresh()
                    pdfPageView.WorkMode = UserInteractiveWorkMode.TextSelect
                    Application.DoEvents()
                    pdfPageView.Refresh()

                    aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomDynamisch"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                    aktButton.Checked = False

                    aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomBereichVergroeszern"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                    aktButton.Checked = False

                    ' Text selection is the only mode that shows an I-beam cursor; the others
                    ' reset it to the default.
                    pdfPageView.Cursor = Cursors.IBeam
                Else

                    pdfPageView.WorkMode = UserInteractiveWorkMode.None
                    Application.DoEvents()
                    pdfPageView.Refresh()
                    pdfPageView.Cursor = Cursors.Default

                End If

        End Select

        ' Cleared at the end so that later tool clicks are handled again.
        bolDisplayStatusChange = False
    End Sub

    ''' <summary>
    ''' Sets the page layout from three mutually exclusive buttons, single page, one column and two
    ''' columns. Checking one clears the other two, and unchecking the active one falls back to the
    ''' layout stored in the document, guarded by the same flag as ChangeZoomWorkMode.
    ''' </summary>
    Private Sub ChangeDisplaystatus(ByVal strButton As String)
        bolDisplayStatusChange = True
        Select Case strButton

            Case "mnuAnzeigeDisplaySinglePage"
                Dim aktButton As Infragistics.Win.UltraWinToolbars.StateButtonTool
                aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplaySinglePage"), Infragistics.Win.UltraWinToolbars.StateButtonTool)

                If aktButton.Checked Then

                    pdfPageView.PageDisplayLayout = PDFPageDisplayLayout.SinglePage

                    aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayOneColumn"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                    aktButton.Checked = False

                    aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayTwoColumns"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                    aktButton.Checked = False

                Else

                    ' With no layout button checked, the viewer follows the document's own default
                    ' layout.
                    pdfPageView.PageDisplayLayout = PDFPageDisplayLayout.DocumentDefault

                End If

            Case "mnuAnzeigeDisplayOneColumn"

                Dim aktButton As Infragistics.Win.UltraWinToolbars.StateButtonTool
                aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayOneColumn"), Infragistics.Win.UltraWinToolbars.StateButtonTool)

                If aktButton.Checked Then

                    pdfPageView.PageDisplayLayout = PDFPageDisplayLayout.OneColumn

                    aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplaySinglePage"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                    aktButton.Checked = False

                    aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayTwoColumns"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                    aktButton.Checked = False

                Else

                    pdfPageView.PageDisplayLayout = PDFPageDisplayLayout.DocumentDefault

                End If

            Case "mnuAnzeigeDisplayTwoColumns"

                Dim aktButton As Infragistics.Win.UltraWinToolbars.StateButtonTool
                aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayTwoColumns"), Infragistics.Win.UltraWinToolbars.StateButtonTool)

                If aktButton.Checked Then

                    ' Two columns are shown with the first page in the left column.
                    pdfPageView.PageDisplayLayout = PDFPageDisplayLayout.TwoColumnLeft

                    aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplaySinglePage"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                    aktButton.Checked = False

                    aktButton = CType(Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayOneColumn"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                    aktButton.Checked = False

                Else

                    pdfPageView.PageDisplayLayout = PDFPageDisplayLayout.DocumentDefault

                End If

        End Select
        ' Released after all the button changes, so that later tool clicks are handled again.
        bolDisplayStatusChange = False
    End Sub

End Class
