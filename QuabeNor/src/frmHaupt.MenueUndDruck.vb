' Part of the main form that controls the ribbon and menu state and prints the table of contents.
' MakeMenu sets which tabs, groups and tools are visible from the license type, and
' MakeRVSRVENichtsGruppe enables the document tools for the chosen product group.
' GetDruckInhaltsverzeichnisAlt opens the stored PDF of the newest production on or before
' datPUBStichtag. GetDruckInhaltsverzeichnis copies dtPubInhaltsverzeichnis and lets
' MakeDruckInhaltsverzeichnis mark rows through IDPos. It drops the unmarked rows and binds the
' rest to the form-level repInh report, which is built from an embedded XML layout and shown in a
' frmPrint dialog. Both print paths read shared form state: strSYSIDProduktgruppe, datPUBStichtag
' and the loaded data tables.
Imports System
Imports System.IO
Imports System.Resources
Imports System.Globalization
Imports System.Xml

Imports Microsoft
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.Win32

Imports Infragistics
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UltraWinTabControl

Imports C1.C1Report

Partial Public Class frmHaupt
    Inherits System.Windows.Forms.Form

    'Suchfelder hier definieren:

    Private Sub CheckPurpleDetail(ByVal strID As String, ByRef tnAktuell As UltraTreeNode)

        ' Walks every descendant below tnAktuell depth-first; tnAktuell itself is never tested. A
        ' node is coloured purple and set non-bold when strID occurs anywhere inside its DataKey,
        ' so strID "12" matches both "A12" and "120".
        Dim tnActual As UltraTreeNode
        For Each tnActual In tnAktuell.Nodes
            If InStr(tnActual.DataKey, strID) > 0 Then
                tnActual.Override.NodeAppearance.ForeColor = Drawing.Color.Purple
                tnActual.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
            End If
            ' The recursion runs for every child, matched or not, so matches deeper down are still
            ' found under parents that did not match.
            CheckPurpleDetail(strID, tnActual)
        Next

    End Sub


    Private Sub butUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUpdate.Click
        ' Hands the button click straight to openLokalWebUpdate with False.
        openLokalWebUpdate(False)
    End Sub


    Private Sub MakeRVSRVENichtsGruppe(ByVal intArt As Int16)

        ' Resets the six document tools to visible but disabled, and resets the group caption to
        ' the combined "RVS / RVE". A value of intArt other than 1, 2 or 7 leaves them in this
        ' state.
        MainUltraToolbarsManager.Tools("mnuDateiOeffnen").SharedProps.Visible = True
        MainUltraToolbarsManager.Tools("mnuInhaltsverzeichnisAnzeigen").SharedProps.Visible = True
        MainUltraToolbarsManager.Tools("mnuInhaltsverzeichnisDrucken").SharedProps.Visible = True
        MainUltraToolbarsManager.Tools("mnuAequivalenzAssistent").SharedProps.Visible = True
        MainUltraToolbarsManager.Tools("mnuAequivalenzlisteNeuAlt").SharedProps.Visible = True
        MainUltraToolbarsManager.Tools("mnuAequivalenzlisteAltNeu").SharedProps.Visible = True

        MainUltraToolbarsManager.Tools("mnuDateiOeffnen").SharedProps.Enabled = False
        MainUltraToolbarsManager.Tools("mnuInhaltsverzeichnisAnzeigen").SharedProps.Enabled = False
        MainUltraToolbarsManager.Tools("mnuInhaltsverzeichnisDrucken").SharedProps.Enabled = False
        MainUltraToolbarsManager.Tools("mnuAequivalenzAssistent").SharedProps.Enabled = False
        MainUltraToolbarsManager.Tools("mnuAequivalenzlisteNeuAlt").SharedProps.Enabled = False
        MainUltraToolbarsManager.Tools("mnuAequivalenzlisteAltNeu").SharedProps.Enabled = False

        MainUltraToolbarsManager.Ribbon.Tabs("Start").Groups("CockpitRVS").Caption = "RVS / RVE"

        ' Values 1 and 7 enable all six tools and set the caption to "RVS". Value 2 enables only
        ' open, show contents and print contents, so the three equivalence tools stay disabled.
        Select Case intArt
            Case Is = 1 'RVS
                MainUltraToolbarsManager.Tools("mnuDateiOeffnen").SharedProps.Enabled = True
                MainUltraToolbarsManager.Tools("mnuInhaltsverzeichnisAnzeigen").SharedProps.Enabled = True
                MainUltraToolbarsManager.Tools("mnuInhaltsverzeichnisDrucken").SharedProps.Enabled = True
                MainUltraToolbarsManager.Tools("mnuAequivalenzAssistent").SharedProps.Enabled = True
                MainUltraToolbarsManager.Tools("mnuAequivalenzlisteNeuAlt").SharedProps.Enabled = True
                MainUltraToolbarsManager.Tools("mnuAequivalenzlisteAltNeu").SharedProps.Enabled = True
                MainUltraToolbarsManager.Ribbon.Tabs("Start").Groups("CockpitRVS").Caption = "RVS"
            Case Is = 2 'RVE
                MainUltraToolbarsManager.Tools("mnuDateiOeffnen").SharedProps.Enabled = True
                MainUltraToolbarsManager.Tools("mnuInhaltsverzeichnisAnzeigen").SharedProps.Enabled = True
                MainUltraToolbarsManager.Tools("mnuInhaltsverzeichnisDrucken").SharedProps.Enabled = True

                MainUltraToolbarsManager.Ribbon.Tabs("Start").Groups("CockpitRVS").Caption = "RVE"
            Case Is = 7 'MGV
                MainUltraToolbarsManager.Tools("mnuDateiOeffnen").SharedProps.Enabled = True
                MainUltraToolbarsManager.Tools("mnuInhaltsverzeichnisAnzeigen").SharedProps.Enabled = True
                MainUltraToolbarsManager.Tools("mnuInhaltsverzeichnisDrucken").SharedProps.Enabled = True
                MainUltraToolbarsManager.Tools("mnuAequivalenzAssistent").SharedProps.Enabled = True
                MainUltraToolbarsManager.Tools("mnuAequivalenzlisteNeuAlt").SharedProps.Enabled = True
                MainUltraToolbarsManager.Tools("mnuAequivalenzlisteAltNeu").SharedProps.Enabled = True
                MainUltraToolbarsManager.Ribbon.Tabs("Start").Groups("CockpitRVS").Caption = "RVS"
        End Select

    End Sub

    Private Function MakeMenu(ByVal intAktLizenzart As Int16) As Boolean

        ' License types 1, 2, 5 and 6 get the full ribbon. Types 3 and 4 hide the license and
        ' update features. Any other value gets a reduced search, and its update tools depend on
        ' bolSYSDBPfadIsLocal.
        Select Case intAktLizenzart
            Case 1, 2, 5, 6
                'alles ermöglichen

                MainUltraToolbarsManager.Ribbon.Tabs("Lizenz").Groups("LizenzKonfiguration").Visible = True
                MainUltraToolbarsManager.Ribbon.Tabs("Lizenz").Groups("LizenzTools").Visible = True

                MainUltraToolbarsManager.Ribbon.Tabs("Update").Visible = True
                MainUltraToolbarsManager.Ribbon.Tabs("Update").Groups("UpdateDaten").Visible = True
                MainUltraToolbarsManager.Ribbon.Tabs("Update").Groups("UpdateSoftware").Visible = True

                MainUltraToolbarsManager.Tools("mnuDatenUpdateOnline").SharedProps.Visible = True
                MainUltraToolbarsManager.Tools("mnuDatenupdateCD").SharedProps.Visible = True
                ' Even with the full ribbon, the server update tool and mnuDatenLizenzhinzu stay
                ' hidden.
                MainUltraToolbarsManager.Tools("mnuDatenupdateServer").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenLizenzhinzu").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenDatenpfade").SharedProps.Visible = True
                MainUltraToolbarsManager.Tools("mnuDatenLizenzenReaktivieren").SharedProps.Visible = True
                MainUltraToolbarsManager.Tools("mnuDatenLizenzenHinzu").SharedProps.Visible = True
                MainUltraToolbarsManager.Tools("mnuDatenLizenzenLoeschen").SharedProps.Visible = True
                MainUltraToolbarsManager.Tools("mnuDatenProxy").SharedProps.Visible = True
                MainUltraToolbarsManager.Tools("mnuHelpUpdateSuchen").SharedProps.Visible = True
                MainUltraToolbarsManager.Tools("mnuHelpDBPfadBerechtigungenTesten").SharedProps.Visible = True


                dtpStichtag.Enabled = True
                cmbIDProduktgruppe.Enabled = True
                cmbSuchen.Enabled = True
                butSuchen.Enabled = True

            Case 3
                MainUltraToolbarsManager.Ribbon.Tabs("Lizenz").Groups("LizenzKonfiguration").Visible = False
                MainUltraToolbarsManager.Ribbon.Tabs("Lizenz").Groups("LizenzTools").Visible = False

                ' The Update tab is hidden first and may be shown again just below. The later
                ' assignments win, so the order of these lines matters.
                MainUltraToolbarsManager.Ribbon.Tabs("Update").Visible = False
                MainUltraToolbarsManager.Ribbon.Tabs("Update").Groups("UpdateDaten").Visible = False
                MainUltraToolbarsManager.Ribbon.Tabs("Update").Groups("UpdateSoftware").Visible = False

                MainUltraToolbarsManager.Tools("mnuDatenUpdateOnline").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenupdateCD").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenupdateServer").SharedProps.Visible = False
                ' With an offline path configured, type 3 shows the Update tab and the data group
                ' again, but with only the server update tool visible. Online and CD update stay
                ' hidden.
                If aktSYSDatenpfad.strOfflinePfad <> "" Then
                    MainUltraToolbarsManager.Ribbon.Tabs("Update").Visible = True
                    MainUltraToolbarsManager.Ribbon.Tabs("Update").Groups("UpdateDaten").Visible = True
                    MainUltraToolbarsManager.Tools("mnuDatenupdateServer").SharedProps.Visible = True
                End If
                MainUltraToolbarsManager.Tools("mnuDatenLizenzhinzu").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenDatenpfade").SharedProps.Visible = True
                MainUltraToolbarsManager.Tools("mnuDatenLizenzenHinzu").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenLizenzenReaktivieren").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenLizenzenLoeschen").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenProxy").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuHelpUpdateSuchen").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuHelpDBPfadBerechtigungenTesten").SharedProps.Visible = False

                dtpStichtag.Enabled = True
                cmbIDProduktgruppe.Enabled = True
                cmbSuchen.Enabled = True
                butSuchen.Enabled = True

            Case 4
                ' Type 4 matches type 3 without the offline-path exception, so the Update tab
                ' always stays hidden.
                MainUltraToolbarsManager.Ribbon.Tabs("Lizenz").Groups("LizenzKonfiguration").Visible = False
                MainUltraToolbarsManager.Ribbon.Tabs("Lizenz").Groups("LizenzTools").Visible = False

                MainUltraToolbarsManager.Ribbon.Tabs("Update").Visible = False
                MainUltraToolbarsManager.Ribbon.Tabs("Update").Groups("UpdateDaten").Visible = False
                MainUltraToolbarsManager.Ribbon.Tabs("Update").Groups("UpdateSoftware").Visible = False

                MainUltraToolbarsManager.Tools("mnuDatenUpdateOnline").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenupdateCD").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenupdateServer").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenLizenzhinzu").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenDatenpfade").SharedProps.Visible = True
                MainUltraToolbarsManager.Tools("mnuDatenLizenzenHinzu").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenLizenzenReaktivieren").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenLizenzenLoeschen").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenProxy").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuHelpUpdateSuchen").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuHelpDBPfadBerechtigungenTesten").SharedProps.Visible = False

                dtpStichtag.Enabled = True
                cmbIDProduktgruppe.Enabled = True
                cmbSuchen.Enabled = True
                butSuchen.Enabled = True

            Case Else
                MainUltraToolbarsManager.Ribbon.Tabs("Lizenz").Groups("LizenzKonfiguration").Visible = False
                MainUltraToolbarsManager.Ribbon.Tabs("Lizenz").Groups("LizenzTools").Visible = False

                MainUltraToolbarsManager.Ribbon.Tabs("Update").Visible = False
                MainUltraToolbarsManager.Ribbon.Tabs("Update").Groups("UpdateDaten").Visible = False
                MainUltraToolbarsManager.Ribbon.Tabs("Update").Groups("UpdateSoftware").Visible = False

                ' For unknown license types, the update and license-management tools depend on
                ' whether the database path is local.
                MainUltraToolbarsManager.Tools("mnuDatenupdateServer").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenLizenzhinzu").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenDatenpfade").SharedProps.Visible = True
                If bolSYSDBPfadIsLocal Then
                    MainUltraToolbarsManager.Tools("mnuDatenUpdateOnline").SharedProps.Visible = True
                    MainUltraToolbarsManager.Tools("mnuDatenupdateCD").SharedProps.Visible = True
                    MainUltraToolbarsManager.Tools("mnuDatenLizenzenHinzu").SharedProps.Visible = True
                    MainUltraToolbarsManager.Tools("mnuDatenLizenzenLoeschen").SharedProps.Visible = True
                    MainUltraToolbarsManager.Tools("mnuHelpDBPfadBerechtigungenTesten").SharedProps.Visible = True
                    ' butUpdate is set only in this branch. License types 1 to 6 leave its
                    ' visibility as it was before.
                    butUpdate.Visible = True
                Else
                    MainUltraToolbarsManager.Tools("mnuDatenUpdateOnline").SharedProps.Visible = False
                    MainUltraToolbarsManager.Tools("mnuDatenupdateCD").SharedProps.Visible = False
                    MainUltraToolbarsManager.Tools("mnuDatenLizenzenHinzu").SharedProps.Visible = False
                    MainUltraToolbarsManager.Tools("mnuDatenLizenzenLoeschen").SharedProps.Visible = False
                    MainUltraToolbarsManager.Tools("mnuHelpDBPfadBerechtigungenTesten").SharedProps.Visible = False
                    butUpdate.Visible = False

                End If
                MainUltraToolbarsManager.Tools("mnuDatenLizenzenReaktivieren").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuDatenProxy").SharedProps.Visible = False
                MainUltraToolbarsManager.Tools("mnuHelpUpdateSuchen").SharedProps.Visible = False
                ' This runs after the If above, so the permissions-test tool ends up hidden
                ' whichever branch ran.
                MainUltraToolbarsManager.Tools("mnuHelpDBPfadBerechtigungenTesten").SharedProps.Visible = False

                ' Unknown license types keep the product group combo usable but lock the reference
                ' date picker and the search box and button.
                dtpStichtag.Enabled = False
                cmbIDProduktgruppe.Enabled = True
                cmbSuchen.Enabled = False
                butSuchen.Enabled = False
        End Select
        
    End Function

    ''' <summary>
    ''' Clears the loaded data, then runs MakeStart again to reload it. On a "Conn" result it
    ''' reports the failure, resets the deleted flag and returns False through the function's
    ''' default value. Otherwise it returns True.
    ''' </summary>
    Private Function MakeExitAfterLizenzDelete() As Boolean
        Dim bolExit As Boolean = False
        Datenloeschen()
        If MakeStart() = "Conn" Then
            MsgBox("Es konnte keine Verbindung zu den Daten aufgenommen werden!" & vbNewLine & vbNewLine & _
                   "Bitte überprüfen Sie den Pfad!", MsgBoxStyle.Critical)
            bolSYSLizenzAktuellGeloescht = False
            Exit Function
        End If
        ' When no license rows remain in either table, the user is told the data folder can now be
        ' removed, and the application is asked to exit.
        If dtLizenzen.Rows.Count = 0 And dtAppLizenzen.Rows.Count = 0 Then
            MsgBox("Die Lizenz wurde erfolgreich gelöscht, die Daten in " & vbNewLine & vbNewLine & strSYSDBPfad & vbNewLine & vbNewLine & " können nun gelöscht werden.", MsgBoxStyle.Critical)
            ' Application.Exit does not end this method. Execution goes on to reset the flag and
            ' return True while the forms close.
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.Exit()
        End If
        bolSYSLizenzAktuellGeloescht = False
        bolExit = True

        MakeExitAfterLizenzDelete = bolExit
    End Function

    ''' <summary>
    ''' Older table-of-contents print: it opens a prepared PDF instead of building a report.
    ''' </summary>
    Private Function GetDruckInhaltsverzeichnisAlt() As String

        Dim drZeile As DataRow
        Dim drFWL() As DataRow
        ' DataTable expressions only read #...# date literals in invariant US order, hence
        ' MM/dd/yyyy with a fresh DateTimeFormatInfo. A reference date of 15 March 2020 becomes
        ' #03/15/2020# whatever the user's culture is. Sorting by Stichdatum DESC puts the newest
        ' production of the selected group on or before that date first.
        drFWL = dtProduktionen.Select("IDProduktgruppe='" & strSYSIDProduktgruppe & "' AND Stichdatum <= #" & datPUBStichtag.ToString("MM/dd/yyyy", New System.Globalization.DateTimeFormatInfo) & "#", "Stichdatum DESC")

        Dim strLink As String = ""
        Dim strBez As String
        ' Only the first row is read. Because of the descending sort, that row is the newest
        ' production of the group on or before the reference date. With productions on day 10, 40
        ' and 90 and a reference date of day 50, the day-40 row is used.
        For Each drZeile In drFWL
            strLink = drZeile("InhaltLink")
            strBez = drZeile("Bezeichnung")
            Exit For

        Next


        ' strLink stays empty when no production qualifies or when the chosen row has an empty
        ' InhaltLink. Either case shows the information message instead.
        If strLink <> "" Then
            OpenPDF(strLink, strBez, Me, True, False, 0L)
        Else
            MsgBox("Zu dem aktuellen Stichtag gibt es kein druckbares Inhaltsverzeichnis!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)
        End If




    End Function

    ''' <summary>
    ''' Builds and previews the printable table of contents for the given product group. Errors are
    ''' shown as a message box and not passed on.
    ''' </summary>
    Private Function GetDruckInhaltsverzeichnis(ByVal aktIDINTProduktgruppe As Int16) As String
        Dim objFRM As New frmPrint
        Dim drZeile As DataRow
        Dim dtDruckINHA As DataTable = Nothing

        Try
            Me.Cursor = Cursors.WaitCursor

            ' Works on a copy, so adding the IDPos column and deleting rows does not change the
            ' shared dtPubInhaltsverzeichnis.
            dtDruckINHA = dtPubInhaltsverzeichnis.Copy

            ' Every row starts with IDPos 0, and AcceptChanges marks the rows Unchanged. Rows that
            ' MakeDruckInhaltsverzeichnis leaves at 0 are treated as not printable.
            dtDruckINHA.Columns.Add("IDPos", Type.GetType("System.Int64"))
            For Each drZeile In dtDruckINHA.Rows
                drZeile("IDPos") = 0
            Next
            dtDruckINHA.AcceptChanges()

            MakeDruckInhaltsverzeichnis(dtDruckINHA, strSYSIDProduktgruppe)

            ' und nun Alles was !nicht gültig ist löschen
            Dim drFWL() As DataRow
            ' Selects the rows still at IDPos 0, meaning those MakeDruckInhaltsverzeichnis did not
            ' mark.
            drFWL = dtDruckINHA.Select("IDPos = 0")
            For Each drZeile In drFWL
                drZeile.Delete()
            Next
            ' Delete only flags the rows. AcceptChanges removes them from the table, so the view
            ' bound to the report later holds only the marked rows.
            dtDruckINHA.AcceptChanges()


            'Initialisiere einen Report
            repInh = New C1Report

            Dim objMyAss As Reflection.Assembly
            ' The report layout is an embedded resource of the running executable. The name is
            ' namespace-qualified, and GetManifestResourceStream returns Nothing when it does not
            ' match exactly.
            objMyAss = System.Reflection.Assembly.LoadFrom(Windows.Forms.Application.ExecutablePath)
            Dim objstream As Stream
            objstream = objMyAss.GetManifestResourceStream("QuabeNor.rptInhalt.xml")

            Dim doc As New XmlDocument

            'Das Dokument laden
            doc.Load(objstream)

            ' The stream can be released here because XmlDocument has already read all of the
            ' layout into memory.
            objstream.Dispose()

            'Und nun sind wir wieder durch die Referenz oben so schlau, die Resource zu löschen!
            objMyAss = Nothing

            'den Report laden
            repInh.Load(doc, "repInh")

            
            Dim strRTF As String
            Dim strRTFfuss As String

            ' Chooses the RTF page header by product group. Groups 1 and 2 share a layout with a
            ' red colour table and a subtitle whose initials are red, and differ only in the
            ' subtitle's last word. Any other group gets the title alone, without colour table or
            ' subtitle.
            Select Case aktIDINTProduktgruppe
                Case Is = 1  'RVS
                    strRTF = "{\rtf1\ansi\ansicpg1252\deff0\deftab1134{\fonttbl{\f0\fswiss\fprq2\fcharset0 Arial Black;}{\f1\fswiss\fprq2\fcharset0 Arial;}{\f2\froman\fprq2\fcharset0 Times New Roman;}}" & vbNewLine
                    strRTF &= "{\colortbl ;\red255\green0\blue0;}" & vbNewLine
                    strRTF &= "\viewkind4\uc1\pard\brdrt\brdrs\brdrw20\brsp120\brdrbtw \tx708\tx1416\tx2124\tx2832\tx3540\tx4248\tx4956\tx5664\tx6372\tx7080\tx7788\tx8496\tx9204\tx9912\lang1031\f0\fs28 INHALTSVERZEICHNIS\par" & vbNewLine
                    strRTF &= "\cf1\b\f1\fs24 R\cf0 ichtlinien und \cf1 V\cf0 orschriften f\'fcr das \cf1 S\cf0 tra\'dfenwesen\b0\par" & vbNewLine
                    strRTF &= "\pard\tx708\tx1416\tx2124\tx2832\tx3540\tx4248\tx4956\tx5664\tx6372\tx7080\tx7788\tx8496\tx9204\tx9912\fs18\par" & vbNewLine
                    strRTF &= "\fs24\par" & vbNewLine
                    strRTF &= "\fs18\par" & vbNewLine
                    strRTF &= "\f2\fs20\par" & vbNewLine
                    strRTF &= "\par" & vbNewLine
                    strRTF &= "}" & vbNewLine
                Case Is = 2  'Eisenbahnwesen
                    strRTF = "{\rtf1\ansi\ansicpg1252\deff0\deftab1134{\fonttbl{\f0\fswiss\fprq2\fcharset0 Arial Black;}{\f1\fswiss\fprq2\fcharset0 Arial;}{\f2\froman\fprq2\fcharset0 Times New Roman;}}" & vbNewLine
                    strRTF &= "{\colortbl ;\red255\green0\blue0;}" & vbNewLine
                    strRTF &= "\viewkind4\uc1\pard\brdrt\brdrs\brdrw20\brsp120\brdrbtw \tx708\tx1416\tx2124\tx2832\tx3540\tx4248\tx4956\tx5664\tx6372\tx7080\tx7788\tx8496\tx9204\tx9912\lang1031\f0\fs28 INHALTSVERZEICHNIS\par" & vbNewLine
                    strRTF &= "\cf1\b\f1\fs24 R\cf0 ichtlinien und \cf1 V\cf0 orschriften f\'fcr das \cf1 E\cf0 isenbahnwesen\b0\par" & vbNewLine
                    strRTF &= "\pard\tx708\tx1416\tx2124\tx2832\tx3540\tx4248\tx4956\tx5664\tx6372\tx7080\tx7788\tx8496\tx9204\tx9912\fs18\par" & vbNewLine
                    strRTF &= "\fs24\par" & vbNewLine
                    strRTF &= "\fs18\par" & vbNewLine
                    strRTF &= "\f2\fs20\par" & vbNewLine
                    strRTF &= "\par" & vbNewLine
                    strRTF &= "}" & vbNewLine
                Case Else
                    strRTF = "{\rtf1\ansi\ansicpg1252\deff0\deftab1134{\fonttbl{\f0\fswiss\fprq2\fcharset0 Arial Black;}{\f1\fswiss\fprq2\fcharset0 Arial;}{\f2\froman\fprq2\fcharset0 Times New Roman;}}" & vbNewLine
                    strRTF &= "\viewkind4\uc1\pard\brdrt\brdrs\brdrw20\brsp120\brdrbtw \qj\tx708\tx1416\tx2124\tx2832\tx3540\tx4248\tx4956\tx5664\tx6372\tx7080\tx7788\tx8496\tx9204\tx9912\lang1031\f0\fs28 INHALTSVERZEICHNIS\par" & vbNewLine
                    strRTF &= "\pard\li3600\sl-240\slmult0\qj\tx3600\tx8640\tx9204\tx9912\tx10620\tx11328\tx12036\tx12744\tx13452\tx14160\tx14868\tx15576\tx16284\tx16992\f1\fs24\par" & vbNewLine
                    strRTF &= "\pard\tx708\tx1416\tx2124\tx2832\tx3540\tx4248\tx4956\tx5664\tx6372\tx7080\tx7788\tx8496\tx9204\tx9912\fs18\par" & vbNewLine
                    strRTF &= "\f2\fs20\par" & vbNewLine
                    strRTF &= "\par" & vbNewLine
                    strRTF &= "}" & vbNewLine
            End Select


            ' The footer RTF is the same for every product group and ends with a note on the state
            ' of the data and where to obtain it.
            strRTFfuss = "{\rtf1\ansi\ansicpg1252\deff0\deftab1134{\fonttbl{\f0\fswiss\fprq2\fcharset0 Arial;}}" & vbNewLine
            strRTFfuss &= "\viewkind4\uc1\pard\brdrt\brdrs\brdrw20\brsp20\brdrbtw \tqc\tx4536\tqr\tx9072\tx9204\tx9912\tx10620\tx11328\tx12036\tx12744\tx13452\tx14160\tx14868\tx15576\tx16284\tx16992\lang1024\f0\fs12\line  \line *Das Inhaltsverzeichnis und der Stand der Daten entsprechen nur bei durchgehenden, \par" & vbNewLine
            strRTFfuss &= "\pard\sl360\slmult1\tx708\tx1416\tx2124\tx2832\tx3540\tx4248\tx4956\tx5664\tx6372\tx7080\tx7788\tx8496\tx9204\tx9912 vollst\'e4ndigen und korrekten Updates den RENBEDOR-Daten! \line\fs18  \b\fs16  \par" & vbNewLine
            strRTFfuss &= "\pard\qj\tqc\tx4536\tqr\tx9072\tx9204\tx9912\tx10620\tx11328\tx12036\tx12744\tx13452\tx14160\tx14868\tx15576\tx16284\tx16992\b0\fs12 Zu beziehen bei der Beispiel-Verlagsgesellschaft (BVG), A-1000 Musterstadt, Musterweg 1, Tel. +43/1/000 00 00, E-Mail: office@verlag.example \par" & vbNewLine
            strRTFfuss &= "\pard\tx708\tx1416\tx2124\tx2832\tx3540\tx4248\tx4956\tx5664\tx6372\tx7080\tx7788\tx8496\tx9204\tx9912\par" & vbNewLine
            strRTFfuss &= "}" & vbNewLine

            ' ein paar Felder setzen
            repInh.Fields("txrKopfzeileRTF").Text = strRTF
            repInh.Fields("txrFusszeileRTF").Text = strRTFfuss
            ' The "{0:d}" format gives the short date pattern of the current culture, so the
            ' printed dates follow the user's regional settings.
            repInh.Fields("txtStichtag").Text = "Stichtag*: " & String.Format("{0:d}", datPUBStichtag)
            repInh.Fields("txtDruckdatum").Text = "Druckdatum: " & String.Format("{0:d}", Now) & " Letztes Update: " & String.Format("{0:d}", datPUBLetztesUpdate)

            ' Clearing the connection string and record source stops the report from using any
            ' data source stored in the XML layout. The in-memory view assigned below is used
            ' instead.
            repInh.DataSource.ConnectionString = ""
            repInh.DataSource.RecordSource = ""

            'Datenquelle auf die Connection und das gefilterte Table 
            dtDruckINHA.DefaultView.Sort = "IDPos"
            repInh.DataSource.Recordset = dtDruckINHA.DefaultView


            ' im eigenen Fenster die Anzeige
            objFRM.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            objFRM.MaximizeBox = True
            objFRM.MinimizeBox = True
            objFRM.ShowInTaskbar = False
            objFRM.ControlBox = True
            objFRM.StartPosition = FormStartPosition.CenterParent
            ' The preview form gets the prepared report object and displays it.
            objFRM.c1Report = repInh

            ' ShowDialog blocks until the preview is closed, so the cleanup after it runs only
            ' once the user is done.
            objFRM.ShowDialog(Me)

            Me.Cursor = Cursors.Default
            objFRM.Dispose()

        Catch ex As Exception
            ' Any failure while loading the layout, preparing the data or previewing shows only
            ' the exception text.
            MsgBox(ex.Message)
        Finally
            ' The Finally block restores the cursor and releases the working copy on both the
            ' success and the error paths.
            Me.Cursor = Cursors.Default
            dtDruckINHA.Dispose()
            objFRM.Dispose()
        End Try

    End Function

End Class
