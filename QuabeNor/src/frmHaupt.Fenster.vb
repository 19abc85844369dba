' Main window lifecycle: the constructor applies the saved left-panel width, hides menu tabs and
' ribbon groups, replaces Infragistics UI strings with German text, loads the embedded app style
' and records machine and workstation identity. Load only starts timStart, so the startup sequence
' runs on the first tick, after the form exists: data initialisation, the machine-ID check,
' optional license reactivation, the client data import and a possible full reload. FormClosing
' stores settings and the last selection, then ends the application. The bol* flags and globals
' such as bolSYSClosing, bolSYSStartReady and aktfrmHaupt carry state between these handlers.
#Region "Imports..."

Imports System.IO

Imports Infragistics.Win
Imports Infragistics.Win.AppStyling.Runtime
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.Misc

Imports C1.Win.C1Report

#End Region ' Imports...

Partial Public Class frmHaupt
	Inherits System.Windows.Forms.Form

	Private bolAufbau As Boolean = True
	Private bolStartInhalt As Boolean = False
	''' <summary>
	''' Read by timStart_Tick; when true and the database path is local, the license reactivation
	''' dialog is shown before data import.
	''' </summary>
	Private bolStartLizenzBeendetUpdateDurchfuehren As Boolean = False
	Private bolStartDatenUpdateV2 As Boolean = False
	''' <summary>
	''' Set when no machine ID exists; timStart_Tick then closes the splash form and calls
	''' MakeMenu(0).
	''' </summary>
	Private bolStartCloseMe As Boolean = False
	Private bolSucheAktiv As Boolean = False
	Private bolSucheOeffnend As Boolean = False

	''' <summary>
	''' Guards timStart_Tick so its startup work runs only once.
	''' </summary>
	Private bolFirsttime As Boolean = True

	Private bolNOTMakeSuchen As Boolean = False

#Region "#Region ""AppStyling"""

#End Region ' AppStyling

	Public Sub New()

		InitializeComponent()

		Me.Icon = My.Resources.RENBEDORIcon

		' Saved widths of 80 or less fall back to 365, e.g. a stored 60 gives 365; FormClosing
		' only stores widths above 80.
		If Not IsNothing(My.Settings.panHautWidth) Then
			If My.Settings.panHautWidth > 80 Then
				Me.panBackLeft.Width = My.Settings.panHautWidth
			Else
				Me.panBackLeft.Width = 365
			End If
		Else
			Me.panBackLeft.Width = 365
		End If

		' One shared draw filter instance is assigned to all three tab controls.
		gloInfragisticsNoFocusRect = New InfragisticsNoFocusRect()
		tabUpdateStichtag.DrawFilter = gloInfragisticsNoFocusRect
		tabMenu.DrawFilter = gloInfragisticsNoFocusRect
		tabRVSGesamt.DrawFilter = gloInfragisticsNoFocusRect

		' These menu tabs start hidden.
		tabMenu.Tabs("Einzelbezug").Visible = False
		tabMenu.Tabs("RVS").Visible = False
		tabMenu.Tabs("RVSEN").Visible = False
		tabMenu.Tabs("RVE").Visible = False
		tabMenu.Tabs("Wörterbuch").Visible = False

		Call MakeRVSRVENichtsGruppe(0)

		' At construction only the license configuration group is visible; license tools and both
		' update groups are hidden.
		MainUltraToolbarsManager.Ribbon.Tabs("Lizenz").Groups("LizenzKonfiguration").Visible = True
		MainUltraToolbarsManager.Ribbon.Tabs("Lizenz").Groups("LizenzTools").Visible = False
		MainUltraToolbarsManager.Ribbon.Tabs("Update").Groups("UpdateDaten").Visible = False
		MainUltraToolbarsManager.Ribbon.Tabs("Update").Groups("UpdateSoftware").Visible = False

		' The control and the global datPUBStichtag both start at the current time.
		dtpStichtag.Value = Now
		datPUBStichtag = Now

		' An exception anywhere in this block ends it early and is discarded, so later steps such
		' as reading the machine ID are then skipped; strSYSMachineID keeps its previous value,
		' which the first timer tick checks.
		Try
			' The resource customizers replace Infragistics built-in texts by key, so menus,
			' ribbon options and grid filter dialogs show German text.
			Dim rcTabbedMdi As Infragistics.Shared.ResourceCustomizer = Infragistics.Win.UltraWinTabbedMdi.Resources.Customizer
			rcTabbedMdi.SetCustomizedString("MenuItemCancel", "Abbruch")
			rcTabbedMdi.SetCustomizedString("MenuItemClose", "Schließen")
			rcTabbedMdi.SetCustomizedString("MenuItemMaximize", "Maximieren")
			rcTabbedMdi.SetCustomizedString("MenuItemMoveToNextGroup", "Zur nächsten Gruppe hinzufügen")
			rcTabbedMdi.SetCustomizedString("MenuItemMoveToPreviousGroup", "Zur vorhergehenden Gruppe hinzufügen")
			rcTabbedMdi.SetCustomizedString("MenuItemNewHorizontalGroup", "Neue horizontale Gruppe")
			rcTabbedMdi.SetCustomizedString("MenuItemNewVerticalGroup", "Neue vertikale Gruppe")

			Dim rcToolbars As Infragistics.Shared.ResourceCustomizer = Infragistics.Win.UltraWinToolbars.Resources.Customizer
			rcToolbars.SetCustomizedString("RibbonDisplayOptions", "Multifunktionsleiste Anzeige-Eigenschaften")
			rcToolbars.SetCustomizedString("RibbonDisplayOptions_AutoHide_Description", "Multifunktionsleiste ausblenden. Klicken Sie oben.")
			rcToolbars.SetCustomizedString("RibbonDisplayOptions_AutoHide_Title", "Multifunktionsleiste automatisch ausblenden")
			rcToolbars.SetCustomizedString("RibbonDisplayOptions_Full_Description", "Multifunktionsleiste, Registerkarten<BR/>und Befehle immer anzeigen")
			rcToolbars.SetCustomizedString("RibbonDisplayOptions_Full_Title", "Registerkarten und Befehle anzeigen")
			rcToolbars.SetCustomizedString("RibbonDisplayOptions_TabsOnly_Description", "Nur Registerkarten anzeigen.<BR/>Klicken Sie auf eine Registerkarte,<BR/>um die Befehle zu zeigen.")
			rcToolbars.SetCustomizedString("RibbonDisplayOptions_TabsOnly_Title", "Registerkarten anzeigen")
			rcToolbars.SetCustomizedString("RibbonPinButton_Expand_TooltipText", "Multifunktionsleiste erweitern")
			rcToolbars.SetCustomizedString("RibbonPinButton_Minimize_TooltipText", "Multifunktionsleiste minimieren")

			Dim rcGrid As Infragistics.Shared.ResourceCustomizer = Infragistics.Win.UltraWinGrid.Resources.Customizer
			rcGrid.SetCustomizedString("FilterDialogApplyLabelText", "Filter auf {0} mit folgenden Kriterien:")
			rcGrid.SetCustomizedString("FilterClearButtonToolTip_FilterCell", "Klicken Sie hier, um die Filterkriterien für {0} zu löschen.")
			rcGrid.SetCustomizedString("FilterClearButtonToolTip_RowSelector", "Klicken Sie hier, um alle Filterkriterien zu löschen.")
			rcGrid.SetCustomizedString("FilterDialogAllComboItem", "Alle (All)")
			rcGrid.SetCustomizedString("FilterDialogAnyComboItem", "Jeder (Any)")
			rcGrid.SetCustomizedString("FilterDialogCancelButtonText", "Abbrechen")
			rcGrid.SetCustomizedString("FilterDialogConditionAddButtonText", "Hinzufügen")
			rcGrid.SetCustomizedString("FilterDialogConditionDeleteButtonText", "Löschen")
			rcGrid.SetCustomizedString("FilterDialogDeleteButton_AccessibleDescription", "Löschen Sie die ausgewählten Einstellungen.")
			rcGrid.SetCustomizedString("FilterDialogOkButtonNoFiltersText", "Kein Filter")
			rcGrid.SetCustomizedString("FilterDialogOkButtonText", "&OK")
			rcGrid.SetCustomizedString("FilterDialogTitle", "Benutzerdefiniert Filter")
			rcGrid.SetCustomizedString("RowFilterDialogBlanksItem", "(Leerzeichen)")
			rcGrid.SetCustomizedString("RowFilterDialogDBNullItem", "(DBNull)")
			rcGrid.SetCustomizedString("RowFilterDialogEmptyTextItem", "(Leerer Text)")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_Contains", "enthält")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_DoesNotContain", "enthält nicht")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_DoesNotEndWith", "endet nicht mit")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_DoesNotMatch", "keine Übereinstimmung mit")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_DoesNotStartWith", "beginnt nicht mit")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_EndsWith", "endet mit")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_Equals", "=")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_GreaterThan", ">")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_GreaterThanOrEqualTo", ">=")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_LessThan", "<")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_LessThanOrEqualTo", "<=")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_Like", "wie")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_Match", "Übereinstimmung")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_NotEquals", "!=")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_NotLike", "nicht wie")
			rcGrid.SetCustomizedString("RowFilterDropDown_Operator_StartsWith", "beginnt mit")
			rcGrid.SetCustomizedString("RowFilterDropDownAllItem", "(Alle)")
			rcGrid.SetCustomizedString("RowFilterDropDownBlanksItem", "(Leer)")
			rcGrid.SetCustomizedString("RowFilterDropDownCustomItem", "(Benutzerdefiniert)")
			rcGrid.SetCustomizedString("RowFilterDropDownEquals", "gleich")
			rcGrid.SetCustomizedString("RowFilterDropDownErrorsItem", "(Fehler)")
			rcGrid.SetCustomizedString("RowFilterDropDownGreaterThan", "größer als")
			rcGrid.SetCustomizedString("RowFilterDropDownGreaterThanOrEqualTo", "größer als oder gleich")
			rcGrid.SetCustomizedString("RowFilterDropDownLessThan", "weniger als")
			rcGrid.SetCustomizedString("RowFilterDropDownLessThanOrEqualTo", "weniger als oder gleich")
			rcGrid.SetCustomizedString("RowFilterDropDownLike", "wie")
			rcGrid.SetCustomizedString("RowFilterDropDownMatch", "entspricht Regular Expression")
			rcGrid.SetCustomizedString("RowFilterDropDownNonBlanksItem", "(Keine Leerzeichen)")
			rcGrid.SetCustomizedString("RowFilterDropDownNonErrorsItem", "(Keine Fehler)")
			rcGrid.SetCustomizedString("RowFilterDropDownNotEquals", "ist nicht gleich")
			rcGrid.SetCustomizedString("RowFilterLogicalOperator_And", "AND")
			rcGrid.SetCustomizedString("RowFilterLogicalOperator_Or", "OR")
			rcGrid.SetCustomizedString("RowFilterPatternCaption", "Ungültiges Suchmuster")
			rcGrid.SetCustomizedString("RowFilterPatternError", "Fehler beim Analysieren von {0}. Bitte geben Sie ein gültiges Suchmuster ein.")
			rcGrid.SetCustomizedString("RowFilterPatternException", "Ungültiges Suchmuster {0}.")
			rcGrid.SetCustomizedString("RowFilterRegexError", "Fehler beim Analysieren der Regular Expression {0}. Bitte geben Sie eine gültige Regular Expression ein.")
			rcGrid.SetCustomizedString("RowFilterRegexErrorCaption", "Ungültige Regular Expression")
			rcGrid.SetCustomizedString("RowFilterRegexException", "Ungültige Regular Expression {0}.")

			' ResumeLayout follows after the Try block, so layout resumes even when a step inside
			' fails.
			Me.SuspendLayout()

			' Global reference to this form; timStart_Tick uses it to clear and reload data.
			aktfrmHaupt = Me

			Me.Text = "RENBEDOR Reader V " & strSYSQuabeNorVersion

			' Paired with SetFormStart, which FormClosing calls.
			Call GetFormStart()

			Me.InitializeUI()

			Infragistics.Win.UltraWinExplorerBar.Resources.Customizer.SetCustomizedString("NavigationQuickCustomizeMenu_ShowMoreButtons", "Mehr Ebenen")
			Infragistics.Win.UltraWinExplorerBar.Resources.Customizer.SetCustomizedString("NavigationQuickCustomizeMenu_ShowFewerButtons", "Weniger Ebenen")
			Infragistics.Win.UltraWinExplorerBar.Resources.Customizer.SetCustomizedString("NavigationQuickCustomizeMenu_NavigationPaneOptions", "Navigationsoptionen")
			Infragistics.Win.UltraWinExplorerBar.Resources.Customizer.SetCustomizedString("NavigationQuickCustomizeMenu_AddOrRemoveButtons", "Ebenen hinzufügen/entfernen")

			' An empty result makes the first timer tick show an error and take the close path.
			strSYSMachineID = GetMachineID()

			Dim strArbeitsplatz As String = ""
			strArbeitsplatz = System.Environment.MachineName & "\" & System.Environment.UserName
			If strArbeitsplatz.Length > 200 Then strArbeitsplatz = strArbeitsplatz.Substring(0, 200)
			strSYSArbeitsplatz = strArbeitsplatz

			' Table with a single string column IDArtikel.
			dtSYSTEMPVerlauf = New DataTable
			dtSYSTEMPVerlauf.Columns.Add("IDArtikel", System.Type.GetType("System.String"))

		Catch ex As Exception

		End Try

		Me.ResumeLayout()

		Dim strTempPfad As String = Path.GetTempPath()

		' A leftover update file in the temp folder is removed at start; a delete that fails, for
		' example on a locked file, is ignored.
		If File.Exists(Path.Combine(strTempPfad, strSYSUpdateDatei)) Then
			Try
				File.Delete(Path.Combine(strTempPfad, strSYSUpdateDatei))
			Catch ex As Exception

			End Try
		End If

	End Sub

	''' <summary>
	''' Initializes the UI.
	''' </summary>
	Private Sub InitializeUI()

		' Initialize custom app-styling
		Me.InitializeAppStyling()

	End Sub

	''' <summary>
	''' Initializes the app-styling.
	''' </summary>
	''' <remarks>
	''' <para>This method demonstrates manually loading an application style library.</para>
	''' </remarks>
	Private Sub InitializeAppStyling()
		Me._appStylingLibrary = New ApplicationStyleLibrary()
		' GetManifestResourceStream(Type, name) resolves the name relative to the type's
		' namespace, so the .isl file must be embedded in that namespace.
		Using stream As System.IO.Stream = GetType(frmHaupt).Module.Assembly.GetManifestResourceStream(GetType(frmHaupt), "Office2013DarkGray.isl")
			_appStylingLibrary.Load(stream)
		End Using

		' Applies the loaded style library to the Infragistics style manager.
		Me._appStylingLibrary.UpdateStyleManager()
	End Sub

	Private Sub frmHaupt_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

	End Sub

	''' <summary>
	''' Runs the startup sequence after Load has started the timer, so the window exists and can
	''' paint before long work begins.
	''' </summary>
	Private Sub timStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timStart.Tick

		If Me.bolFirsttime Then

			Me.bolFirsttime = False

			' The timer is stopped as well as guarded by bolFirsttime, so later ticks cannot
			' repeat startup.
			timStart.Stop()
			timStart.Enabled = False

			' Blocks user input during startup; DoEvents and Refresh let the disabled form paint
			' first.
			Me.Enabled = False

			Application.DoEvents()

			Me.Refresh()

			' Balanced by ResumeLayout near the end; the reactivation branch resumes and suspends
			' again around its modal dialog.
			SuspendLayout()

			Me.InitializeData()

			' Only reached when no close was already requested; an empty machine ID forces the
			' close path.
			If Not Me.bolStartCloseMe And strSYSMachineID = "" Then

				MsgBox("Es konnte keine eindeutige Identifikation des Rechners erstellt werden!" & ControlChars.NewLine & ControlChars.NewLine & _
						"Dies wird durch systembedingte Probleme hervor gerufen!" & ControlChars.NewLine & ControlChars.NewLine & _
						"Der Reader muß daher beendet werden.", MsgBoxStyle.Critical, "KV Reader")

				Me.bolStartCloseMe = True

			End If

			' Closing the splash here keeps it from staying open; MakeMenu(0) is then called.
			If Me.bolStartCloseMe Then
				If Not IsNothing(Me.aktFRMSplash) Then
					Me.aktFRMSplash.Close()
					Me.aktFRMSplash.Dispose()
				End If

				Call MakeMenu(0)
			End If

			' Reactivation and data import only run when the database path is local.
			If bolSYSDBPfadIsLocal Then

				Dim bollizenzreaktiviert As Boolean = False

				If bolStartLizenzBeendetUpdateDurchfuehren Then
					Me.ResumeLayout()
					Me.BringToFront()

					Dim FRM As New frmLizenzAssistentReAktivieren
					' An empty license object goes to the dialog; its Status is read after the
					' modal dialog closes, and "ReAktiviert" forces the data reload below.
					Dim aktLizenzPur As New clsLizenzPur("", "", "", "", "", "")
					FRM.bolStart = True
					FRM.aktLizenzPur = aktLizenzPur
					FRM.MaximizeBox = False
					FRM.MinimizeBox = False
					FRM.ShowInTaskbar = True
					FRM.ControlBox = False
					FRM.StartPosition = FormStartPosition.CenterScreen

					FRM.ShowDialog(Me)

					Select Case aktLizenzPur.Status

						Case "ReAktiviert"

							bollizenzreaktiviert = True

					End Select

					Me.SuspendLayout()

				End If

				If bolStartDatenUpdateV2 Then

				End If

				' Cleared so the flag does not persist past this startup run.
				bolStartDatenUpdateV2 = False

				Dim dtRow As DataRow

				' With no product group yet, the first license row supplies it; a DBNull value
				' leaves 0 and skips the import below.
				If intSYSIDINTProduktgruppe = 0 Then

					If dtLizenzen.Rows.Count > 0 Then

						dtRow = dtLizenzen.Rows(0)

						If Not IsDBNull(dtRow("IDINTProduktgruppe")) Then

							intSYSIDINTProduktgruppe = CLng(dtRow.Item("IDINTProduktgruppe"))

						End If

					End If

				End If

				If intSYSIDINTProduktgruppe > 0 Then

					' Reset before CheckDatenClientImport so the following test reflects only that
					' call.
					bolSSYSSTARTNeuLaden = False

					CheckDatenClientImport(strSYSDBPfad, intSYSIDINTProduktgruppe, dtLizenzen, dtAppLizenzen, Me)

					' Reload when the import requested it or a license was just reactivated.
					If bolSSYSSTARTNeuLaden Or bollizenzreaktiviert Then

						' A splash form shows progress during the reload; Finally closes it even
						' when loading fails, and errors appear in a message box.
						Dim FRMA As New frmSplash

						Try
							FRMA.Show()

							FRMA.lblNachrichten.Text = "Bitte warten, die Datenstruktur wird aufgebaut"
							FRMA.lblNachrichten.Refresh()
							System.Windows.Forms.Application.DoEvents()

							' Existing data is cleared before the main data is loaded again.
							aktfrmHaupt.Datenloeschen()
							aktfrmHaupt.HauptDatenladen(False)

						Catch ex As Exception
							MsgBox(ex.Message, MsgBoxStyle.Critical)
						Finally
							FRMA.Close()
							FRMA.Dispose()
						End Try

					End If

				End If

			End If

			' Re-enabled after every startup branch, including the close path.
			Me.Enabled = True

			ResumeLayout()
			BringToFront()

			' The Start ribbon tab is selected only when it is visible.
			If MainUltraToolbarsManager.Ribbon.Tabs("Start").Visible Then

				MainUltraToolbarsManager.Ribbon.SelectedTab = MainUltraToolbarsManager.Ribbon.Tabs("Start")
				MainUltraToolbarsManager.Ribbon.Tabs("Start").BringIntoView()

			End If

			' Set last, so other code sees startup as finished only after all steps above.
			bolSYSStartReady = True

		End If

	End Sub

	''' <summary>
	''' Startup work is left to timStart so Load returns quickly.
	''' </summary>
	Private Sub frmHaupt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		timStart.Enabled = True
		timStart.Start()

	End Sub

	Private Sub frmHaupt_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		' Application.Exit below closes this form again (under Mono it raises FormClosing anew).
		If bolSYSClosing Then Exit Sub
		' Set before any work, so the repeated FormClosing raised by Application.Exit returns at
		' once.
		bolSYSClosing = True
		Try

			' When the current license was deleted, form position and the last product group are
			' not saved.
			If Not bolSYSLizenzAktuellGeloescht Then

				Call SetFormStart()

				' An empty combo text stores an empty value rather than SelectedValue.
				If cmbIDProduktgruppe.Text <> "" Then
					Call RegDatenschreibenLastAbo(CStr(cmbIDProduktgruppe.SelectedValue))
				Else
					Call RegDatenschreibenLastAbo("")
				End If

			End If

			' Same bound of 80 as the constructor, so a collapsed panel width is never stored.
			If Me.panBackLeft.Width > 80 Then

				My.Settings.panHautWidth = Me.panBackLeft.Width
				My.Settings.Save()

			End If


			Call SaveLastDokumente()

			' An exception in any earlier step is discarded and skips these exit calls.
			Application.Exit()
			Application.ExitThread()


		Catch ex As Exception

		End Try

	End Sub

	''' <summary>
	''' Layout is suspended for the whole drag resize and resumed in ResizeEnd, so child controls
	''' lay out once at the end.
	''' </summary>
	Private Sub frmHaupt_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeBegin
		Me.SuspendLayout()
	End Sub

	Private Sub frmHaupt_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
		Me.ResumeLayout()
	End Sub

End Class
