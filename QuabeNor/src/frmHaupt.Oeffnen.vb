' Turns double-clicks in the main form's document trees, and clicks or tab changes on tabMenu,
' into opened documents or MDI child windows. Each tree handler reads the active node's Tag to
' pick an action. Some tags open the contents window through OpenInhalt. Document tags recolour
' the node and pass its DataKey or Tag to OpenPDF, and the rest are ignored. OpenStart, OpenInhalt
' and OpenSearch look through Application.OpenForms by form name and reuse a matching child before
' creating a new one. FindNode, FindNodeChild and OpenParentNode locate a node in tvRVS by DataKey
' and bring it into view.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Windows.Forms
Partial Public Class frmHaupt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves five trees, so sender is cast to UltraTree and every step below works on
    ''' whichever tree was double-clicked.
    ''' </summary>
    Private Sub tvInhalt_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        tvArbeitspapiere.DoubleClick,
        tvArbeitspapiereEN.DoubleClick,
        tvRVE.DoubleClick,
        tvRVSEN.DoubleClick,
        tvRVS.DoubleClick

        Dim tvInhalt As Infragistics.Win.UltraWinTree.UltraTree
        tvInhalt = sender
        With tvInhalt


            If Not IsNothing(.ActiveNode) Then
                Dim strArt As String
                strArt = ""

                ' The title prefix depends on the tree's control name. For example, a node "Teil
                ' 1" in tvRVSEN gives the title "RVS EN Teil 1". An unknown name leaves strArt
                ' empty, so the title is the node text alone.
                Select Case tvInhalt.Name
                    Case "tvRVS", "tvArbeitspapiere"
                        strArt = "RVS "
                    Case "tvRVSEN", "tvArbeitspapiereEN"
                        strArt = "RVS EN "
                    Case "tvRVE"
                        strArt = "RVE "
                    Case Else
                End Select

                With tvInhalt.ActiveNode
                    ' The node Tag selects the action. "I" opens the contents window, the "LI…"
                    ' tags open a PDF by DataKey, "0" does nothing and "7" opens an RTF.
                    Select Case .Tag
                        Case "I"
                            OpenInhalt()
                        Case "LIJ"
                            With tvInhalt.ActiveNode
                                ' Purple, non-bold text marks the node as opened. This is set
                                ' before OpenPDF is called.
                                .Override.NodeAppearance.ForeColor = Color.Purple
                                .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
                            End With

                            OpenPDF(tvInhalt.ActiveNode.DataKey, strArt & tvInhalt.ActiveNode.Text, Me, False, False, 0)
                        Case "LIN"
                            With tvInhalt.ActiveNode
                                .Override.NodeAppearance.ForeColor = Color.Purple
                                .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
                            End With

                            OpenPDF(tvInhalt.ActiveNode.DataKey, strArt & tvInhalt.ActiveNode.Text, Me, False, False, 0)
                        ' The "Ex" variants first show a withdrawn-document notice and repaint the
                        ' form after the modal box closes. The PDF is then opened the same way as
                        ' for the plain tags.
                        Case "LIJEx"
                            MsgBox("Dieses Dokument wurde zurückgezogen", MsgBoxStyle.Information)
                            Refresh()

                            With tvInhalt.ActiveNode
                                .Override.NodeAppearance.ForeColor = Color.Purple
                                .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
                            End With

                            OpenPDF(tvInhalt.ActiveNode.DataKey, strArt & tvInhalt.ActiveNode.Text, Me, False, False, 0)
                        Case "LINEx"
                            MsgBox("Dieses Dokument wurde zurückgezogen", MsgBoxStyle.Information)
                            Refresh()

                            With tvInhalt.ActiveNode
                                .Override.NodeAppearance.ForeColor = Color.Purple
                                .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
                            End With

                            OpenPDF(tvInhalt.ActiveNode.DataKey, strArt & tvInhalt.ActiveNode.Text, Me, False, False, 0)
                        ' "0" is deliberately a no-op. "7" goes to OpenRTF with only the DataKey
                        ' and this form, so no prefixed title is built.
                        Case "0"
                        Case "7"
                            OpenRTF(tvInhalt.ActiveNode.DataKey, Me)
                        Case Else
                    End Select

                End With

                End If
        End With
    End Sub

	''' <summary>
	''' In the single-item tree, tags "A", "P", "V", "I" and "0" do nothing. "Ex" opens by DataKey.
	''' All other tags are themselves the document key, because Case Else passes ActiveNode.Tag to
	''' OpenPDF, not DataKey.
	''' </summary>
	Private Sub tvEinzelInhalt_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvEinzelInhalt.DoubleClick


		If Not IsNothing(tvEinzelInhalt.ActiveNode) Then

			With tvEinzelInhalt.ActiveNode
				Select Case .Tag
					Case "A", "P", "V", "I", "0"
					' Unlike the other branches, the recolouring here happens after OpenPDF
					' returns.
					Case "Ex"

						MsgBox("Dieses Dokument wurde zurückgezogen", MsgBoxStyle.Information)
						Refresh()

						OpenPDF(tvEinzelInhalt.ActiveNode.DataKey, tvEinzelInhalt.ActiveNode.Text, Me, False, False, 0)

						With tvEinzelInhalt.ActiveNode
							.Override.NodeAppearance.ForeColor = Color.Purple
							.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
						End With
					Case Else
						With tvEinzelInhalt.ActiveNode
							.Override.NodeAppearance.ForeColor = Color.Purple
							.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
						End With

						OpenPDF(tvEinzelInhalt.ActiveNode.Tag, tvEinzelInhalt.ActiveNode.Text, Me, False, False, 0)
				End Select

			End With
		End If

	End Sub

	Private Sub tvWB_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

	End Sub

	Private Sub tvAktuellStrasse_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvAktuellStrasse.DoubleClick

		' Tag "A" opens a modal settings form, "0" is ignored, and any other Tag is passed to
		' OpenPDF as the document key. Here the fifth argument is True, whereas the other trees
		' pass False.
		If Not IsNothing(tvAktuellStrasse.ActiveNode) Then
			With tvAktuellStrasse.ActiveNode
				Select Case .Tag
					Case "A"
						' FormIsLoaded keeps a second instance from opening. The form has no
						' control box, so it has to close itself. ShowDialog does not dispose the
						' form when it closes, which is why Dispose follows.
						If FormIsLoaded("frmRENBEDORAktuellStraße", Me) = False Then
							Dim frmPasswort As New frmRENBEDORAktuellStraße
							'wichtig
							With frmPasswort
								.FormBorderStyle = FormBorderStyle.FixedSingle
								.MaximizeBox = False
								.MinimizeBox = False
								.ShowInTaskbar = False
								.ControlBox = False
								.StartPosition = FormStartPosition.CenterParent
								.ShowDialog()
								.Dispose()
							End With
						End If
					Case "0"
					Case Else

						With tvAktuellStrasse.ActiveNode
							.Override.NodeAppearance.ForeColor = Color.Purple
							.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
						End With

						OpenPDF(tvAktuellStrasse.ActiveNode.Tag, tvAktuellStrasse.ActiveNode.Text, Me, False, True, 0)

				End Select

			End With
		End If
	End Sub


	''' <summary>
	''' Same dispatch as the road tree, but with frmRENBEDORAktuellSchiene for Tag "A".
	''' </summary>
	Private Sub tvAktuellSchiene_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvAktuellSchiene.DoubleClick


		If Not IsNothing(tvAktuellSchiene.ActiveNode) Then

			With tvAktuellSchiene.ActiveNode
				Select Case .Tag
					Case "A"
						If FormIsLoaded("frmRENBEDORAktuellSchiene", Me) = False Then
							Dim frmPasswort As New frmRENBEDORAktuellSchiene
							'wichtig
							With frmPasswort
								.FormBorderStyle = FormBorderStyle.FixedSingle
								.MaximizeBox = False
								.MinimizeBox = False
								.ShowInTaskbar = False
								.ControlBox = False
								.StartPosition = FormStartPosition.CenterParent
								.ShowDialog()
								.Dispose()
							End With
						End If
					Case "0"
					Case Else

						With tvAktuellSchiene.ActiveNode
							.Override.NodeAppearance.ForeColor = Color.Purple
							.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
						End With

						OpenPDF(tvAktuellSchiene.ActiveNode.Tag, tvAktuellSchiene.ActiveNode.Text, Me, False, True, 0)

				End Select

			End With
		End If
	End Sub

	Private Sub tvVerlauf_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvVerlauf.DoubleClick

		' In the history tree, "D" opens the contents window with no mode, while "A" and "E" open
		' a PDF by DataKey without recolouring the node.
		If Not IsNothing(tvVerlauf.ActiveNode) Then

			With tvVerlauf.ActiveNode
				Select Case .Tag
					Case "D"
						OpenInhalt()
					Case "A", "E"
						OpenPDF(tvVerlauf.ActiveNode.DataKey, tvVerlauf.ActiveNode.Text, Me, False, False, 0)
					Case Else
				End Select
			End With

		End If
	End Sub


	Private Sub tvFavoriten_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvFavoriten.DoubleClick

		' Favourites treat "A" and "E" like the history tree, but "D" is left empty here.
		If Not IsNothing(tvFavoriten.ActiveNode) Then

			With tvFavoriten.ActiveNode
				Select Case .Tag
					Case "D"


					Case "A", "E"
						OpenPDF(tvFavoriten.ActiveNode.DataKey, tvFavoriten.ActiveNode.Text, Me, False, False, 0)
					Case Else

				End Select

			End With
		End If
	End Sub

	''' <summary>
	''' Brings an existing frmStart forward, or creates one as an MDI child. The Boolean result is
	''' never assigned, so callers always get False.
	''' </summary>
	Private Function OpenStart() As Boolean

		Me.Cursor = Cursors.WaitCursor
		Me.SuspendLayout()
		Dim oldfensterzust As FormWindowState = FormWindowState.Maximized

		Dim enumOpenForms As System.Collections.IEnumerator = Application.OpenForms.GetEnumerator

		While enumOpenForms.MoveNext
			Dim frmAktForm As Form
			frmAktForm = enumOpenForms.Current
			oldfensterzust = frmAktForm.WindowState
			' The early exit must undo SuspendLayout and the wait cursor itself; otherwise the
			' form would stay suspended with a busy cursor.
			If frmAktForm.Name = "frmStart" Then
				frmAktForm.Select()
				Me.ResumeLayout()
				Me.Refresh()
				Me.Cursor = Cursors.Default
				Exit Function
			End If

		End While

		Dim frmNeuStart As New frmStart

		With frmNeuStart
			.MdiParent = Me
			.Show()

		End With

		Me.ResumeLayout()
		Me.Refresh()
		Me.Cursor = Cursors.Default


	End Function

	''' <summary>
	''' Shows the contents window in the mode given by strArt. An empty strArt is the default mode
	''' used by the RVS, RVSEN and RVE tabs. When the bolFormInhaltLaden setting is True, the method
	''' returns at once without touching the cursor or layout.
	''' </summary>
	Private Function OpenInhalt(Optional ByVal strArt As String = "") As Boolean

		If Not IsNothing(My.Settings.bolFormInhaltLaden) Then
			If My.Settings.bolFormInhaltLaden = True Then
				Exit Function
			End If
		End If

		Me.Cursor = Cursors.WaitCursor
		Me.SuspendLayout()
		Dim oldfensterzust As FormWindowState = FormWindowState.Maximized

		Dim enumOpenForms As System.Collections.IEnumerator = Application.OpenForms.GetEnumerator

		While enumOpenForms.MoveNext
			Dim frmAktForm As Form
			frmAktForm = enumOpenForms.Current
			oldfensterzust = frmAktForm.WindowState
			' An already open frmInhalt is reused. Its strArt is replaced and MakeTreeFill
			' rebuilds its tree, so OpenInhalt("Verlauf") switches the existing window to the
			' history view instead of opening a second one.
			If frmAktForm.Name = "frmInhalt" Then
				Dim frmNeueInhalt As frmInhalt

				frmNeueInhalt = frmAktForm

				With frmNeueInhalt
					.strArt = strArt
					.MakeTreeFill()
					.Select()
					.BringToFront()

				End With
				Me.ResumeLayout()
				Me.Refresh()
				Me.Cursor = Cursors.Default
				Exit Function
			End If
		End While
		' A new window only gets strArt before Show; MakeTreeFill is not called on this path.
		' Exceptions during creation are swallowed, and the layout and cursor are still restored
		' afterwards.
		Try
			Dim frmNeueInhalt As New frmInhalt

			With frmNeueInhalt
				.strArt = strArt
				.MdiParent = Me
				.Show()
				.Select()
				.BringToFront()

			End With
		Catch ex As Exception

		End Try
		Me.ResumeLayout()
		Me.Refresh()
		Me.Cursor = Cursors.Default

	End Function

	''' <summary>
	''' Opens the contents window in "Suche" mode, guarded by the same bolFormInhaltLaden setting. A
	''' search runs only when strSearch is non-empty. An empty string just shows the search view.
	''' </summary>
	Private Function OpenSearch(Optional ByVal strSearch As String = "") As Boolean

		If Not IsNothing(My.Settings.bolFormInhaltLaden) Then
			If My.Settings.bolFormInhaltLaden = True Then
				Exit Function
			End If
		End If

		Me.Cursor = Cursors.WaitCursor
		Me.SuspendLayout()
		Dim oldfensterzust As FormWindowState = FormWindowState.Maximized

		Dim enumOpenForms As System.Collections.IEnumerator = Application.OpenForms.GetEnumerator

		While enumOpenForms.MoveNext
			Dim frmAktForm As Form
			frmAktForm = enumOpenForms.Current
			If frmAktForm.Name = "frmInhalt" Then
				Dim frmNeueInhalt As frmInhalt


				' An existing frmInhalt is switched to search mode, refilled, and then given the
				' search text before MakeSearch runs.
				frmNeueInhalt = frmAktForm
				With frmNeueInhalt
					.strArt = "Suche"
					.MakeTreeFill()
					If Not strSearch = "" Then
						.strAktSuchenText = strSearch
						.MakeSearch()
					End If

					.Select()
					.BringToFront()
				End With
				Me.ResumeLayout()
				Me.Refresh()
				Me.Cursor = Cursors.Default
				Exit Function

			End If
		End While
		' A new search window is filled before it becomes an MDI child and is shown. Refresh and
		' DoEvents let it paint before MakeSearch, so the search starts on a visible window.
		Dim frmNeueInhalt1 As New frmInhalt
		With frmNeueInhalt1
			.strArt = "Suche"
			.MakeTreeFill()
			.MdiParent = Me
			.Show()
			.BringToFront()
			Me.ResumeLayout()
			Me.Refresh()
			frmNeueInhalt1.Refresh()
			Application.DoEvents()

			'nach Suche versuchen Text vorgeben und Suche starten
			If Not strSearch = "" Then
				.strAktSuchenText = strSearch
				.MakeSearch()
			End If
			Me.Cursor = Cursors.Default
		End With

	End Function
	''' <summary>
	''' Shows frmOeffnen modally, owned by this form, with a reference back to it in aktfrmHaupt.
	''' The dialog is disposed after it closes.
	''' </summary>
	Private Function OpenOeffnen() As Boolean
		Dim frmNeuOeffnen As New frmOeffnen

		With frmNeuOeffnen
			.aktfrmHaupt = Me
			.FormBorderStyle = FormBorderStyle.FixedDialog
			.MaximizeBox = False
			.MinimizeBox = False
			.ShowInTaskbar = False
			.ControlBox = True
			.StartPosition = FormStartPosition.CenterParent
			.ShowDialog(Me)
			.Dispose()
		End With

	End Function

	''' <summary>
	''' Searches tvRVS depth-first for a node whose DataKey text equals aktDatakey. Nodes without a
	''' DataKey are still descended into. A match is expanded into view, activated and selected.
	''' </summary>
	Public Sub FindNode(ByVal aktDatakey As String)
		Dim tvNodeFind As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing
		For Each tvNodeFind In tvRVS.Nodes
			If Not IsNothing(tvNodeFind.DataKey) Then
				If tvNodeFind.DataKey.ToString = aktDatakey Then
					OpenParentNode(tvNodeFind)
					tvRVS.ActiveNode = tvNodeFind
					tvNodeFind.Selected = True
					Exit Sub
				End If
			End If
			If tvNodeFind.HasNodes Then
				' Exit Sub inside FindNodeChild leaves only that level, and this loop goes on
				' scanning. With duplicate keys, later matches are also activated.
				Call FindNodeChild(tvNodeFind, aktDatakey)
			End If

		Next

	End Sub

	''' <summary>
	''' Recursive step of FindNode. It always sets tvRVS.ActiveNode, so it is only meaningful for
	''' nodes that belong to tvRVS.
	''' </summary>
	Private Sub FindNodeChild(ByRef tvNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal aktDatakey As String)
		Dim tvNodeFind As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing
		For Each tvNodeFind In tvNodeParent.Nodes
			If Not IsNothing(tvNodeFind.DataKey) Then
				If tvNodeFind.DataKey.ToString = aktDatakey Then
					OpenParentNode(tvNodeFind)
					tvRVS.ActiveNode = tvNodeFind
					tvNodeFind.Selected = True
					Exit Sub
				End If
			End If
			If tvNodeFind.HasNodes Then
				Call FindNodeChild(tvNodeFind, aktDatakey)
			End If
		Next

	End Sub

	''' <summary>
	''' Expands every ancestor up to the root, whose Parent is Nothing, so the node becomes
	''' reachable. If the node is still off screen, it is made the top node of tvRVS.
	''' </summary>
	Private Sub OpenParentNode(ByVal tvNode As Infragistics.Win.UltraWinTree.UltraTreeNode)

		Dim tvNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode = tvNode.Parent
		While Not IsNothing(tvNodeParent)
			tvNodeParent.Expanded = True
			tvNodeParent = tvNodeParent.Parent
		End While

		If Not tvNode.IsInView Then
			tvRVS.TopNode = tvNode
		End If
	End Sub


	''' <summary>
	''' The tab under the mouse is found through IsHotTracked. The checks run in sequence, so a
	''' later match overwrites an earlier one. "Suche" only counts when a form named frmSearch is
	''' open.
	''' </summary>
	Private Sub tabMenu_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tabMenu.MouseClick


		Dim strAktFormName As String = ""
		' Clicking a tab that is already selected raises no SelectedTabChanged. This handler still
		' reopens the matching window in that case.
		If tabMenu.Tabs("Suche").IsHotTracked Then
			Dim enumOpenForms As System.Collections.IEnumerator = Application.OpenForms.GetEnumerator

			While enumOpenForms.MoveNext
				Dim frmAktForm As Form
				frmAktForm = enumOpenForms.Current
				If frmAktForm.Name = "frmSearch" Then
					strAktFormName = "Suche"
					Exit While
				End If
			End While
		End If
		If tabMenu.Tabs("Verlauf").IsHotTracked Then
			strAktFormName = "Verlauf"
		End If
		If tabMenu.Tabs("RVS").IsHotTracked Then
			strAktFormName = "RVS"
		End If
		If tabMenu.Tabs("RVSEN").IsHotTracked Then
			strAktFormName = "RVSEN"
		End If

		If tabMenu.Tabs("RVE").IsHotTracked Then
			strAktFormName = "RVE"
		End If
		If tabMenu.Tabs("Wörterbuch").IsHotTracked Then
			strAktFormName = "Wörterbuch"
		End If

		If tabMenu.Tabs("Einzelbezug").IsHotTracked Then
			strAktFormName = "Einzelbezug"
		End If

		If tabMenu.Tabs("RENBEDORAktuellStrasse").IsHotTracked Then
			strAktFormName = "RENBEDORAktuellStrasse"
		End If

		If tabMenu.Tabs("RENBEDORAktuellSchiene").IsHotTracked Then
			strAktFormName = "RENBEDORAktuellSchiene"
		End If

		Select Case strAktFormName
			Case "Suche"
				' The search view opens only while bolSucheAktiv is False. DoEvents lets pending
				' messages run first.
				If bolSucheAktiv = False Then
					Application.DoEvents()
					OpenSearch()
				End If
			Case "Einzelbezug"
				OpenInhalt("Einzelbezug")
			Case "RVS"
				OpenInhalt()
			Case "RVSEN"
				OpenInhalt()
			Case "RVE"
				OpenInhalt()
			Case "Wörterbuch"
				' The rows are dictionary entries with a non-empty IDWoerterbuchProduktion, sorted
				' by Titel. Exit For means only the first title opens, and no rows means nothing
				' opens. The key joins two columns, so IDStruktur 12 and DateiDatei "wb.pdf" give
				' "12|wb.pdf".
				Dim arrRowWB() As DataRow = dtPubAppInhaltsverzeichnis.Select("IDWoerterbuchProduktion<>''", "Titel")

				For i = 0 To arrRowWB.Length - 1
					Dim drWB As DataRow = arrRowWB(i)
					Dim strIDStruktur As String = ""

					strIDStruktur = drWB("IDStruktur") & "|" & drWB("DateiDatei")
					Dim strTitel As String = drWB("Titel")
					OpenPDFWB(strIDStruktur, strTitel, Me, False, "")
					Exit For
				Next

			Case "RENBEDORAktuellStrasse"
				OpenInhalt("RENBEDORAktuellStrasse")
			Case "RENBEDORAktuellSchiene"
				OpenInhalt("RENBEDORAktuellSchiene")
			Case "Verlauf"
				OpenInhalt("Verlauf")
		End Select

	End Sub

	Private Sub tabMenu_SelectedTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles tabMenu.SelectedTabChanged
		' The handler does nothing when no tab is given or while bolAufbau is set.
		If IsNothing(e.Tab) Or bolAufbau Then
			Exit Sub
		End If

		' strGroupe keeps the selected tab key as shared form state.
		strGroupe = e.Tab.Key

		MainUltraToolbarsManager.Ribbon.SelectedTab = MainUltraToolbarsManager.Ribbon.Tabs("Start")
		MainUltraToolbarsManager.Ribbon.Tabs("Start").BringIntoView()

		' The grouping is first reset with 0, then set again for the product tabs. RVS uses 1,
		' RVSEN uses 7 and RVE uses 2. The same numbers select the product group in
		' cmbIDProduktgruppe before OpenInhalt.
		MakeRVSRVENichtsGruppe(0)

		Select Case strGroupe

			Case "Suche"
				If bolSucheAktiv = False Then
					' bolSucheOeffnend is raised and focus moved to cmbSuchen before the search
					' window is opened.
					bolSucheOeffnend = True
					cmbSuchen.Focus()

					OpenSearch()
				End If

			Case "Einzelbezug"
				OpenInhalt("Einzelbezug")

			Case "RVS"
				cmbIDProduktgruppe.SelectedValue = GetIDProduktgruppeFromIDINTProduktgruppe(1)

				OpenInhalt()

				MakeRVSRVENichtsGruppe(1)

			Case "RVSEN"
				cmbIDProduktgruppe.SelectedValue = GetIDProduktgruppeFromIDINTProduktgruppe(7)

				OpenInhalt()

				MakeRVSRVENichtsGruppe(7)


			Case "RVE"
				cmbIDProduktgruppe.SelectedValue = GetIDProduktgruppeFromIDINTProduktgruppe(2)

				OpenInhalt()

				MakeRVSRVENichtsGruppe(2)
			Case "Wörterbuch"

				' Same first-dictionary-entry lookup as in tabMenu_MouseClick.
				Dim arrRowWB() As DataRow = dtPubAppInhaltsverzeichnis.Select("IDWoerterbuchProduktion<>''", "Titel")

				For i = 0 To arrRowWB.Length - 1
					Dim drWB As DataRow = arrRowWB(i)
					Dim strIDStruktur As String = ""

					strIDStruktur = drWB("IDStruktur") & "|" & drWB("DateiDatei")
					Dim strTitel As String = drWB("Titel")
					OpenPDFWB(strIDStruktur, strTitel, Me, False, "")
					Exit For
				Next

			Case "RENBEDORAktuellStrasse"
				OpenInhalt("RENBEDORAktuellStrasse")
			Case "RENBEDORAktuellSchiene"
				OpenInhalt("RENBEDORAktuellSchiene")

			Case "Verlauf"
				OpenInhalt("Verlauf")
		End Select
	End Sub

	''' <summary>
	''' The tree is repainted on every scroll event.
	''' </summary>
	Private Sub tvRVS_Scroll(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.TreeScrollEventArgs) Handles tvRVS.Scroll
		Me.tvRVS.Refresh()

	End Sub
End Class
