' Drives the grid of additional documents on the PDF form. It shapes the grid's columns for
' whichever of three modes is active, lets the user save the selected document to a chosen
' location, and opens a document on double-click. Three flags set the mode. They are tested in the
' same order everywhere, and they pick both the visible columns and the DataTable that a row ID is
' looked up in. Saving and opening both take the ID from the row's first cell, find the matching
' DataRow, and resolve its stored ArtikelLink against the strSYSDBPfad base path. When saving, fgc
' files are passed through NewDecryptToFile and all other files are copied unchanged.
Option Explicit On
Imports System.IO
Imports System.Management
Imports System.Runtime.InteropServices
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports O2S.Components.PDF4NET.IO.FileChannels
Partial Public Class frmPDF
    Inherits System.Windows.Forms.Form


#Region "Public Structures"
    ''' <summary>
    ''' Sequential layout keeps the fields in declaration order, so the order must stay as it is if
    ''' the structure is marshalled to native code; CharSet.Auto marshals the String fields as
    ''' pointers to Unicode strings on NT-based Windows.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Public Structure PRINTER_INFO_2
        Dim pServerName As String 'name of print server
        Dim pPrinterName As String 'name of print queue
        Dim pShareName As String 'name of SMB/RFC1001 share name
        Dim pPortName As String 'name of default port
        Dim pDriverName As String
        Dim pComment As String
        Dim pLocation As String
        Dim pDevMode As Integer  'ignored (0 only).
        Dim pSepFile As String
        Dim pPrintProcessor As String
        Dim pDatatype As String
        Dim pParameters As String
        Dim pSecurityDescriptor As Integer
        Dim Attributes As Integer
        Dim Priority As Integer
        Dim DefaultPriority As Integer
        Dim StartTime As Integer
        Dim UntilTime As Integer
        Dim Status As Integer
        Dim cJobs As Integer
        Dim AveragePPM As Integer
    End Structure
#End Region

#Region "Variable Declaration"

#End Region

