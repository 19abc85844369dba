' Imports an offline data file (*.zgd) into the local databases after checking that the license
' row it carries matches this machine. On load, a one-shot timer opens the file dialog, and the
' first file chosen is imported at once; later choices only fill txtDateipfad and wait for
' butDatenImport. MakeAppOfflineDatenimport reads the file and passes its text through
' modCryptString.strDecrypt. It loads the result as XML into a DataSet, checks row 0 of
' staAppLizenzen, sets the shared connection-string globals from strAktDBPfad and hands the
' DataSet to WriteUpdateAppDateiImport. Progress goes to txtLog, which can be saved as a .log
' file.
Imports System.Text
Imports System.IO

Public Class frmLokalAppDatenimport

    ''' <summary>
    ''' Supplied by the caller; its IDHaupt is set to "Erfolg" after a successful import, so it must
    ''' be assigned before the form imports anything.
    ''' </summary>
    Public aktGeaendert As clsGeaendert
    Public bolMakeImport As Boolean = False
    ''' <summary>
    ''' Folder holding the database files; it is copied into strSYSDBPfad and used in every
    ''' connection string before the import runs, so the caller must set it first.
    ''' </summary>
    Public strAktDBPfad As String

    Public intArt As Short

    Private bolAufbau As Boolean
    ''' <summary>
    ''' Set True after any import that passed the license check, whether or not
    ''' WriteUpdateAppDateiImport reported success.
    ''' </summary>
    Private bolNeueDaten As Boolean = False

    ''' <summary>
    ''' Guards timStart_Tick so the file dialog opens on the first tick only.
    ''' </summary>
    Private bolFirsttime As Boolean = True

    ''' <summary>
    ''' Only the first file picked through MakeDateiSuchen is imported automatically; the flag is
    ''' cleared before that import, so every later selection needs a click on butDatenImport.
    ''' </summary>
    Private bolStartImport As Boolean = True


    Public Sub New()

        InitializeComponent()

        Me.Icon = Global.QuabeNor.My.Resources.Resources.RENBEDORIcon

    End Sub

    ''' <summary>
    ''' The timer defers the file dialog until after Load, so the form is shown before the modal
    ''' dialog opens; stopping the timer and clearing bolFirsttime together keep the dialog to one
    ''' opening even if another tick arrives.
    ''' </summary>
    Private Sub timStart_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timStart.Tick
        If bolFirsttime = True Then
            timStart.Stop()
            timStart.Enabled = False
            bolFirsttime = False

            ' Pumps pending messages and repaints so the form is visible behind the dialog.
            Application.DoEvents()
            Me.Refresh()

            MakeDateiSuchen()

        End If
    End Sub

    Private Sub frmMitarbeiterEingabe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Starting the timer here instead of opening the dialog directly lets Load finish first.
        timStart.Enabled = True
        timStart.Start()

    End Sub

    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Disabling butDatenImport matters because MakeAppOfflineDatenimport calls
    ''' Application.DoEvents, which would otherwise let a second click start a nested import.
    ''' </summary>
    Private Sub butDatenImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDatenImport.Click

        Me.Cursor = Cursors.WaitCursor
        lblBitteWarten.Visible = True
        butDatenImport.Enabled = False

        Me.Refresh()
        Application.DoEvents()

        MakeAppOfflineDatenimport()

        lblBitteWarten.Visible = False
        butDatenImport.Enabled = True

        Me.Refresh()
        Application.DoEvents()
        Me.Cursor = Cursors.Default


    End Sub

    Private Sub butDateiSuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDateiSuchen.Click

        MakeDateiSuchen()

    End Sub

    Private Sub butMeldungenLogfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMeldungenLogfile.Click

        Dim saveFileDialog As New SaveFileDialog

        saveFileDialog.Filter = "LOG Dateien (*.log)|*.log"
        saveFileDialog.FileName = ""
        saveFileDialog.FilterIndex = 1
        saveFileDialog.InitialDirectory = "C:\"
        saveFileDialog.RestoreDirectory = True

        Dim myFilestream As IO.StreamWriter

        If saveFileDialog.ShowDialog = DialogResult.OK Then

            ' Any I/O error is shown in a message box; the Finally restores the cursor in both
            ' cases.
            Try
                Me.Cursor = Cursors.WaitCursor

                Me.Refresh()

                ' An existing file at the chosen path is deleted before CreateText writes the
                ' whole txtLog content as a new file.
                If System.IO.File.Exists(saveFileDialog.FileName) Then
                    System.IO.File.Delete(saveFileDialog.FileName)
                End If

                'Open a text file for writing:
                myFilestream = System.IO.File.CreateText(saveFileDialog.FileName)


                myFilestream.Write(txtLog.Text)

                ' Close the file.
                myFilestream.Close()
            Catch Excep As Exception
                'Show the error message.
                MsgBox(Excep.Message, MsgBoxStyle.Critical)
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Shows a single-file picker for *.zgd files and puts the chosen path in txtDateipfad;
    ''' cancelling keeps the previous path and does nothing else.
    ''' </summary>
    Private Sub MakeDateiSuchen()

        Dim dateidialog As New OpenFileDialog


        dateidialog.Multiselect = False
        dateidialog.RestoreDirectory = True
        dateidialog.Title = "Wählen Sie die RENBEDOR Einzelbezug Offline Datei aus"
        dateidialog.Filter = "RENBEDOR Einzelbezug Offline Datei (*.zgd)|*.zgd"
        dateidialog.FilterIndex = 1

        If dateidialog.ShowDialog() = DialogResult.OK Then

            txtDateipfad.Text = dateidialog.FileName

            ' Same UI sequence as butDatenImport_Click, but only for the first selection; the flag
            ' is cleared before the import, so even a rejected file stops later selections from
            ' importing automatically.
            If bolStartImport = True Then

                bolStartImport = False
                Me.Cursor = Cursors.WaitCursor
                lblBitteWarten.Visible = True
                butDatenImport.Enabled = False

                Me.Refresh()
                Application.DoEvents()

                MakeAppOfflineDatenimport()

                lblBitteWarten.Visible = False
                butDatenImport.Enabled = True

                Me.Refresh()
                Application.DoEvents()
                Me.Cursor = Cursors.Default

            End If


        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the file passed the license check and the import was run, even if
    ''' WriteUpdateAppDateiImport reported failure; it stays False for an empty path, a missing file
    ''' or a rejected license.
    ''' </summary>
    Private Function MakeAppOfflineDatenimport() As Boolean

        Dim bolFilePasswordOK As Boolean

        MakeAppOfflineDatenimport = False

        ' Checked in this order: no path chosen, then a path whose file was removed after it was
        ' selected.
        If txtDateipfad.Text = "" Then

            MessageBox.Show("Bitte wählen Sie die RENBEDOR Einzelbezug Offline Datei aus!", "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ElseIf Not System.IO.File.Exists(txtDateipfad.Text) Then

            MessageBox.Show("Bitte ausgewählte Datei ist nicht mehr vorhanden!", "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Else

            MakeAppOfflineDatenimport = False

            ' The log is cleared for each attempt; every later entry is prepended, so the newest
            ' line is on top.
            txtLog.Text = ""

            Dim newAppDateiDataimport As String = txtDateipfad.Text

            ''Open the stream and read it back.
            Dim fs As FileStream = File.OpenRead(newAppDateiDataimport)
            ' The buffer is sized to the file length, filled in one Read call, and then decoded as
            ' UTF-8.
            Dim newAppFileByteRead(0 To fs.Length - 1) As Byte
            fs.Read(newAppFileByteRead, 0, newAppFileByteRead.Length)
            fs.Close()
            fs.Dispose()

            Dim utf As UTF8Encoding = New UTF8Encoding()

            Dim strFileAppDateiTEMP As String = utf.GetString(newAppFileByteRead)

            ' The returned string must be XML that DataSet.ReadXml can parse, including a
            ' staAppLizenzen table.
            Dim strFileAppDatei As String = modCryptString.strDecrypt(strFileAppDateiTEMP)

            Dim newAppFileByteReadDEC(0 To utf.GetByteCount(strFileAppDatei)) As Byte
            newAppFileByteReadDEC = utf.GetBytes(strFileAppDatei)

            ' The text is re-encoded to UTF-8 bytes and rewound to position 0 so that ReadXml
            ' parses from the start; without the Seek it would begin at the end of the written
            ' data.
            Dim memStream As MemoryStream = New MemoryStream()
            memStream.Write(newAppFileByteReadDEC, 0, newAppFileByteReadDEC.Length)
            memStream.Seek(0, SeekOrigin.Begin)

            Dim dsAppImportData As New DataSet
            dsAppImportData.ReadXml(memStream)

            memStream.Close()
            memStream = Nothing

            ' Starts as rejected, and only the fully nested success path below sets it True, so a
            ' table with zero rows also leads to rejection.
            bolFilePasswordOK = False

            If dsAppImportData.Tables("staAppLizenzen").Rows.Count > 0 Then

                Dim drDR As DataRow = dsAppImportData.Tables("staAppLizenzen").Rows(0)

                Dim strName As String = ""
                Dim strOrt As String = ""
                Dim strAppLizenzkey As String = ""
                Dim strAppRegistryKey As String = ""
                Dim strAppFreischaltung As String = ""

                ' Null columns are left as empty strings, so GetAppLizenzGesamtDetail always
                ' receives five non-null strings.
                If Not IsDBNull(drDR.Item("Name")) Then
                    strName = CType(drDR.Item("Name"), String)
                End If
                If Not IsDBNull(drDR.Item("Ort")) Then
                    strOrt = CType(drDR.Item("Ort"), String)
                End If
                If Not IsDBNull(drDR.Item("Lizenzkey")) Then
                    strAppLizenzkey = CType(drDR.Item("Lizenzkey"), String)
                End If
                If Not IsDBNull(drDR.Item("Registrierung")) Then
                    strAppRegistryKey = CType(drDR.Item("Registrierung"), String)
                End If
                If Not IsDBNull(drDR.Item("Freischaltung")) Then
                    strAppFreischaltung = CType(drDR.Item("Freischaltung"), String)
                End If

                Dim AppLizenzDetailTEMP As modAppLizenz.AppLizenzDetail

                AppLizenzDetailTEMP = modAppLizenz.GetAppLizenzGesamtDetail(strName, strOrt, strAppLizenzkey, strAppRegistryKey, strAppFreischaltung)

                ' Acceptance needs all of the following: an empty strMeldung, bolGueltig True,
                ' intLizenzart 1, 2, 5 or 6, intHDNrGesamt equal to CLng(strSYSMachineID), and
                ' intApplicationnummer 1. For example, a valid type 3 license fails at the type
                ' check, and a type 5 license whose intHDNrGesamt differs leaves the flag False.
                If AppLizenzDetailTEMP.strMeldung = "" Then

                    If AppLizenzDetailTEMP.bolGueltig = True Then

                        If AppLizenzDetailTEMP.intLizenzart = 1 Or AppLizenzDetailTEMP.intLizenzart = 2 Or AppLizenzDetailTEMP.intLizenzart = 5 Or AppLizenzDetailTEMP.intLizenzart = 6 Then

                            If AppLizenzDetailTEMP.intHDNrGesamt = CLng(strSYSMachineID) Then


                                If AppLizenzDetailTEMP.intApplicationnummer = 1 Then
                                    bolFilePasswordOK = True
                                Else
                                    bolFilePasswordOK = False
                                End If

                            End If

                        Else
                            bolFilePasswordOK = False
                        End If

                    End If

                Else

                    bolFilePasswordOK = False

                End If

            End If

            ' The rejection is logged with the file path and shown as a critical message, then the
            ' DataSet is disposed and nothing is written.
            If bolFilePasswordOK = False Then

                txtLog.Text = Now & " Die ausgewählte Datei " & vbNewLine & vbNewLine & txtDateipfad.Text & vbNewLine & vbNewLine & " ist nicht für diesen Rechner bestimmt!" & vbNewLine & txtLog.Text

                MsgBox("Die ausgewählte Datei ist nicht für diesen Rechner bestimmt!", MsgBoxStyle.Critical, "RENBEDOR Reader")
                dsAppImportData.Dispose()

            Else

                ' These module-level settings are assigned before WriteUpdateAppDateiImport runs,
                ' so any use of them during that call targets the four .fgd files under
                ' strAktDBPfad; the read variants add Mode=Read|Share Exclusive and the write
                ' variants leave out Mode.
                strSYSDBPfad = strAktDBPfad

                strConnectionRead = "Provider='Microsoft.Jet.OLEDB.4.0';" & "Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
                strConnectionIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';" & "Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"
                strConnectionSeitenIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';" & "Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"
                strConnectionWBRead = "Provider='Microsoft.Jet.OLEDB.4.0';" & "Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"

                strConnectionWrite = "Provider='Microsoft.Jet.OLEDB.4.0';" & "Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
                strConnectionIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';" & "Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"
                strConnectionSeitenIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';" & "Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"
                strConnectionWBWrite = "Provider='Microsoft.Jet.OLEDB.4.0';" & "Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"


                txtLog.Text = Now & " Die ausgewählte Datei ist gültig!" & vbNewLine & txtLog.Text

                ' DoEvents and Refresh after each log line let the text box repaint while the
                ' import runs on the UI thread.
                Application.DoEvents()

                Me.Refresh()

                txtLog.Text = Now & " Der Import wird gestartet" & vbNewLine & txtLog.Text

                Application.DoEvents()

                Me.Refresh()

                Dim importOK As Boolean = False

                ' The returned flag decides only the success message and the button state below.
                importOK = WriteUpdateAppDateiImport(dsAppImportData, Me)

                bolNeueDaten = True

                ' Because entries are prepended, txtLog now reads from the top: Importvorgang
                ' beendet, Der Import wird gestartet, Die ausgewählte Datei ist gültig.
                txtLog.Text = Now & " Importvorgang beendet" & vbNewLine & txtLog.Text

                Application.DoEvents()

                Me.Refresh()

                MakeAppOfflineDatenimport = True

                If importOK = True Then

                    MsgBox("Importvorgang erfolgreich durchgeführt!", MsgBoxStyle.Information, "RENBEDOR Reader")

                    ' Hiding both buttons after success stops a second import from this form;
                    ' closing it and saving the log remain available.
                    butDateiSuchen.Visible = False
                    butDatenImport.Visible = False

                    aktGeaendert.IDHaupt = "Erfolg"

                End If

            End If

        End If

    End Function

End Class
