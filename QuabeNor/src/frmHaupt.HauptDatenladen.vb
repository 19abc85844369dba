' Reloads every data view of the main form. It picks the product group, builds the Jet connection
' strings for the current data-path mode and clears all license globals. It then validates the
' product-group subscription license and the first single-purchase license against the machine ID.
' The results set the tabs, the PDF rights, the school-version flags and possibly an earlier
' cutoff date. Only after that are the table of contents and every tree rebuilt, because the
' contents are built with the cutoff chosen during the license check. After the rebuild it shows
' the update status, opens the start and content windows, and on a start run may offer update
' information. When bolStart is True, progress is written to the splash form, which is closed on
' most exit paths.
Imports QuabeNor.modDaten
Imports QuabeNor.modGlobals
Imports QuabeNor.modDataBinary
Imports QuabeNor.modGetSetRegistry
Imports QuabeNor.modDatumDaten

Partial Public Class frmHaupt
    Inherits Form

    ''' <summary>
    ''' bolStart marks the run at program start: it gates the splash updates, the closing of the
    ''' splash, setting bolStartInhalt and the closing update-information offer; the rest runs the
    ''' same on later reloads.
    ''' </summary>
    Public Sub HauptDatenladen(ByVal bolStart As Boolean)
        Dim rowLetzterAbo As DataRow
        Dim objFormEingabe As frmDBEingabe
        Dim aktGeaendertEingabe As clsGeaendert
        Dim rowsLizenzen() As DataRow
        Dim objLizenzDetail As modLizenz.LizenzDetail
        Dim objAppLizenzDetail As modAppLizenz.AppLizenzDetail
        Dim bolGueltigerKey As Boolean
        Dim bolGueltigerKeyApp As Boolean
        Dim datUpdate As DateTime
        Dim datLetztesUpdateNaechste As DateTime
        Dim bolUpdateAufrufenAbo As Boolean
        Dim formChild As Form
        Dim bolUpdateOffersicht As Boolean

        ' Cleared first, so if the combo is empty and the registry holds nothing, the group stays
        ' empty and the first licensed group is chosen further down.
        strSYSIDProduktgruppe = ""

        Dim strIDLizenzgruppenRegistry As String = ""

        '+++ Neu seit 3.5.0
        'Abo-Produktgruppe
        If cmbIDProduktgruppe.Text <> "" Then
            ' The combo's text only decides whether a selection exists; the value actually used is
            ' SelectedValue, the group's id.
            strSYSIDProduktgruppe = CType(cmbIDProduktgruppe.SelectedValue, String)
        Else
            ' Falls back to the last subscription group stored in the registry; the local copy is
            ' kept so the code can later tell that the group came from the registry and not from
            ' the combo.
            strIDLizenzgruppenRegistry = RegDatenlesenLastAbo()
            If strIDLizenzgruppenRegistry <> "" Then
                strSYSIDProduktgruppe = strIDLizenzgruppenRegistry
            End If
        End If


        'RENBEDOR.fgd - Verbindung muss zu den Daten hergestellt werden!
        Datenloeschen()

        ' Stays True for the whole rebuild and is set back to False only after the child windows
        ' have been opened.
        bolAufbau = True

        ' The search-changed flag is cleared on every reload.
        bolSucheGeaendert = False

        ' Stays False until the splash has been closed on a start run.
        bolStartInhalt = False

        ' Each path mode sets all eight strings; if more than one flag is True the last block
        ' wins, and if none is True the strings keep their previous values. The write strings
        ' carry no Mode entry and are the same in all three modes.
        If aktSYSDatenpfad.bolClientPfad = True Then
            ' Client mode opens all four read connections with Mode=Read|Share Exclusive; the four
            ' files are the main data file and the FSVIG, FSVIS and FSVWB files in strSYSDBPfad.
            strConnectionRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
            strConnectionIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"
            strConnectionSeitenIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"
            strConnectionWBRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"

            ' Write connections omit Mode, so the provider's default open mode applies.
            strConnectionWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
            strConnectionIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"
            strConnectionSeitenIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"
            strConnectionWBWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"
        End If
        ' Server mode reads the main, FSVIG and FSVIS files with plain Mode=Read, so other users
        ' can keep them open at the same time; only the FSVWB read keeps Share Exclusive.
        If aktSYSDatenpfad.bolServerPfad = True Then
            strConnectionRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Mode=Read;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
            strConnectionIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Mode=Read;Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"
            strConnectionSeitenIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Mode=Read;Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"
            strConnectionWBRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"

            strConnectionWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
            strConnectionIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"
            strConnectionSeitenIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"
            strConnectionWBWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"
        End If
        ' Offline mode uses the same strings as client mode.
        If aktSYSDatenpfad.bolOfflinePfad = True Then
            strConnectionRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
            strConnectionIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"
            strConnectionSeitenIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"
            strConnectionWBRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"

            strConnectionWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
            strConnectionIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"
            strConnectionSeitenIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"
            strConnectionWBWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='YOUR_DB_PASSWORD';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"

        End If

        ' Drag and drop is enabled on the tree, and HideSelection False keeps the selected node
        ' highlighted after focus leaves the tree.
        tvRVS.AllowDrop = True

        tvRVS.HideSelection = False

        ' All subscription-license globals are reset, so a missing or failing license cannot leave
        ' values from an earlier load active.
        strSYSKunde = ""
        strSYSOrt = ""
        strSYSLizenzkey = ""
        strSYSRegistrierkey = ""
        strSYSFreischaltkey = ""
        intSYSLizenzart = 0
        intSYSIDINTProduktgruppe = 0
        ' 0S is a Short literal.
        intSYSLizenznummer = 0S
        strSYSIDLizenzen = ""
        ' Nothing for a DateTime is DateTime.MinValue, the same value as an uninitialised
        ' DateTime.
        datPUBLizenzStichtag = Nothing
        datPUBLizenzGueltigAb = Nothing
        strSYSLizenzkeyZusatz = ""
        bolSYSPDFDrucken = False
        bolSYSPDFSpeichern = False
        bolSYSPDFTextKopieren = False
        bolSYSSchulversion = False

        ' The single-purchase license globals are reset in the same way.
        strSYSAppKunde = ""
        strSYSAppOrt = ""
        strSYSAppLizenzkey = ""
        strSYSAppRegistrierkey = ""
        strSYSAppFreischaltkey = ""
        intSYSAppLizenzart = 0
        intSYSAppIDINTApplication = 0
        intSYSAppLizenznummer = 0
        strSYSAppIDAppLizenzen = ""
        bolSYSAppSchulversion = False

        ' All content tabs start hidden; further down only the Einzelbezug tab is shown again
        ' directly, when single-purchase license rows exist.
        tabMenu.Tabs("Einzelbezug").Visible = False
        tabMenu.Tabs("RVS").Visible = False
        tabMenu.Tabs("RVSEN").Visible = False
        tabMenu.Tabs("RVE").Visible = False
        tabMenu.Tabs("Wörterbuch").Visible = False

        ' Called with 0 before any license has been evaluated.
        Call MakeRVSRVENichtsGruppe(0)

        ' MakeStart returns "Conn" when the data cannot be reached; any other value counts as
        ' success. On failure the whole load is skipped and the globals stay in their reset state.
        If MakeStart() = "Conn" Then
            MsgBox("Es konnte keine Verbindung zu den Daten aufgenommen werden!" & vbCrLf & vbCrLf & "Bitte überprüfen Sie den Pfad!", MsgBoxStyle.Critical)
            If bolStart = True Then
                aktFRMSplash.Close()
                aktFRMSplash.Dispose()
            End If

        Else

            'Software-Version prüfen
            Dim dblVersion As Double = 0.0
            ' A result of 0 or below skips the check. Otherwise a required version above
            ' dblSoftwareVersion stops the load, for example 3.6 against 3.5.
            dblVersion = GetClientsoftware()
            If dblVersion > 0 Then
                If dblVersion > dblSoftwareVersion Then
                    MsgBox("Es wird eine neuere Softwareversion benötigt!" & vbCrLf & vbCrLf & "Bitte installieren Sie diese Version!", MsgBoxStyle.Critical)
                    If bolStart = True Then
                        aktFRMSplash.Close()
                        aktFRMSplash.Dispose()
                    End If
                    ' Leaves before any license or view has been rebuilt, so the form keeps the
                    ' cleared state set above.
                    Exit Sub
                End If
            End If


            'RENBEDOR.fgd geht
            'Dropdown füllen
            Call DropdownFill()

            ' Reset again right before the checks, so only a license validated below can set it.
            bolSYSSchulversion = False

            ' Each splash update sets the text, repaints the label and calls DoEvents so the
            ' splash redraws during the long synchronous work that follows.
            If bolStart = True Then
                aktFRMSplash.lblNachrichten.Text = "Lizenzen werden überprüft"
                aktFRMSplash.lblNachrichten.Refresh()
                Application.DoEvents()
            End If

            'Lizenzen prüfen
            If dtLizenzen.Rows.Count = 0 And dtAppLizenzen.Rows.Count = 0 Then
                Dim varMsgBox As MsgBoxResult
                ' Asked only when both license tables are empty. Answering Yes closes the splash
                ' and opens the license entry dialog.
                If MsgBox("Es sind noch keine Lizenzen eingetragen, wollen Sie dies tun?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "RENBEDOR Reader") = MsgBoxResult.Yes Then

                    If bolStart = True Then
                        aktFRMSplash.Close()
                        aktFRMSplash.Dispose()
                    End If

                    ' The dialog is shown modally below and returns its result through
                    ' aktGeaendertEingabe.
                    objFormEingabe = New frmDBEingabe()

                    ' Starts with all four values empty; after ShowDialog returns, only IDHaupt is
                    ' read.
                    aktGeaendertEingabe = New clsGeaendert("", "", "", "")

                    ' The dialog's bolStart is set to True on every call, whatever this method's
                    ' own bolStart is.
                    objFormEingabe.bolStart = True

                    objFormEingabe.aktGeaendert = aktGeaendertEingabe

                    objFormEingabe.FormBorderStyle = FormBorderStyle.FixedDialog

                    objFormEingabe.MaximizeBox = False

                    objFormEingabe.MinimizeBox = False

                    objFormEingabe.ShowInTaskbar = False

                    ' With no control box and a fixed dialog border, the user can only leave
                    ' through the dialog's own buttons.
                    objFormEingabe.ControlBox = False

                    objFormEingabe.StartPosition = FormStartPosition.CenterParent

                    objFormEingabe.ShowDialog(Me)

                    ' A result of "Close" sets bolStartCloseMe. Because it is also not empty, the
                    ' next test then applies to it as well.
                    If aktGeaendertEingabe.IDHaupt = "Close" Then
                        bolStartCloseMe = True
                        'Form schliessen
                    End If
                    ' Any non-empty IDHaupt is taken as the new data path: it is stored in
                    ' strSYSDBPfad, bolDatenlesenNochmals is set, and the method returns at once
                    ' without loading anything.
                    If aktGeaendertEingabe.IDHaupt <> "" Then
                        bolDatenlesenNochmals = True
                        strSYSDBPfad = aktGeaendertEingabe.IDHaupt

                        Exit Sub
                    Else
                        ' An empty result marks the form for closing, but the rest of the load
                        ' still runs.
                        bolStartCloseMe = True
                        'Form schliessen
                    End If
                Else
                    ' Declining also marks the form for closing and continues loading, and the
                    ' splash is then closed near the end as usual.
                    bolStartCloseMe = True
                    'Form schliessen
                End If
            End If

            ' Both validity flags start False; only a license that passes every check below sets
            ' one of them True.
            bolSYSGueltigeAboLizenzVorhanden = False
            bolSYSGueltigeEinzelLizenzVorhanden = False
            'Machine-ID ermitteln
            strSYSMachineID = GetMachineID()

            ' Defaults to Now and is replaced only when a subscription row with a non-empty key is
            ' found.
            datPUBDatenStichtag = Now

            ' There are three cases. If the group came from the registry, it is replaced by
            ' GetIDProduktgruppeWithLizenz. If it came from the combo, it is simply reselected. If
            ' there is no group, the first group with a license is taken, or else the first group
            ' of all.
            If strSYSIDProduktgruppe <> "" Then
                ' strIDLizenzgruppenRegistry is empty whenever the combo had text, so equality
                ' here means the group came from the registry.
                If strIDLizenzgruppenRegistry = strSYSIDProduktgruppe Then
                    'Lizenzgruppe vorhanden
                    strIDLizenzgruppenRegistry = GetIDProduktgruppeWithLizenz(strSYSIDProduktgruppe)
                    strSYSIDProduktgruppe = strIDLizenzgruppenRegistry
                    cmbIDProduktgruppe.SelectedValue = strSYSIDProduktgruppe
                Else
                    '+++ Neu seit 3.5.0
                    cmbIDProduktgruppe.SelectedValue = strSYSIDProduktgruppe

                End If
            Else
                strIDLizenzgruppenRegistry = GetIDProduktgruppeFirstWithLizenz()
                If strIDLizenzgruppenRegistry = "" Then
                    strIDLizenzgruppenRegistry = GetIDProduktgruppeFirst()
                End If
                ' Selects the fallback group; if both lookups return "", an empty value is
                ' assigned.
                cmbIDProduktgruppe.SelectedValue = strIDLizenzgruppenRegistry
                '+++ Neu seit 3.5.0
                strSYSIDProduktgruppe = CType(cmbIDProduktgruppe.SelectedValue, String)
            End If

            'Abo-Lizenzen prüfen

            If dtProduktgruppen.Rows.Count > 0 Then
                ' Single quotes in the id are doubled so they cannot end the DataTable.Select
                ' string literal early; for example, ab'c becomes 'ab''c'. Only the first matching
                ' row is used.
                rowsLizenzen = dtProduktgruppen.Select("IDProduktgruppe ='" & Replace(strSYSIDProduktgruppe, "'", "''") & "'", "")
                If rowsLizenzen.Length > 0 Then
                    ' Reuses the variable that later also holds the single-purchase row.
                    rowLetzterAbo = rowsLizenzen(0)

                    ' A DBNull or empty key skips validation completely: no message is shown and
                    ' bolSYSGueltigeAboLizenzVorhanden stays False.
                    If Not IsDBNull(rowLetzterAbo("Lizenzkey")) Then

                        If rowLetzterAbo("Lizenzkey") <> "" Then

                            '3.3.0 seit Oktober 2013 - Kontrolle mit Prüfung

                            datPUBDatenStichtag = GetDatenStichdatum(GetIDLizenzenFromIDProduktgruppe(cmbIDProduktgruppe.SelectedValue))

                            ' Stays False unless a branch below accepts the license, and it drives
                            ' the invalid-license message.
                            bolGueltigerKey = False

                            ' CType on a DBNull column throws, so Name, Ort, Registrierung,
                            ' Freischaltung and LizenzkeyZusatz must hold values once a key is
                            ' present.
                            objLizenzDetail = GetLizenzGesamtDetail(CType(rowLetzterAbo("Name"), String), CType(rowLetzterAbo("Ort"), String), CType(rowLetzterAbo("Lizenzkey"), String), CType(rowLetzterAbo("Registrierung"), String), CType(rowLetzterAbo("Freischaltung"), String), CType(rowLetzterAbo("LizenzkeyZusatz"), String))

                            ' A non-empty strMeldung means decoding failed. Its text is shown, and
                            ' since bolGueltigerKey stays False the invalid-license message
                            ' follows as well.
                            If objLizenzDetail.strMeldung = "" Then
                                If objLizenzDetail.bolGueltig = True Then
                                    ' Only license types 1 to 8 are accepted; any other type falls
                                    ' into the empty Case Else and the key stays invalid.
                                    Select Case objLizenzDetail.intLizenzart
                                        Case 1, 2, 3, 4, 5, 6, 7, 8
                                            Select Case objLizenzDetail.intLizenzart
                                                ' Types 1, 2, 5 and 6 are bound to this machine. The
                                                ' decoded hardware number must equal the numeric
                                                ' machine ID, and CLng throws if that ID is not
                                                ' numeric. On a mismatch nothing is set and the
                                                ' license counts as invalid.
                                                Case 1, 2, 5, 6
                                                    'Abo-Lizenz
                                                    '3.2.3 Prüfungen auf Kombination von Lizenzart und % Abo-Lizenz
                                                    If objLizenzDetail.intHDNrGesamt = CLng(strSYSMachineID) Then
                                                        bolGueltigerKey = True

                                                        ' The raw row values are copied into the globals
                                                        ' only after the machine check has passed.
                                                        strSYSKunde = rowLetzterAbo("Name")
                                                        strSYSOrt = rowLetzterAbo("Ort")
                                                        strSYSLizenzkey = rowLetzterAbo("Lizenzkey")
                                                        strSYSRegistrierkey = rowLetzterAbo("Registrierung")
                                                        strSYSFreischaltkey = rowLetzterAbo("Freischaltung")

                                                        strSYSLizenzkeyZusatz = rowLetzterAbo("LizenzkeyZusatz")
                                                        ' The supplement is tested on the decoded detail,
                                                        ' while the global above copies the raw column.
                                                        ' GetLizenzZusatzWert fills the PDF flags of the
                                                        ' object from intZusatzWert.
                                                        If objLizenzDetail.LizenzkeyZusatz <> "" Then
                                                            Dim objZusatzWertKalender As LizenzkeyZusatzWert
                                                            objZusatzWertKalender = New LizenzkeyZusatzWert
                                                            objZusatzWertKalender.intZusatzWert = objLizenzDetail.intZusatzWert
                                                            GetLizenzZusatzWert(objZusatzWertKalender)
                                                            'Lizenz-Zusatz - Druck
                                                            bolSYSPDFDrucken = objZusatzWertKalender.bolPDFDrucken
                                                            'Lizenz-Zusatz - Speichern
                                                            bolSYSPDFSpeichern = objZusatzWertKalender.bolPDFSpeichern
                                                            'Lizenz-Zusatz - Kopieren
                                                            bolSYSPDFTextKopieren = objZusatzWertKalender.bolPDFTextKopieren

                                                            'Lizenz gültig ab...
                                                            datPUBLizenzGueltigAb = objLizenzDetail.datGueltigAb

                                                        Else
                                                            ' Without a supplement, all three PDF rights are off
                                                            ' and the valid-from date becomes DateTime.MinValue.
                                                            strSYSLizenzkeyZusatz = ""
                                                            bolSYSPDFDrucken = False
                                                            bolSYSPDFSpeichern = False
                                                            bolSYSPDFTextKopieren = False
                                                            'Lizenz gültig ab...
                                                            Dim datDateNothing As DateTime
                                                            datPUBLizenzGueltigAb = datDateNothing
                                                        End If

                                                        intSYSLizenzart = objLizenzDetail.intLizenzart
                                                        intSYSIDINTProduktgruppe = objLizenzDetail.intIDProduktgruppe
                                                        intSYSLizenznummer = objLizenzDetail.intLizenznummer
                                                        strSYSIDLizenzen = rowLetzterAbo("IDLizenzen")

                                                        ' The effective cutoff is one day before GueltigBis,
                                                        ' so a license valid until day N grants data up to
                                                        ' day N minus one.
                                                        datPUBLizenzStichtag = objLizenzDetail.datGueltigBis.AddDays(-1)

                                                        ' Among the local types, 2 and 6 are school
                                                        ' versions, and 1 and 5 are not.
                                                        If objLizenzDetail.intLizenzart = 2 Or objLizenzDetail.intLizenzart = 6 Then
                                                            bolSYSSchulversion = True
                                                        Else
                                                            bolSYSSchulversion = False
                                                        End If

                                                        If bolStart = True Then
                                                            aktFRMSplash.lblNachrichten.Text = "Lokale Abo-Lizenz gültig"
                                                            aktFRMSplash.lblNachrichten.Refresh()
                                                            Application.DoEvents()
                                                        End If

                                                        ' Called only for a license that has passed every
                                                        ' check, with its type.
                                                        MakeMenu(objLizenzDetail.intLizenzart)

                                                        ' This flag later allows the cutoff to be lowered
                                                        ' and decides whether the update status is shown.
                                                        bolSYSGueltigeAboLizenzVorhanden = True

                                                    End If
                                                ' Server types 3, 4, 7 and 8 skip the machine-ID
                                                ' comparison; apart from that they fill the same
                                                ' globals as the local branch.
                                                Case 3, 4, 7, 8
                                                    'Server-Abo-Lizenz
                                                    bolGueltigerKey = True

                                                    strSYSKunde = rowLetzterAbo("Name")
                                                    strSYSOrt = rowLetzterAbo("Ort")
                                                    strSYSLizenzkey = rowLetzterAbo("Lizenzkey")
                                                    strSYSRegistrierkey = rowLetzterAbo("Registrierung")
                                                    strSYSFreischaltkey = rowLetzterAbo("Freischaltung")

                                                    strSYSLizenzkeyZusatz = rowLetzterAbo("LizenzkeyZusatz")
                                                    If objLizenzDetail.LizenzkeyZusatz <> "" Then
                                                        Dim objZusatzWertKalender As LizenzkeyZusatzWert
                                                        objZusatzWertKalender = New LizenzkeyZusatzWert
                                                        objZusatzWertKalender.intZusatzWert = objLizenzDetail.intZusatzWert
                                                        GetLizenzZusatzWert(objZusatzWertKalender)
                                                        'Lizenz-Zusatz - Druck
                                                        bolSYSPDFDrucken = objZusatzWertKalender.bolPDFDrucken
                                                        'Lizenz-Zusatz - Speichern
                                                        bolSYSPDFSpeichern = objZusatzWertKalender.bolPDFSpeichern
                                                        'Lizenz-Zusatz - Kopieren
                                                        bolSYSPDFTextKopieren = objZusatzWertKalender.bolPDFTextKopieren

                                                        'Lizenz gültig ab...
                                                        datPUBLizenzGueltigAb = objLizenzDetail.datGueltigAb

                                                    Else
                                                        strSYSLizenzkeyZusatz = ""
                                                        bolSYSPDFDrucken = False
                                                        bolSYSPDFSpeichern = False
                                                        bolSYSPDFTextKopieren = False
                                                        'Lizenz gültig ab...
                                                        Dim datDateNothing As DateTime
                                                        datPUBLizenzGueltigAb = datDateNothing
                                                    End If

                                                    intSYSLizenzart = objLizenzDetail.intLizenzart
                                                    intSYSIDINTProduktgruppe = objLizenzDetail.intIDProduktgruppe
                                                    intSYSLizenznummer = objLizenzDetail.intLizenznummer
                                                    strSYSIDLizenzen = rowLetzterAbo("IDLizenzen")

                                                    datPUBLizenzStichtag = objLizenzDetail.datGueltigBis.AddDays(-1)

                                                    ' Among the server types, 4 and 8 are school
                                                    ' versions.
                                                    If objLizenzDetail.intLizenzart = 4 Or objLizenzDetail.intLizenzart = 8 Then
                                                        bolSYSSchulversion = True
                                                    Else
                                                        bolSYSSchulversion = False
                                                    End If

                                                    If bolStart = True Then
                                                        aktFRMSplash.lblNachrichten.Text = "Server Abo-Lizenz gültig"
                                                        aktFRMSplash.lblNachrichten.Refresh()
                                                        Application.DoEvents()
                                                    End If

                                                    MakeMenu(objLizenzDetail.intLizenzart)

                                                    bolSYSGueltigeAboLizenzVorhanden = True

                                            End Select
                                        Case Else

                                    End Select
                                End If
                            Else
                                ' Shows the decoder's error text, and the generic invalid message
                                ' follows it.
                                MsgBox("Es ist ein Fehler mit der aktuellen Abo-Lizenz aufgetreten:" & vbCrLf & vbCrLf & objLizenzDetail.strMeldung, MsgBoxStyle.Critical, "RENBEDOR Reader")
                            End If
                            ' This fires for a decode error, a bolGueltig of False, a type outside
                            ' 1 to 8 or a machine-ID mismatch.
                            If bolGueltigerKey = False Then
                                MsgBox("Die aktuelle Abo-Lizenz ist ungültig!", MsgBoxStyle.Critical, "RENBEDOR Reader")

                                bolSYSGueltigeAboLizenzVorhanden = False

                            End If

                            ' The cutoff can only move earlier. If the license ends before the
                            ' current datPUBStichtag, the global cutoff, the previous cutoff and
                            ' the date picker all move to the license date; a later license date
                            ' leaves them unchanged.
                            If bolSYSGueltigeAboLizenzVorhanden = True Then
                                If datPUBLizenzStichtag < datPUBStichtag Then
                                    datPUBStichtag = datPUBLizenzStichtag

                                    datPUBLetzterStichtag = GetLetzterStichtag(datPUBLizenzStichtag)

                                    ' Setting the picker after the global keeps the two in step
                                    ' before the contents are built.
                                    dtpStichtag.Value = datPUBStichtag
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            'Application-Lizenz prüfen

            If dtAppLizenzen.Rows.Count > 0 Then
                ' Only the first single-purchase row is checked; it is not filtered by product
                ' group.
                rowLetzterAbo = dtAppLizenzen.Rows(0)

                bolGueltigerKeyApp = False
                ' Unlike the subscription check, no key supplement is passed.
                objAppLizenzDetail = GetAppLizenzGesamtDetail(CType(rowLetzterAbo("Name"), String), CType(rowLetzterAbo("Ort"), String), CType(rowLetzterAbo("Lizenzkey"), String), CType(rowLetzterAbo("Registrierung"), String), CType(rowLetzterAbo("Freischaltung"), String))

                If objAppLizenzDetail.strMeldung = "" Then
                    If objAppLizenzDetail.bolGueltig = True Then

                        Select Case objAppLizenzDetail.intLizenzart
                            Case 1, 2, 3, 4, 5, 6, 7, 8
                                Select Case objAppLizenzDetail.intLizenzart
                                    Case 1, 2, 5, 6
                                        'Abo-Lizenz
                                        If objAppLizenzDetail.intHDNrGesamt = CLng(strSYSMachineID) Then

                                            strSYSAppKunde = rowLetzterAbo("Name")
                                            strSYSAppOrt = rowLetzterAbo("Ort")
                                            strSYSAppLizenzkey = rowLetzterAbo("Lizenzkey")
                                            strSYSAppRegistrierkey = rowLetzterAbo("Registrierung")
                                            strSYSAppFreischaltkey = rowLetzterAbo("Freischaltung")

                                            intSYSAppLizenzart = objAppLizenzDetail.intLizenzart
                                            intSYSAppIDINTApplication = objAppLizenzDetail.intApplicationnummer
                                            intSYSAppLizenznummer = objAppLizenzDetail.intAppLizenznummer
                                            strSYSAppIDAppLizenzen = rowLetzterAbo("IDAppLizenzen")

                                            If objAppLizenzDetail.intLizenzart = 2 Or objAppLizenzDetail.intLizenzart = 6 Then
                                                bolSYSAppSchulversion = True
                                            Else
                                                bolSYSAppSchulversion = False
                                            End If

                                            ' Only application number 1 counts as a valid
                                            ' single-purchase license. Any other number leaves
                                            ' bolGueltigerKeyApp False, so the invalid message
                                            ' below appears even though the globals were already
                                            ' filled.
                                            If intSYSAppIDINTApplication = 1 Then
                                                bolSYSGueltigeEinzelLizenzVorhanden = True
                                                bolGueltigerKeyApp = True

                                                'Ab Version 2.3.13 Einzelbezug aktuell möglich
                                                MakeMenu(objAppLizenzDetail.intLizenzart)


                                            Else
                                                bolGueltigerKeyApp = False
                                                If bolStart = True Then
                                                    aktFRMSplash.lblNachrichten.Text = "Lokale Einzelbezugs-Lizenz gültig"
                                                    aktFRMSplash.lblNachrichten.Refresh()
                                                    Application.DoEvents()
                                                End If
                                            End If
                                        End If
                                    ' Server types skip the machine check, as in the subscription
                                    ' part.
                                    Case 3, 4, 7, 8
                                        'Server-Abo-Lizenz
                                        strSYSAppKunde = rowLetzterAbo("Name")
                                        strSYSAppOrt = rowLetzterAbo("Ort")
                                        strSYSAppLizenzkey = rowLetzterAbo("Lizenzkey")
                                        strSYSAppRegistrierkey = rowLetzterAbo("Registrierung")
                                        strSYSAppFreischaltkey = rowLetzterAbo("Freischaltung")

                                        intSYSAppLizenzart = objAppLizenzDetail.intLizenzart
                                        intSYSAppIDINTApplication = objAppLizenzDetail.intApplicationnummer
                                        intSYSAppLizenznummer = objAppLizenzDetail.intAppLizenznummer
                                        strSYSAppIDAppLizenzen = rowLetzterAbo("IDAppLizenzen")

                                        ' Among the server types, 4 and 8 mark the school version.
                                        If objAppLizenzDetail.intLizenzart = 4 Or objAppLizenzDetail.intLizenzart = 8 Then
                                            bolSYSAppSchulversion = True
                                        Else
                                            bolSYSAppSchulversion = False
                                        End If

                                        If intSYSAppIDINTApplication = 1 Then
                                            bolSYSGueltigeEinzelLizenzVorhanden = True
                                            bolGueltigerKeyApp = True
                                        Else
                                            bolGueltigerKeyApp = False
                                            If bolStart = True Then
                                                aktFRMSplash.lblNachrichten.Text = "Server Einzelbezugs-Lizenz gültig"
                                                aktFRMSplash.lblNachrichten.Refresh()
                                                Application.DoEvents()
                                            End If
                                        End If

                                End Select
                            Case Else

                        End Select
                    End If
                Else
                    ' Shows the decoder's error text, and the invalid message below follows.
                    MsgBox("Es ist ein Fehler mit der aktuellen Einzelbezugs-Lizenz aufgetreten:" & vbCrLf & vbCrLf & objAppLizenzDetail.strMeldung, MsgBoxStyle.Critical, "RENBEDOR Reader")
                End If

                ' Fires whenever rows exist but no branch accepted the license, and forces the
                ' validity flag back to False.
                If bolGueltigerKeyApp = False Then
                    MsgBox("Die aktuelle Einzelbezugs-Lizenz ist ungültig!", MsgBoxStyle.Critical, "RENBEDOR Reader")

                    bolSYSGueltigeEinzelLizenzVorhanden = False

                End If
            End If

            ' The tab depends only on whether single-purchase rows exist, not on whether the
            ' license proved valid; when shown, it is also selected.
            If dtAppLizenzen.Rows.Count > 0 Then
                tabMenu.Tabs("Einzelbezug").Selected = True
                tabMenu.Tabs("Einzelbezug").Visible = True
            Else
                tabMenu.Tabs("Einzelbezug").Visible = False

            End If

            ' The old tables are disposed and replaced, so the rebuild starts from empty tables.
            ' The application table is not filled in this method.
            dtPubInhaltsverzeichnis.Dispose()
            dtPubInhaltsverzeichnis = New DataTable

            dtPubAppInhaltsverzeichnis.Dispose()
            dtPubAppInhaltsverzeichnis = New DataTable

            If bolStart = True Then
                aktFRMSplash.lblNachrichten.Text = "Inhaltsverzeichnis wird eingelesen"
                aktFRMSplash.lblNachrichten.Refresh()
                Application.DoEvents()
            End If

            ' The contents are built with datPUBStichtag, which the license check above may have
            ' moved earlier.
            MakeInhaltsverzeichnis(dtPubInhaltsverzeichnis, datPUBStichtag)

            ' Called after the contents table exists.
            DropdownFillSuchen()

            If bolStart = True Then
                aktFRMSplash.lblNachrichten.Text = "Inhaltsverzeichnis wird erzeugt"
                aktFRMSplash.lblNachrichten.Refresh()
                Application.DoEvents()
            End If

            ' The trees are filled in a fixed order: contents, single purchase, the two
            ' current-news lists, favourites and history. Each step is preceded by its splash
            ' message.
            TreeFill()

            If bolStart = True Then
                aktFRMSplash.lblNachrichten.Text = "Inhaltsverzeichnis Einzelbezug wird erzeugt"
                aktFRMSplash.lblNachrichten.Refresh()
                Application.DoEvents()
            End If

            TreeFillEinzel()

            If bolStart = True Then
                aktFRMSplash.lblNachrichten.Text = "RENBEDOR-aktuell Straße werden aufgelistet"
                aktFRMSplash.lblNachrichten.Refresh()
                Application.DoEvents()
            End If

            TreefillAktuellStrasse()

            If bolStart = True Then
                aktFRMSplash.lblNachrichten.Text = "RENBEDOR-aktuell Schiene werden aufgelistet"
                aktFRMSplash.lblNachrichten.Refresh()
                Application.DoEvents()
            End If

            TreefillAktuellSchiene()

            If bolStart = True Then
                aktFRMSplash.lblNachrichten.Text = "Favoriten werden aufgelistet"
                aktFRMSplash.lblNachrichten.Refresh()
                Application.DoEvents()
            End If

            TreeFillFavoriten()


            If bolStart = True Then
                aktFRMSplash.lblNachrichten.Text = "Verlauf wird aufgelistet"
                aktFRMSplash.lblNachrichten.Refresh()
                Application.DoEvents()
            End If

            TreeFillVerlauf()

            If bolStart = True Then
                aktFRMSplash.lblNachrichten.Text = "Inhaltsverzeichnis wird angezeigt"
                aktFRMSplash.lblNachrichten.Refresh()
                Application.DoEvents()
            End If

            MakeAufbauCheckPurple()

            'RVSN 1.11.2743

            'Ist ein Update vorgesehen?
            lblUpdatedatum.Text = ""
            ' Records an overdue update; it is used at the end to decide whether update
            ' information is offered.
            Dim bolHinweisAusgeben As Boolean = False

            If bolSYSGueltigeAboLizenzVorhanden = True Then
                ' The next update is due one month after the last one. For example, a last update
                ' ten weeks ago gives a due date about six weeks in the past, which counts as
                ' overdue.
                datPUBLetztesUpdate = GetLetztesUpdate(strSYSIDLizenzen)

                datLetztesUpdateNaechste = datPUBLetztesUpdate.AddMonths(1)

                ' Only license types 1 and 2 show the update button, red when overdue and green
                ' otherwise; all other types hide it and clear its tooltip. Without a valid
                ' subscription license the button is left as it was and only the label is cleared.
                Select Case intSYSLizenzart
                    Case 1, 2
                        If datLetztesUpdateNaechste < Now Then
                            'Hinweis ausgeben

                            butUpdate.Visible = True
                            butUpdate.Appearance.Image = My.Resources.picRotateRedAtt24
                            ToolTip1.SetToolTip(Me.butUpdate, "Datenupdate" & vbCrLf & "Das Inhaltsverzeichnis und der Stand der Daten entsprechen nur bei durchgehenden," & vbCrLf & "vollständigen und korrekten Updates den RENBEDOR-Daten!")

                            bolHinweisAusgeben = True

                        Else
                            butUpdate.Visible = True
                            butUpdate.Appearance.Image = My.Resources.picRotateGreenLeft24
                            ToolTip1.SetToolTip(Me.butUpdate, "Datenupdate" & vbCrLf & "Das Inhaltsverzeichnis und der Stand der Daten entsprechen nur bei durchgehenden," & vbCrLf & "vollständigen und korrekten Updates den RENBEDOR-Daten!")
                        End If
                    Case Else

                        butUpdate.Visible = False

                        ToolTip1.SetToolTip(Me.butUpdate, "")
                End Select

                ' Nothing equals DateTime.MinValue here, so the label is filled only when a real
                ' date came back; {0:d} uses the current culture's short date.
                If datPUBLetztesUpdate <> Nothing Then
                    lblUpdatedatum.Text = "Letztes Update: " & String.Format("{0:d}", datPUBLetztesUpdate)
                End If
            End If


            ' Layout is suspended while CheckSelectedTab runs, and DoEvents processes pending
            ' messages before and after.
            Me.SuspendLayout()
            Application.DoEvents()

            CheckSelectedTab()

            Me.ResumeLayout()
            Application.DoEvents()

            ' On a start run the splash closes here, and only then is bolStartInhalt set to True.
            If bolStart = True Then
                aktFRMSplash.Close()
                aktFRMSplash.Dispose()
                Application.DoEvents()

                bolStartInhalt = True
            End If


            'Arbeitsbereich erzeugen

            Me.SuspendLayout()
            Application.DoEvents()

            ' Opens the start window and then the content window with an empty argument, then
            ' fills the recent documents.
            OpenStart()
            Application.DoEvents()

            OpenInhalt("")
            Application.DoEvents()

            MakeLastDokumente()



            ' The content window was opened last, so the first MDI child named frmStart is brought
            ' back to the front.
            For Each formChild In Me.MdiChildren
                If formChild.Name = "frmStart" Then
                    formChild.Select()
                    formChild.BringToFront()
                    Exit For
                End If
            Next

            Me.ResumeLayout()
            Application.DoEvents()

            ' Cleared only after all windows exist, which ends the rebuild phase that began at the
            ' top.
            bolAufbau = False

            'RVS
            '21. Sept 2011
            'RVSN - 1.14.4105 - Bei Neuinstallation, Start ohne Update-Hinweis
            bolUpdateOffersicht = False
            ' Update information is offered only on start runs for subscription types 1 and 2. It
            ' is offered when the update is overdue and the registry value is "Ja", or, when not
            ' overdue, when bolStartLizenzBeendetUpdateDurchfuehren is set. In both cases
            ' bolStartDatenUpdateV2 must be False.
            Select Case intSYSLizenzart
                Case 1, 2
                    If bolStart = True Then
                        If bolHinweisAusgeben = True Then
                            If RegDatenlesenUpdateRemember() = "Ja" Then
                                If bolStartDatenUpdateV2 = False Then
                                    ' bolUpdateOffersicht makes sure at most one dialog opens,
                                    ' even if both Select blocks match.
                                    If bolUpdateOffersicht = False Then
                                        openUpdateInfo()
                                        bolUpdateOffersicht = True
                                    End If
                                End If
                            End If
                        Else
                            If bolStartLizenzBeendetUpdateDurchfuehren = True Then
                                If bolStartDatenUpdateV2 = False Then
                                    If bolUpdateOffersicht = False Then
                                        openUpdateInfo()
                                        bolUpdateOffersicht = True
                                    End If
                                End If
                            End If
                        End If
                    End If
            End Select

            ' The single-purchase types 1 and 2 use only the overdue path. bolHinweisAusgeben is
            ' computed from the subscription license, so this path never fires without a valid
            ' subscription license.
            Select Case intSYSAppLizenzart
                Case 1, 2
                    If bolStart = True Then
                        If bolHinweisAusgeben = True Then
                            If RegDatenlesenUpdateRemember() = "Ja" Then
                                If bolStartDatenUpdateV2 = False Then
                                    If bolUpdateOffersicht = False Then
                                        openUpdateInfo()
                                        bolUpdateOffersicht = True
                                    End If
                                End If
                            End If
                        End If
                    End If
            End Select

            ' This one-shot flag is cleared after a successful load, so later reloads do not offer
            ' the update again.
            bolStartLizenzBeendetUpdateDurchfuehren = False


        End If

    End Sub

End Class