#Region "dgDokumenteZusatz"
    ''' <summary>
    ''' Runs when the grid binds its data source and makes the grid a read-only, single-row picker;
    ''' the column set depends on which mode flag is active.
    ''' </summary>
    Private Sub dgDokumenteZusatz_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dgDokumenteZusatz.InitializeLayout

        e.Layout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand

        With e.Layout.Override
            .AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
            .AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            .RowSelectors = Infragistics.Win.DefaultableBoolean.False
            ' With one selectable row, the save button's check for exactly one selected row fails
            ' only when nothing is selected.
            .MaxSelectedRows = 1
            .CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        End With

        With e.Layout.Override
            .RowAppearance.BackColor = Color.FromArgb(245, 245, 245)
            .RowAlternateAppearance.BackColor = Color.FromArgb(245, 245, 224)
        End With

        ' The flags are tested in this order, so if several are set, bolDokumentZusatz wins, then
        ' bolAppProduktZusatz; if none is set, the default layout stays. Every column named below
        ' must exist in the bound table for that mode, or the column lookup fails.
        If bolDokumentZusatz Then

            ' ID and internal columns are hidden but stay in the row, so Cells(0) still returns
            ' the hidden ID that the save and open handlers look up.
            e.Layout.Bands(0).Columns("IDProduktArtikel").Hidden = True
            e.Layout.Bands(0).Columns("IDProduktVersion").Hidden = True
            e.Layout.Bands(0).Columns("IDArtikel").Hidden = True
            e.Layout.Bands(0).Columns("Sortierung").Hidden = True
            e.Layout.Bands(0).Columns("ArtikelLink").Hidden = True
            e.Layout.Bands(0).Columns("ArtikelExt").Hidden = True
            e.Layout.Bands(0).Columns("md5FGD").Hidden = True
            e.Layout.Bands(0).Columns("StartSeite").Hidden = True
            e.Layout.Bands(0).Columns("NullSeite").Hidden = True
            e.Layout.Bands(0).Columns("PDFSeiten").Hidden = True
            e.Layout.Bands(0).Columns("AenderungsdatumIntern").Hidden = True
            e.Layout.Bands(0).Columns("Locked").Hidden = True
            e.Layout.Bands(0).Columns("Aenderung").Hidden = True
            e.Layout.Bands(0).Columns("AenderungVon").Hidden = True

            e.Layout.Bands(0).Columns("ArtikelDatei").Header.Caption = "Dateiname"
            e.Layout.Bands(0).Columns("Ausgabedatum").Header.Caption = "Ausgabedatum"
            e.Layout.Bands(0).Columns("Ausserkraftdatum").Header.Caption = "Außerkraftdatum"

            ' The German culture with "MMMM, yyyy" shows only the full German month name, a comma
            ' and the four-digit year; the day is dropped.
            e.Layout.Bands(0).Columns("Ausgabedatum").Format = "MMMM, yyyy"
            e.Layout.Bands(0).Columns("Ausgabedatum").FormatInfo = Globalization.CultureInfo.CreateSpecificCulture("de")

            e.Layout.Bands(0).Columns("Ausserkraftdatum").Format = "MMMM, yyyy"
            e.Layout.Bands(0).Columns("Ausserkraftdatum").FormatInfo = Globalization.CultureInfo.CreateSpecificCulture("de")

            e.Layout.Bands(0).Columns("ArtikelDatei").Width = 400
            e.Layout.Bands(0).Columns("Ausgabedatum").Width = 100
            e.Layout.Bands(0).Columns("Ausserkraftdatum").Width = 100

        ElseIf bolAppProduktZusatz Then

            ' This mode's table uses IDAppProduktArtikel as key and has no AenderungsdatumIntern
            ' column to hide, unlike the other two modes.
            e.Layout.Bands(0).Columns("IDAppProduktArtikel").Hidden = True
            e.Layout.Bands(0).Columns("IDAppProdukt").Hidden = True
            e.Layout.Bands(0).Columns("IDArtikel").Hidden = True
            e.Layout.Bands(0).Columns("Sortierung").Hidden = True
            e.Layout.Bands(0).Columns("ArtikelLink").Hidden = True
            e.Layout.Bands(0).Columns("ArtikelExt").Hidden = True
            e.Layout.Bands(0).Columns("md5FGD").Hidden = True
            e.Layout.Bands(0).Columns("StartSeite").Hidden = True
            e.Layout.Bands(0).Columns("NullSeite").Hidden = True
            e.Layout.Bands(0).Columns("PDFSeiten").Hidden = True
            e.Layout.Bands(0).Columns("Locked").Hidden = True
            e.Layout.Bands(0).Columns("Aenderung").Hidden = True
            e.Layout.Bands(0).Columns("AenderungVon").Hidden = True

            e.Layout.Bands(0).Columns("ArtikelDatei").Header.Caption = "Dateiname"
            e.Layout.Bands(0).Columns("Ausgabedatum").Header.Caption = "Ausgabedatum"
            e.Layout.Bands(0).Columns("Ausserkraftdatum").Header.Caption = "Außerkraftdatum"

            e.Layout.Bands(0).Columns("Ausgabedatum").Format = "MMMM, yyyy"
            e.Layout.Bands(0).Columns("Ausgabedatum").FormatInfo = Globalization.CultureInfo.CreateSpecificCulture("de")

            e.Layout.Bands(0).Columns("Ausserkraftdatum").Format = "MMMM, yyyy"
            e.Layout.Bands(0).Columns("Ausserkraftdatum").FormatInfo = Globalization.CultureInfo.CreateSpecificCulture("de")

            e.Layout.Bands(0).Columns("ArtikelDatei").Width = 400
            e.Layout.Bands(0).Columns("Ausgabedatum").Width = 100
            e.Layout.Bands(0).Columns("Ausserkraftdatum").Width = 100

        ElseIf bolAppDokumentZusatz Then

            ' Same pattern as the first mode, keyed by IDAppProduktVersionArtikel, with the extra
            ' nAktiv column also hidden.
            e.Layout.Bands(0).Columns("IDAppProduktVersionArtikel").Hidden = True
            e.Layout.Bands(0).Columns("IDAppProduktVersion").Hidden = True
            e.Layout.Bands(0).Columns("IDArtikel").Hidden = True
            e.Layout.Bands(0).Columns("Sortierung").Hidden = True
            e.Layout.Bands(0).Columns("ArtikelLink").Hidden = True
            e.Layout.Bands(0).Columns("ArtikelExt").Hidden = True
            e.Layout.Bands(0).Columns("md5FGD").Hidden = True
            e.Layout.Bands(0).Columns("StartSeite").Hidden = True
            e.Layout.Bands(0).Columns("NullSeite").Hidden = True
            e.Layout.Bands(0).Columns("PDFSeiten").Hidden = True
            e.Layout.Bands(0).Columns("AenderungsdatumIntern").Hidden = True
            e.Layout.Bands(0).Columns("nAktiv").Hidden = True
            e.Layout.Bands(0).Columns("Locked").Hidden = True
            e.Layout.Bands(0).Columns("Aenderung").Hidden = True
            e.Layout.Bands(0).Columns("AenderungVon").Hidden = True

            e.Layout.Bands(0).Columns("ArtikelDatei").Header.Caption = "Dateiname"
            e.Layout.Bands(0).Columns("Ausgabedatum").Header.Caption = "Ausgabedatum"
            e.Layout.Bands(0).Columns("Ausserkraftdatum").Header.Caption = "Außerkraftdatum"

            e.Layout.Bands(0).Columns("Ausgabedatum").Format = "MMMM, yyyy"
            e.Layout.Bands(0).Columns("Ausgabedatum").FormatInfo = Globalization.CultureInfo.CreateSpecificCulture("de")

            e.Layout.Bands(0).Columns("Ausserkraftdatum").Format = "MMMM, yyyy"
            e.Layout.Bands(0).Columns("Ausserkraftdatum").FormatInfo = Globalization.CultureInfo.CreateSpecificCulture("de")

            e.Layout.Bands(0).Columns("ArtikelDatei").Width = 400
            e.Layout.Bands(0).Columns("Ausgabedatum").Width = 100
            e.Layout.Bands(0).Columns("Ausserkraftdatum").Width = 100

        End If

    End Sub

    ''' <summary>
    ''' Drops the active row and cell and empties all three selection collections so that no
    ''' document counts as picked; refreshing before and after repaints the grid in its cleared
    ''' state.
    ''' </summary>
    Private Sub MakeDokumenteZusatzSelectionClear()
        dgDokumenteZusatz.Refresh()
        dgDokumenteZusatz.ActiveRow = Nothing
        dgDokumenteZusatz.ActiveCell = Nothing
        dgDokumenteZusatz.Selected.Rows.Clear()
        dgDokumenteZusatz.Selected.Cells.Clear()
        dgDokumenteZusatz.Selected.Columns.Clear()
        dgDokumenteZusatz.Refresh()
    End Sub
    Private Sub butDokumenteZusatzSpeichern_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butDokumenteZusatzSpeichern.Click
        ' Zero selected rows is the only case this catches, because MaxSelectedRows is 1.
        If dgDokumenteZusatz.Selected.Rows.Count <> 1 Then
            MsgBox("Bitte wählen Sie ein Dokument aus!", MsgBoxStyle.Information)
        Else
            ' The first cell holds the mode's ID column, whether or not it is hidden.
            SaveZusatzDokument(dgDokumenteZusatz.Selected.Rows(0).Cells(0).Text)
        End If

    End Sub

    ''' <summary>
    ''' Looks up the row for strID, offers a SaveFileDialog with a name and a filter derived from
    ''' the stored file, then decrypts or copies the stored file to the chosen target. Every outcome
    ''' is reported to the user through message boxes, and no error reaches the caller.
    ''' </summary>
    Private Sub SaveZusatzDokument(ByVal strID As String)

        ' get Datei
        Dim strDatei As String = ""
        Dim strDateiOhneExt As String = ""
        Dim strEndung As String = ""
        Dim strDBPfad As String = ""

        Dim drArray() As DataRow

        ' DataTable.Select takes a filter expression with the ID quoted as a string literal, so
        ' the ID has to match the column's stored value exactly. Without an active mode there is
        ' no table to search, and the method returns at once.
        If bolDokumentZusatz Then
            drArray = dtProduktVersionenArtikel.Select("IDProduktArtikel='" & strID & "'")
        ElseIf bolAppProduktZusatz Then
            drArray = dtAppProduktArtikel.Select("IDAppProduktArtikel='" & strID & "'")
        ElseIf bolAppDokumentZusatz Then
            drArray = dtAppProduktVersionenArtikel.Select("IDAppProduktVersionArtikel='" & strID & "'")
        Else
            Exit Sub
        End If

        ' If no row matches, the path strings stay empty; the later File.Exists check on the bare
        ' base path then decides whether anything is written.
        If drArray.Length > 0 Then

            Dim dr As DataRow = drArray(0)

            ' ArtikelLink is the path relative to strSYSDBPfad, and ArtikelDatei is the display
            ' name that the dialog suggests.
            If Not IsDBNull(dr("ArtikelLink")) Then
                strDBPfad = CStr(dr("ArtikelLink"))
            End If

            If Not IsDBNull(dr("ArtikelDatei")) Then
                strDatei = CStr(dr("ArtikelDatei"))
            End If

            If Not IsDBNull(dr("ArtikelExt")) Then
                strEndung = CStr(dr("ArtikelExt"))
            End If

            '1. Datei nicht vorhanden? Abbruch
            If Not (File.Exists(strSYSDBPfad & strDBPfad)) Then
                ' Checking before the dialog opens spares the user from choosing a target for a
                ' source that is already gone.
                MessageBox.Show("Die Datei konnte nicht gefunden werden!", "Datei speichern",
           MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

        End If

        Dim strDateiEndung As String = ""
        Dim strDBPfadOhneExt As String = ""

        ' The extension comparison ignores case, so "FGC" and "fgc" both take the decrypting path.
        If LCase(strEndung) = "fgc" Then

            ' Cutting off the last four characters removes ".fgc", so both strings must be at
            ' least four characters long. For example, a stored link "docs\a.pdf.fgc" becomes
            ' "docs\a.pdf", and the dialog filter then offers pdf.
            strDateiOhneExt = strDatei.Substring(0, strDatei.Length - 4)
            strDBPfadOhneExt = strDBPfad.Substring(0, strDBPfad.Length - 4)
            ' The dialog's extension comes from the trimmed stored path's last extension with the
            ' dot removed, so ".pdf" becomes "pdf".
            strDateiEndung = Path.GetExtension(strSYSDBPfad & strDBPfadOhneExt)
            strDateiEndung = strDateiEndung.Replace(".", "")

        Else

            ' For a plain file, the stored name and the ArtikelExt value are used as they are;
            ' ArtikelExt is expected without a dot, for example "docx".
            strDateiOhneExt = strDatei
            strDBPfadOhneExt = strDBPfad
            strDateiEndung = strEndung

        End If

        ' SaveFileDialog Instanzierung und Eigenschaften
        Dim sfdDokumentSpeichern As New SaveFileDialog()
        sfdDokumentSpeichern.FileName = strDateiOhneExt

        ' This builds a single-entry filter, for example "DOCX Datei (*.docx)|*.docx", which
        ' limits the dialog to the one real type of the document.
        sfdDokumentSpeichern.Filter = UCase(strDateiEndung) & " Datei (*." & strDateiEndung & ")|*." & strDateiEndung
        sfdDokumentSpeichern.FilterIndex = 1
        sfdDokumentSpeichern.RestoreDirectory = True

        If sfdDokumentSpeichern.ShowDialog() = DialogResult.OK Then

            ' The source is checked again because time may have passed while the dialog was open;
            ' if it is gone now, the method ends without a message.
            If File.Exists(strSYSDBPfad & strDBPfad) Then

                ' File.Copy here does not overwrite, so an existing target must be confirmed and
                ' deleted first.
                If File.Exists(sfdDokumentSpeichern.FileName) Then

                    Dim result As Boolean

                    result = MessageBox.Show("Die Datei ist im Zielordner bereits vorhanden!" & vbNewLine & vbNewLine & "Soll diese überschrieben werden?", "Datei speichern",
             MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes

                    If result Then

                        ' A failed delete is reported, but execution still moves on to the copy
                        ' attempt, which then fails on the file that is still there and shows the
                        ' second message.
                        Try
                            File.Delete(sfdDokumentSpeichern.FileName)
                        Catch ex1 As Exception
                            MessageBox.Show("Die Datei konnte nicht gespeichert werden!", "Datei speichern",
                 MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Try

                        ' fgc sources go through NewDecryptToFile, and other files are copied byte
                        ' for byte.
                        Try

                            If LCase(strEndung) = "fgc" Then
                                ' Entschlüsseln Neu
                                NewDecryptToFile(strSYSDBPfad & strDBPfad, sfdDokumentSpeichern.FileName)
                            Else
                                File.Copy(strSYSDBPfad & strDBPfad, sfdDokumentSpeichern.FileName)
                            End If

                            ' DefaultDesktopOnly shows the prompt on the default desktop, and
                            ' Button2 makes "No" the default answer, so pressing Enter does not
                            ' open the file.
                            result = MessageBox.Show("Datei erfolgreich gespeichert!" & vbNewLine & vbNewLine & "Wollen Sie die Datei öffnen?", "Datei speichern",
             MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2, MessageBoxOptions.DefaultDesktopOnly, False) = DialogResult.Yes

                            If result = True Then
                                ' Process.Start opens the saved file with the application
                                ' associated with its extension; an error from it lands in the
                                ' same Catch and is reported as a save failure.
                                Process.Start(sfdDokumentSpeichern.FileName)
                            End If

                        Catch ex As Exception

                            MessageBox.Show("Die Datei konnte nicht gespeichert werden!", "Datei speichern",
                 MessageBoxButtons.OK, MessageBoxIcon.Information)

                        End Try

                    Else
                        ' Declining to overwrite leaves the existing target untouched and ends
                        ' silently.
                        Exit Sub
                    End If
                Else

                    ' The target does not exist yet, so no delete is needed and File.Copy can
                    ' create the file directly.
                    Try

                        If LCase(strEndung) = "fgc" Then
                            ' Entschlüsseln Neu
                            NewDecryptToFile(strSYSDBPfad & strDBPfad, sfdDokumentSpeichern.FileName)
                        Else
                            File.Copy(strSYSDBPfad & strDBPfad, sfdDokumentSpeichern.FileName)
                        End If

                        Dim result As Boolean

                        result = MessageBox.Show("Datei erfolgreich gespeichert!" & vbNewLine & vbNewLine & "Wollen Sie die Datei öffnen?", "Datei speichern",
                         MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2, MessageBoxOptions.DefaultDesktopOnly, False) = DialogResult.Yes

                        If result = True Then
                            Process.Start(sfdDokumentSpeichern.FileName)
                        End If

                    Catch ex As Exception

                        MessageBox.Show("Die Datei konnte nicht gespeichert werden!", "Datei speichern",
             MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End Try

                End If

            End If

        End If

    End Sub

    Private Sub dgDokumenteZusatz_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles dgDokumenteZusatz.DoubleClickRow
        openDokumenteZusatz(e.Row.Cells(0).Text)
    End Sub

    ''' <summary>
    ''' Opens the stored file itself from the document store without saving a copy first, so an fgc
    ''' document is handed to the shell as stored and not decrypted. The default empty ID matches no
    ''' row, and the method then returns without a message.
    ''' </summary>
    Private Sub openDokumenteZusatz(Optional ByVal strID As String = "")
        Dim strDatei As String = ""
        Dim strEndung As String = ""

        Dim drArray() As DataRow

        ' Only two modes are handled here; in the bolAppProduktZusatz mode a double-click does
        ' nothing.
        If bolDokumentZusatz Then
            drArray = dtProduktVersionenArtikel.Select("IDProduktArtikel='" & strID & "'")
        ElseIf bolAppDokumentZusatz Then
            drArray = dtAppProduktVersionenArtikel.Select("IDAppProduktVersionArtikel='" & strID & "'")
        Else
            Exit Sub
        End If

        If drArray.Length > 0 Then

            Dim dr As DataRow = drArray(0)

            If Not IsDBNull(dr("ArtikelLink")) Then
                strDatei = CStr(dr("ArtikelLink"))
            End If

            If Not IsDBNull(dr("ArtikelExt")) Then
                strEndung = CStr(dr("ArtikelExt"))
            End If

            ' A missing file and a failed start each get their own message, so the user can tell a
            ' wrong path from a file that cannot be opened.
            If File.Exists(strSYSDBPfad & strDatei) Then
                Try
                    Process.Start(strSYSDBPfad & strDatei)
                Catch exexc As Exception
                    MessageBox.Show("Die Datei konnte nicht geöffnet werden!", "Datei",
                       MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End Try
            Else
                MessageBox.Show("Die Datei konnte nicht gefunden werden!", "Datei",
                       MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            Exit Sub
        End If
    End Sub

#End Region

End Class
