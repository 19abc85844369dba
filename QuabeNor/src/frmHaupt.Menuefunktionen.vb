' These main-form menu handlers open modal dialogs for license add, reactivate and delete, for
' web, CD and server updates, and for option and info screens. Each dialog gets a new result
' holder (clsLizenzPur or clsGeaendert) built from empty strings and shared by reference. After
' ShowDialog returns, the caller reads Status, Lizenzart, IDHaupt or IDNeben from that holder. It
' then rebuilds the global connection strings, chains another dialog, or reloads the main data
' behind a splash form. The product-group combo handler moves the cutoff date forward and picks
' the tab that matches the group. CheckPurple colours tree nodes whose DataKey contains an article
' ID, across six trees and the open content windows.
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win
Imports System.ComponentModel.Design
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDF4NET
Imports Microsoft.Win32
Imports System.Management
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinTabbedMdi


Partial Public Class frmHaupt
    Inherits System.Windows.Forms.Form

#Region "Menüfunktionen MenüFunktionen"

#Region "Anmelden"
    ''' <summary>
    ''' Runs the license-add wizard, then branches on the Status it wrote into aktLizenzPur.
    ''' Depending on the branch it rebuilds connection strings, runs update steps, and reloads the
    ''' main data once at the end if bolAendern was set.
    ''' </summary>
    Private Sub openLizenzenHinzu()

        ' Set to True by any branch that changed licensing or data. The reload block at the end
        ' runs only when it is True.
        Dim bolAendern As Boolean = False
        Dim frmLizenzHinzu As New frmLizenzAssistentHinzu
        ' The wizard fills this holder by reference, and Status and Lizenzart are read after the
        ' dialog closes. It must therefore be assigned to the form before ShowDialog.
        Dim aktLizenzPur As clsLizenzPur = New clsLizenzPur("", "", "", "", "", "")

        With frmLizenzHinzu
            .bolStart = True
            .aktLizenzPur = aktLizenzPur

            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = True
            ' With no control box, the wizard can only be closed through its own buttons, so only
            ' the wizard's own logic sets Status.
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen
            .ShowDialog(Me)
        End With

        'Die Formulare sollen abgearbeitet werden.
        Select Case aktLizenzPur.Status
            Case "Erfolg" 'Lizenz konnte angemeldet werden
                'Registry-Daten lesen
                strSYSDBPfad = RegDatenlesenLetzte()
                GetProxydaten()
                GetPDFEinstellungen()
                ' Four database files (RENBEDOR3, FSVIG, FSVIS, FSVWB) each get a read string and
                ' a write string. The read strings add Mode=Read|Share Exclusive.
                strConnectionRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
                strConnectionIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"
                strConnectionSeitenIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"
                strConnectionWBRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"

                ' The write strings leave out the Mode part, so the provider's default open mode
                ' applies to them.
                strConnectionWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
                strConnectionIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"
                strConnectionSeitenIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"
                strConnectionWBWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"

                ' For an Einzel license only the web update runs, with autoupdate on and
                ' bolKeinDatenaufbau set. The data is then rebuilt by the reload block at the end,
                ' because bolAendern becomes True.
                If aktLizenzPur.Lizenzart = "Einzel" Then
                    'Nur funktionale Ausgabe
                    'Nur web-update machen
                    Dim frmLokalWebUpdateTMP As New frmLokalWebUpdate
                    Dim aktGeaendert As clsGeaendert = New clsGeaendert("", "", "", "")

                    With frmLokalWebUpdateTMP
                        .aktGeaendert = aktGeaendert
                        .aktfrmHaupt = aktfrmHaupt
                        .bolAutoupdate = True
                        .bolKeinDatenaufbau = True

                        .FormBorderStyle = FormBorderStyle.FixedSingle
                        .MaximizeBox = False
                        .MinimizeBox = False
                        .ShowInTaskbar = False
                        .ControlBox = False
                        .StartPosition = FormStartPosition.CenterParent
                        .ShowDialog()
                    End With
                    bolAendern = True
                End If

                ' For an Abo license MakeStart runs first. The client import then gets the
                ' database folder, the product group as a permission number, and the license
                ' tables.
                If aktLizenzPur.Lizenzart = "Abo" Then
                    MakeStart()


                    ' If IDProduktgruppe is not numeric, the permission stays 0 instead of CLng
                    ' raising a conversion error.
                    Dim lngBerechtigung As Long = 0
                    If IsNumeric(aktLizenzPur.IDProduktgruppe) Then
                        lngBerechtigung = CLng(aktLizenzPur.IDProduktgruppe)
                    End If

                    'Updateservice aufrufen usw.
                    CheckDatenClientImport(strSYSDBPfad, lngBerechtigung, dtLizenzen, dtAppLizenzen, Me)
                    bolAendern = True
                End If

            ' Both statuses mean a database path must be entered. Registry path, proxy and PDF
            ' settings are loaded before the path dialog opens, and the dialog also receives the
            ' license holder.
            Case "Serverkey", "DBEingabe" 'Anmeldeschlüssel
                strSYSDBPfad = RegDatenlesenLetzte()
                GetProxydaten()
                GetPDFEinstellungen()
                'frmDBEingabe aufrufen zur Eingabe das Datenbankpfades
                Dim frmDBEingabeTMP As New frmDBEingabe
                Dim aktGeaendert As clsGeaendert = New clsGeaendert("", "", "", "")
                With frmDBEingabeTMP
                    .bolStart = True 'Falls Registry-Daten abweichen
                    .aktGeaendert = aktGeaendert
                    .aktLizenzPur = aktLizenzPur
                    .FormBorderStyle = FormBorderStyle.FixedDialog
                    .MaximizeBox = False
                    .MinimizeBox = False
                    .ShowInTaskbar = True
                    .ControlBox = True
                    .StartPosition = FormStartPosition.CenterScreen
                    .ShowDialog(Me)

                    ' Only when the path dialog sets IDNeben to "AppUpdate" are the registry
                    ' values read again. In that case all eight connection strings are rebuilt for
                    ' the new folder and the web update runs.
                    If aktGeaendert.IDNeben = "AppUpdate" Then
                        'Registry-Daten lesen
                        strSYSDBPfad = RegDatenlesenLetzte()
                        GetProxydaten()
                        GetPDFEinstellungen()
                        strConnectionRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
                        strConnectionIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"
                        strConnectionSeitenIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"
                        strConnectionWBRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"

                        strConnectionWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
                        strConnectionIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"
                        strConnectionSeitenIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"
                        strConnectionWBWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"

                        'Nur web-update machen
                        Dim frmLokalWebUpdateTMP As New frmLokalWebUpdate
                        ' A separate holder keeps the web update's result apart from aktGeaendert,
                        ' whose IDNeben was just tested.
                        Dim aktGeaendertLokal As clsGeaendert = New clsGeaendert("", "", "", "")
                        With frmLokalWebUpdateTMP
                            .aktGeaendert = aktGeaendertLokal
                            .aktfrmHaupt = aktfrmHaupt
                            .bolAutoupdate = True
                            .bolKeinDatenaufbau = True

                            .FormBorderStyle = FormBorderStyle.FixedSingle
                            .MaximizeBox = False
                            .MinimizeBox = False
                            .ShowInTaskbar = False
                            .ControlBox = False

                            .StartPosition = FormStartPosition.CenterParent
                            .ShowDialog()
                        End With
                        bolAendern = True
                    End If

                    ' If the current license was removed during the dialog,
                    ' MakeExitAfterLizenzDelete decides what happens next. A False return leaves
                    ' the sub before any reload.
                    If bolSYSLizenzAktuellGeloescht = True Then
                        If MakeExitAfterLizenzDelete() = False Then
                            Exit Sub
                        End If
                    End If
                End With

            ' Any other status, including the empty one from the initial holder, leaves bolAendern
            ' False, so no reload happens.
            Case Else
                'nichts machen

        End Select


        'Wenn eine Änderung passiert ist, dann die Daten einmal entladen
        If bolAendern = True Then
            ' Refresh and DoEvents let the splash label paint before the synchronous clear and
            ' load block the UI thread.
            Dim calSpash As New frmSplash
            Try
                calSpash.Show()
                calSpash.lblNachrichten.Text = "Bitte warten, die Datenstruktur wird aufgebaut"
                calSpash.lblNachrichten.Refresh()
                Application.DoEvents()

                ' The loaded data is cleared first, and HauptDatenladen(False) then rebuilds it
                ' from the databases just configured.
                Datenloeschen()

                HauptDatenladen(False)

            Catch ex As Exception
                ' Errors from clearing or loading are shown and not rethrown. The Finally block
                ' closes and disposes the splash in both cases.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                calSpash.Close()
                calSpash.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Uses the same wizard-then-reload pattern as the add handler. Only the status "ReAktiviert"
    ''' leads to clearing and reloading the data; connection strings are not touched here.
    ''' </summary>
    Private Sub openLizenzenReaktivieren()

        Dim bolAendern As Boolean = False
        Dim frmLizenzReAktivieren As New frmLizenzAssistentReAktivieren
        Dim aktLizenzPur As clsLizenzPur = New clsLizenzPur("", "", "", "", "", "")

        With frmLizenzReAktivieren
            .bolStart = True
            .aktLizenzPur = aktLizenzPur

            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = True
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen
            .ShowDialog(Me)
        End With

        'Die Formulare sollen abgearbeitet werden.
        Select Case aktLizenzPur.Status
            Case "ReAktiviert" 'Lizenz konnte reaktiviert werden
                bolAendern = True
        End Select


        'Wenn eine Änderung passiert ist, dann die Daten einmal entladen
        If bolAendern = True Then
            Dim calSpash As New frmSplash
            Try
                calSpash.Show()
                calSpash.lblNachrichten.Text = "Bitte warten, die Datenstruktur wird aufgebaut"
                calSpash.lblNachrichten.Refresh()
                Application.DoEvents()

                Datenloeschen()

                HauptDatenladen(False)

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                calSpash.Close()
                calSpash.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs the license-delete wizard; only the status "Deaktiviert" counts as a change. If the
    ''' active license itself was deleted, the exit check runs before any reload.
    ''' </summary>
    Private Sub openLizenzenLoeschen()
        Dim bolAendern As Boolean = False
        Dim frmLizenzLoeschen As New frmLizenzAssistentLoeschen
        Dim aktLizenzPur As clsLizenzPur = New clsLizenzPur("", "", "", "", "", "")

        With frmLizenzLoeschen
            .bolStart = True
            .aktLizenzPur = aktLizenzPur

            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = True
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen
            .ShowDialog(Me)
        End With

        'Die Formulare sollen abgearbeitet werden.
        Select Case aktLizenzPur.Status
            Case "Deaktiviert"
                bolAendern = True
        End Select


        'Wenn eine Änderung passiert ist, dann die Daten einmal entladen
        If bolAendern = True Then
            ' This check comes before the splash is shown, so a False result from
            ' MakeExitAfterLizenzDelete ends the sub with nothing reloaded.
            If bolSYSLizenzAktuellGeloescht = True Then
                If MakeExitAfterLizenzDelete() = False Then
                    Exit Sub
                End If
            End If

            Dim calSpash As New frmSplash
            Try
                calSpash.Show()
                calSpash.lblNachrichten.Text = "Bitte warten, die Datenstruktur wird aufgebaut"
                calSpash.lblNachrichten.Refresh()
                Application.DoEvents()


                ' Unlike the add, reactivate and CD-update handlers, no Datenloeschen call comes
                ' before the reload here.
                HauptDatenladen(False)

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                calSpash.Close()
                calSpash.Dispose()
            End Try
        End If
    End Sub

#End Region

#Region "Download"
    ''' <summary>
    ''' bolStart controls both the dialog's autoupdate flag and its taskbar visibility. The result
    ''' holder is not read after the dialog closes.
    ''' </summary>
    Private Sub openLokalWebUpdate(Optional bolStart As Boolean = False)
        Dim frmLokalWebUpdateTMP As New frmLokalWebUpdate
        Dim aktGeaendert As clsGeaendert = New clsGeaendert("", "", "", "")

        With frmLokalWebUpdateTMP
            .aktGeaendert = aktGeaendert
            .aktfrmHaupt = Me
            ' openUpdateInfo passes True, so the update runs automatically and shows in the
            ' taskbar. A call with the default False does neither.
            .bolAutoupdate = bolStart

            .FormBorderStyle = FormBorderStyle.FixedSingle
            .MaximizeBox = False
            .MinimizeBox = False
            If bolStart = True Then
                .ShowInTaskbar = True
            Else
                .ShowInTaskbar = False
            End If

            .ControlBox = False
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
        End With

    End Sub
    ''' <summary>
    ''' Starts the CD update for the licenses of the group selected in the combo. The data is
    ''' cleared and reloaded only when the dialog sets IDHaupt to "JA".
    ''' </summary>
    Private Sub openLokalCDUpdate()
        Dim frmLokalCDUpdateTMP As New frmLokalCDUpdate
        Dim aktGeaendert As clsGeaendert = New clsGeaendert("", "", "", "")

        With frmLokalCDUpdateTMP
            .aktGeaendert = aktGeaendert
            .aktfrmHaupt = Me
            ' The combo's selected product group is mapped to its license IDs, so the CD update
            ' works on the group currently shown.
            .strIDLizenzen = GetIDLizenzenFromIDProduktgruppe(cmbIDProduktgruppe.SelectedValue)

            .FormBorderStyle = FormBorderStyle.FixedSingle
            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
        End With

        If aktGeaendert.IDHaupt = "JA" Then
            Dim calSpash As New frmSplash
            Try
                calSpash.Show()
                calSpash.lblNachrichten.Text = "Bitte warten, die Datenstruktur wird aufgebaut"
                calSpash.lblNachrichten.Refresh()
                Application.DoEvents()

                ' Calls go through aktfrmHaupt rather than Me, so the reload targets whichever
                ' form that field refers to.
                aktfrmHaupt.Datenloeschen()

                aktfrmHaupt.HauptDatenladen(False)

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                calSpash.Close()
                calSpash.Dispose()
            End Try

        End If
    End Sub
    Private Sub openLokalServerUpdate()
        ' True only when bolServerPfad is set and strOfflinePfad is neither empty nor "NO". For
        ' example, bolServerPfad True with strOfflinePfad "NO" falls through to the file check
        ' below.
        Dim bolServer As Boolean = False

        If aktSYSDatenpfad.bolServerPfad = True Then
            If aktSYSDatenpfad.strOfflinePfad <> "" Then
                'Vielleicht in der Netzwerkumgebung
                If aktSYSDatenpfad.strOfflinePfad <> "NO" Then
                    bolServer = True
                End If
            End If
        End If

        If bolServer = True Then

            ' Neither branch reads aktGeaendert after the dialog, so no data reload follows a
            ' server update.
            Dim frmLokalServerUpdateTMP As New frmLokalServerUpdate
            Dim aktGeaendert As clsGeaendert = New clsGeaendert("", "", "", "")

            With frmLokalServerUpdateTMP
                .aktGeaendert = aktGeaendert
                .aktfrmHaupt = Me

                .FormBorderStyle = FormBorderStyle.FixedSingle
                .MaximizeBox = False
                .MinimizeBox = False
                .ShowInTaskbar = False

                .ControlBox = False
                .StartPosition = FormStartPosition.CenterParent
                .ShowDialog(Me)
            End With
        Else
            ' Dir$ returns "" when the file is missing, so the update dialog opens only if
            ' RENBEDOR3.fgd exists under strServerPfad. Otherwise the user gets a connection
            ' message and nothing else happens.
            If Dir$(aktSYSDatenpfad.strServerPfad & "\" & "RENBEDOR3.fgd", vbNormal) <> "" Then
                Dim frmLokalServerUpdateTMP As New frmLokalServerUpdate
                Dim aktGeaendert As clsGeaendert = New clsGeaendert("", "", "", "")
                With frmLokalServerUpdateTMP
                    .aktGeaendert = aktGeaendert
                    .aktfrmHaupt = Me

                    .FormBorderStyle = FormBorderStyle.FixedSingle
                    .MaximizeBox = False
                    .MinimizeBox = False
                    .ShowInTaskbar = False

                    .ControlBox = False
                    .StartPosition = FormStartPosition.CenterParent
                    .ShowDialog(Me)
                End With
            Else
                MsgBox("Es konnte keine Verbindung zum Server aufgenommen werden!", MsgBoxStyle.Information)
            End If
        End If


    End Sub
#End Region

#Region "Online Optionen"

    ''' <summary>
    ''' Opens the configuration dialog modally without a result holder, so nothing is reloaded here
    ''' when it closes.
    ''' </summary>
    Private Sub openProxy()

        Dim frmOPTProxyTMP As New frmOPTKonfiguration
        With frmOPTProxyTMP
            .FormBorderStyle = FormBorderStyle.FixedDialog
            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = False

            .ControlBox = False
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
        End With
    End Sub

#End Region

#Region "PDF Optionen"

    ''' <summary>
    ''' Opens the PDF options dialog modally. As with the proxy dialog, no result is read and
    ''' nothing is reloaded afterwards.
    ''' </summary>
    Private Sub openPDFOptionen()

        Dim frmPDFOptionenTMP As New frmOPTPDFKonfiguration
        With frmPDFOptionenTMP
            .FormBorderStyle = FormBorderStyle.FixedDialog
            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = False

            .ControlBox = False
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
        End With
    End Sub

#End Region
#End Region

#Region "Infofunktionen Menü"
    ''' <summary>
    ''' Shows the update info. If the dialog sets IDHaupt to "Ja", the web update is started with
    ''' bolStart True.
    ''' </summary>
    Public Sub openUpdateInfo()
        Dim frmUpInT As New frmUpdateInfo
        Dim aktG As clsGeaendert = New clsGeaendert("", "", "", "")

        With frmUpInT
            .aktGeaendert = aktG

            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = True

            .ControlBox = False
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
        End With

        ' The value compared here is "Ja", while openLokalCDUpdate tests "JA". Each dialog's flag
        ' must be set with the exact text its caller checks.
        If aktG.IDHaupt = "Ja" Then
            openLokalWebUpdate(True)
        End If

    End Sub
    ''' <summary>
    ''' Opens the service test dialog modally; nothing is read from it afterwards.
    ''' </summary>
    Public Sub openOnlineVerbindungtesten()
        Dim frmOKT As New frmRENBEDORServiceTesten
        With frmOKT
            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = True

            .ControlBox = False
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
        End With
    End Sub
    ''' <summary>
    ''' Opens the database path permission test dialog modally; it has no result holder.
    ''' </summary>
    Public Sub openDBPfadBerechtigungenTesten()
        Dim frmDBTP As New frmDBPfadACLTesten
        With frmDBTP
            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = True

            .ControlBox = False
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
        End With
    End Sub

#End Region

    ''' <summary>
    ''' While bolAufbau is True the handler does nothing. Otherwise it stores the new group
    ''' globally, updates the cutoff date and license names, and aligns the tab.
    ''' </summary>
    Private Sub cmbIDProduktgruppe_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbIDProduktgruppe.SelectedIndexChanged
        If bolAufbau = False Then
            'Den Datenstichtag auch mitnehmen
            strSYSIDProduktgruppe = cmbIDProduktgruppe.SelectedValue
            ' The cutoff date comes from the licenses of the selected group. A date-picker value
            ' earlier than the cutoff is raised to it, and a later value is kept.
            datPUBDatenStichtag = GetDatenStichdatum(GetIDLizenzenFromIDProduktgruppe(cmbIDProduktgruppe.SelectedValue))
            If dtpStichtag.Value < datPUBDatenStichtag Then dtpStichtag.Value = datPUBDatenStichtag

            GetLizenzNamen()

            'Checken, welcher Tab ausgewählt ist
            CheckSelectedTab()
        End If

    End Sub

    ''' <summary>
    ''' Works out which product group the selected tab is bound to. The RVS tab uses internal number
    ''' 1, the RVE tab uses 2, and every other listed tab uses "" for all groups.
    ''' </summary>
    Private Sub CheckSelectedTab()
        Dim strIDProduktgruppe As String = ""
        ' With no selected tab, or a key not listed below, strIDProduktgruppe stays "" just like
        ' the all-groups tabs.
        If Not IsNothing(tabMenu.SelectedTab) Then
            Select Case tabMenu.SelectedTab.Key
                Case "Suche" 'TabSuche.Key
                    'Alle Produktgruppen aktiv
                    strIDProduktgruppe = ""
                Case "Verlauf" 'TabVerlauf.Key
                    'Alle Produktgruppen aktiv
                    strIDProduktgruppe = ""
                Case "Einzelbezug" 'TabEinzelbezug.Key
                    'Alle Produktgruppen aktiv
                    strIDProduktgruppe = ""
                Case "RVS" 'TabRVS.Key
                    'Fest RVS = 1
                    strIDProduktgruppe = GetIDProduktgruppeFromIDINTProduktgruppe(1)
                Case "RVE" 'TabRVE.Key
                    'Fest RVE = 2
                    strIDProduktgruppe = GetIDProduktgruppeFromIDINTProduktgruppe(2)
                Case "Wörterbuch" 'TabWoerterbuch.Key
                    'Alle Produktgruppen aktiv
                    strIDProduktgruppe = ""
                Case "RENBEDORAktuellStrasse" 'TabRENBEDORBaummodulStrasse.Key
                    'Alle Produktgruppen aktiv
                    strIDProduktgruppe = ""
                Case "RENBEDORAktuellSchiene" 'TabRENBEDORBaummodulSchiene.Key
                    'Alle Produktgruppen aktiv
                    strIDProduktgruppe = ""
            End Select
        End If

        'Wenn überhaupt ein anderer Wert, dann eine Tabdarstellung handeln
        If strSYSIDProduktgruppe <> strIDProduktgruppe Then
            ' Example: on the Suche tab the bound group is "", so any selected group differs from
            ' it. If that group's internal number is 2, the RVE tab is selected; numbers other
            ' than 1 or 2 leave the tab unchanged.
            Dim intProduktgruppe As Integer = GetIDINTProduktgruppeFromIDProduktgruppe(strSYSIDProduktgruppe)
            Select Case intProduktgruppe
                Case 1 'RVS
                    tabMenu.Tabs("RVS").Selected = True

                Case 2 'RVE
                    tabMenu.Tabs("RVE").Selected = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Runs CheckPurple for the IDArtikel of every row in dtSYSTEMPVerlauf, so each article in the
    ''' history table gets marked in the trees.
    ''' </summary>
    Private Sub MakeAufbauCheckPurple()
        Dim drVerlauf As DataRow
        For Each drVerlauf In dtSYSTEMPVerlauf.Rows
            CheckPurple(drVerlauf("IDArtikel"))
        Next
    End Sub
    ''' <summary>
    ''' Marks top-level nodes purple and not bold in six trees, and CheckPurpleDetail handles each
    ''' node's descendants. Finally the ID is passed to every open content window.
    ''' </summary>
    Public Sub CheckPurple(ByVal strID As String)
        'Alle Dokumneten-Nodes checken
        Dim objNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim objFor As Windows.Forms.Form
        Dim frmInhaltTMP As frmInhalt

        'Alle NODES abfragen
        For Each objNode In tvEinzelInhalt.Nodes
            ' InStr returns a position greater than zero when the DataKey contains strID anywhere,
            ' so the match is on a substring. For example, ID "12" also matches key "123".
            If InStr(objNode.DataKey, strID) > 0 Then
                objNode.Override.NodeAppearance.ForeColor = System.Drawing.Color.Purple
                objNode.Override.NodeAppearance.FontData.Bold = DefaultableBoolean.False
            End If
            'Vater-Knoten durchsuchen
            CheckPurpleDetail(strID, objNode)
        Next
        For Each objNode In tvRVS.Nodes
            If InStr(objNode.DataKey, strID) > 0 Then
                objNode.Override.NodeAppearance.ForeColor = System.Drawing.Color.Purple
                objNode.Override.NodeAppearance.FontData.Bold = DefaultableBoolean.False
            End If
            'Vater-Knoten durchsuchen
            CheckPurpleDetail(strID, objNode)
        Next
        For Each objNode In tvRVE.Nodes
            If InStr(objNode.DataKey, strID) > 0 Then
                objNode.Override.NodeAppearance.ForeColor = System.Drawing.Color.Purple
                objNode.Override.NodeAppearance.FontData.Bold = DefaultableBoolean.False
            End If
            'Vater-Knoten durchsuchen
            CheckPurpleDetail(strID, objNode)
        Next
        For Each objNode In tvArbeitspapiere.Nodes
            If InStr(objNode.DataKey, strID) > 0 Then
                objNode.Override.NodeAppearance.ForeColor = System.Drawing.Color.Purple
                objNode.Override.NodeAppearance.FontData.Bold = DefaultableBoolean.False
            End If
            'Vater-Knoten durchsuchen
            CheckPurpleDetail(strID, objNode)
        Next
        For Each objNode In tvAktuellStrasse.Nodes
            If InStr(objNode.DataKey, strID) > 0 Then
                objNode.Override.NodeAppearance.ForeColor = System.Drawing.Color.Purple
                objNode.Override.NodeAppearance.FontData.Bold = DefaultableBoolean.False
            End If
            'Vater-Knoten durchsuchen
            CheckPurpleDetail(strID, objNode)
        Next
        For Each objNode In tvAktuellSchiene.Nodes
            If InStr(objNode.DataKey, strID) > 0 Then
                objNode.Override.NodeAppearance.ForeColor = System.Drawing.Color.Purple
                objNode.Override.NodeAppearance.FontData.Bold = DefaultableBoolean.False
            End If
            'Vater-Knoten durchsuchen
            CheckPurpleDetail(strID, objNode)
        Next

        ' MDI children are found by the form name "frmInhalt" and then cast, so each content
        ' window applies its own CheckPurple to the same ID.
        For Each objFor In Me.MdiChildren
            If objFor.Name = "frmInhalt" Then
                frmInhaltTMP = objFor
                frmInhaltTMP.CheckPurple(strID)
            End If
        Next
    End Sub
End Class
