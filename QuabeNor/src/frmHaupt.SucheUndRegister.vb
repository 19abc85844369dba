' Adds four areas of behaviour to the main form. Per-row formatting of the contents report picks
' each row's layout from a level value in the data and its highlight from three flags. The search
' combo either opens a PDF for a listed entry or runs a free-text index search into the search
' tree. A shared flag and a timer stop a selection from also firing the Enter-key search. MDI tab
' handling selects the matching ribbon tab and detaches tabs dropped outside the window as free
' forms.
Imports C1.C1Report
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinEditors
Partial Public Class frmHaupt
    Inherits System.Windows.Forms.Form

#Region "Schedule"

    Private Sub repInh_StartSection(sender As Object, e As C1.C1Report.ReportEventArgs) Handles repInh.StartSection
        Dim sect As Section
        Dim txtFieldB As C1.C1Report.Field
        Dim txtFieldN As C1.C1Report.Field
        Dim txtFieldRTF As C1.C1Report.Field
        Dim objEbene As Object

        txtFieldB = repInh.Fields("txtUEBERGesamt")
        txtFieldN = repInh.Fields("txtNUMMERGesamt")
        txtFieldRTF = repInh.Fields("txtRTF")

        ' StartSection fires for every report section, so only the section holding the title field
        ' is formatted.
        If Not txtFieldB.Section Is e.Section Then Exit Sub

        sect = repInh.Sections("Detailbereich")

        ' The values below are reset for every row, before the level-specific layout is applied.
        txtFieldB.Visible = True
        txtFieldN.Visible = True
        txtFieldRTF.Visible = False

        ' Heights start at 5 with CanGrow on, so each field grows to fit its text. Title and
        ' number cannot shrink below the height a level sets; the RTF field can.
        txtFieldB.Height = 5
        txtFieldN.Height = 5
        txtFieldRTF.Height = 5

        txtFieldB.CanGrow = True
        txtFieldB.CanShrink = False
        txtFieldB.Font.Strikethrough = False
        txtFieldN.CanGrow = True
        txtFieldN.CanShrink = False
        txtFieldN.Font.Strikethrough = False
        txtFieldRTF.CanGrow = True
        txtFieldRTF.CanShrink = True

        txtFieldRTF.Left = 0
        txtFieldRTF.Width = 5

        ' Column 7 of the current record picks the layout. Values outside 1 to 9 apply no level
        ' block, so font size, position and width stay as the previous row left them.
        objEbene = repInh.DataSource.GetFieldValue(7)
        ' At levels 1 to 3, title and number run side by side to the right edge at 9405. At level
        ' 1 that is 0+570 for the number, then 570+8835=9405 for the title.
        If objEbene = 1 Then
            txtFieldN.ForeColor = Drawing.Color.Black
            txtFieldN.Font.Bold = True
            txtFieldN.Font.Size = 12
            txtFieldN.Width = 570
            txtFieldN.Left = 0
            txtFieldN.Height = 500
            txtFieldN.Align = FieldAlignEnum.LeftMiddle
            txtFieldB.ForeColor = Drawing.Color.Black
            txtFieldB.Font.Bold = True
            txtFieldB.Font.Size = 12
            txtFieldB.Width = 8835
            txtFieldB.Left = 570
            txtFieldB.Height = 500
            txtFieldB.Align = FieldAlignEnum.LeftMiddle

        ElseIf objEbene = 2 Then
            txtFieldN.ForeColor = Drawing.Color.Black
            txtFieldN.Font.Bold = True
            txtFieldN.Font.Size = 10
            txtFieldN.Left = 0
            txtFieldN.Width = 570
            txtFieldN.Height = 400
            txtFieldN.Align = FieldAlignEnum.LeftMiddle
            txtFieldB.ForeColor = Drawing.Color.Black
            txtFieldB.Font.Bold = True
            txtFieldB.Font.Size = 10
            txtFieldB.Left = 570
            txtFieldB.Width = 8835
            txtFieldB.Height = 400
            txtFieldB.Align = FieldAlignEnum.LeftMiddle
        ElseIf objEbene = 3 Then
            txtFieldN.ForeColor = Drawing.Color.Black
            txtFieldN.Font.Bold = False
            txtFieldN.Font.Size = 10
            txtFieldN.Left = 570
            txtFieldN.Width = 855
            txtFieldN.Height = 300
            txtFieldN.Align = FieldAlignEnum.LeftMiddle
            txtFieldB.ForeColor = Drawing.Color.Black
            txtFieldB.Font.Bold = False
            txtFieldB.Font.Size = 10
            txtFieldB.Left = 1425
            txtFieldB.Width = 7980
            txtFieldB.Height = 300
            txtFieldB.Align = FieldAlignEnum.LeftMiddle
        ElseIf objEbene = 4 Then
            txtFieldN.ForeColor = Drawing.Color.Black
            txtFieldN.Font.Bold = False
            txtFieldN.Font.Size = 8
            txtFieldN.Left = 570
            txtFieldN.Width = 1560
            txtFieldN.Height = 210
            txtFieldN.Align = FieldAlignEnum.LeftMiddle
            txtFieldB.ForeColor = Drawing.Color.Black
            txtFieldB.Font.Bold = False
            txtFieldB.Font.Size = 8
            txtFieldB.Left = 2130
            txtFieldB.Width = 7375
            txtFieldB.Height = 210
            txtFieldB.Align = FieldAlignEnum.LeftMiddle
        ElseIf objEbene = 5 Then
            txtFieldN.ForeColor = Drawing.Color.Black
            txtFieldN.Font.Bold = False
            txtFieldN.Font.Size = 8
            txtFieldN.Left = 570
            txtFieldN.Width = 1560
            txtFieldN.Height = 210
            txtFieldN.Align = FieldAlignEnum.LeftMiddle
            txtFieldB.ForeColor = Drawing.Color.Black
            txtFieldB.Font.Bold = False
            txtFieldB.Font.Size = 8
            txtFieldB.Left = 2130
            txtFieldB.Width = 7375
            txtFieldB.Height = 210
            txtFieldB.Align = FieldAlignEnum.LeftMiddle
        ElseIf objEbene = 6 Then
            txtFieldN.Visible = False
            txtFieldB.ForeColor = Drawing.Color.Black
            txtFieldB.Font.Bold = True
            txtFieldB.Font.Size = 12
            txtFieldB.Width = 9405
            txtFieldB.Left = 0
            txtFieldB.Height = 500
            txtFieldB.Align = FieldAlignEnum.LeftMiddle
        ElseIf objEbene = 7 Then
            txtFieldN.ForeColor = Drawing.Color.Black
            txtFieldN.Font.Bold = False
            txtFieldN.Font.Size = 8
            txtFieldN.Width = 570
            txtFieldN.Left = 0
            txtFieldN.Height = 210
            txtFieldN.Align = FieldAlignEnum.LeftMiddle
            txtFieldB.ForeColor = Drawing.Color.Black
            txtFieldB.Font.Bold = False
            txtFieldB.Font.Size = 8
            txtFieldB.Width = 8835
            txtFieldB.Left = 570
            txtFieldB.Height = 210
            txtFieldB.Align = FieldAlignEnum.LeftMiddle
        ElseIf objEbene = 8 Then
            txtFieldN.Visible = False
            txtFieldB.Visible = False
            txtFieldRTF.Visible = True
            txtFieldRTF.Left = 0
            txtFieldRTF.Width = 8835
        ElseIf objEbene = 9 Then
            ' einrücken
            txtFieldN.Visible = False
            txtFieldB.ForeColor = Drawing.Color.Black
            txtFieldB.Font.Bold = False
            txtFieldB.Font.Size = 8
            txtFieldB.Left = 570
            txtFieldB.Width = 8935
            txtFieldB.Height = 210
            txtFieldB.Align = FieldAlignEnum.LeftMiddle
        End If

        ' Columns 9, 10 and 11 each overwrite both back colours in turn, so the last true flag
        ' wins. Column 11 also strikes the text through; the strikethrough was reset above.
        txtFieldB.BackColor = Drawing.Color.White
        txtFieldN.BackColor = Drawing.Color.White
        If repInh.DataSource.GetFieldValue(9) = True Then
            txtFieldN.BackColor = Drawing.Color.FromArgb(255, 150, 255, 0)
            txtFieldB.BackColor = Drawing.Color.FromArgb(255, 150, 255, 0)
        End If
        If repInh.DataSource.GetFieldValue(10) = True Then
            txtFieldN.BackColor = Drawing.Color.FromArgb(255, 0, 150, 255)
            txtFieldB.BackColor = Drawing.Color.FromArgb(255, 0, 150, 255)
        End If
        If repInh.DataSource.GetFieldValue(11) = True Then
            txtFieldN.BackColor = Drawing.Color.FromArgb(255, 255, 0, 0)
            txtFieldB.BackColor = Drawing.Color.FromArgb(255, 255, 0, 0)
            txtFieldN.Font.Strikethrough = True
            txtFieldB.Font.Strikethrough = True
        End If

    End Sub


#End Region

#Region "Suche Tree"

    ''' <summary>
    ''' The editor button clears the combo and empties the search tree. BeginUpdate/EndUpdate wraps
    ''' the clear.
    ''' </summary>
    Private Sub cmbSuchen_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles cmbSuchen.EditorButtonClick
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.SuspendLayout()
        cmbSuchen.Value = DBNull.Value

        tvVolltext.BeginUpdate()
        tvVolltext.Nodes.Clear()
        tvVolltext.EndUpdate()

        Me.ResumeLayout()
        cmbSuchen.Focus()
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub cmbSuchen_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles cmbSuchen.KeyPress
        'KeyPress
        If Asc(e.KeyChar) = 13 And Not cmbSuchen.Text = "" Then
            If Not bolNOTMakeSuchen Then MakeSuchen()
        End If
    End Sub
    ''' <summary>
    ''' The flag is set before searching and cleared by the timer tick. Enter keypresses that arrive
    ''' before the tick are then ignored, which avoids a second search.
    ''' </summary>
    Private Sub cmbSuchen_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSuchen.SelectionChangeCommitted
        bolNOTMakeSuchen = True
        MakeSuchen()
        timSuchen.Enabled = True
        timSuchen.Start()
    End Sub
    Private Sub timSuchen_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timSuchen.Tick
        timSuchen.Stop()
        timSuchen.Enabled = False
        bolNOTMakeSuchen = False
    End Sub
    ''' <summary>
    ''' Text that matches a list item is treated as a document reference; any other non-empty text
    ''' is a full-text search.
    ''' </summary>
    Private Sub MakeSuchen()

        If cmbSuchen.IsItemInList Then
            Dim strCombo As String = cmbSuchen.SelectedItem.DataValue.ToString
            ' The item's data value is the lookup key. The PDF opens only when both its file name
            ' and its full description are non-empty.
            Dim dat As DokumentPDFDaten = GetArtikelDokumentPDFDaten(strCombo)
            If Not dat.strPDFName = "" And Not dat.strBezeichnungGesamt = "" Then
                OpenPDF(dat.strPDFName, cmbSuchen.Text, Me, False, False, 0)
            End If
        ElseIf Not cmbSuchen.Text = "" Then
            Me.Cursor = Cursors.WaitCursor

            Dim dtVar As New DataTable
            ' An empty return string from DoSearchIndex means success, with dtVar filled; any
            ' other return shows the too-many-results message.
            If DoSearchIndex(dtVar, cmbSuchen.Text) = "" Then
                TreefillSearch(dtVar)
                ' bolSucheAktiv is true only while the search tab is selected. Pending messages
                ' are processed first.
                bolSucheAktiv = True

                Application.DoEvents()
                tabMenu.Tabs("Suche").Selected = True
                bolSucheAktiv = False
            Else
                MsgBox("Die Suchanfrage ergab zu viele Ergebnisse, bitte erweitern Sie die Suchabfrage!", MsgBoxStyle.Information)
            End If
            dtVar.Dispose()
            Me.Cursor = Cursors.Default

            ' OpenSearch runs with the entered text whether the index search succeeded or not.
            OpenSearch(cmbSuchen.Text)
        End If

    End Sub

#End Region

#Region "Ribbon und Sysmenu"

    Private Sub UltraTabbedMdiManager1_TabActivated(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTabbedMdi.MdiTabEventArgs) Handles UltraTabbedMdiManager1.TabActivated
        MakeRibbonTabSelect(e.Tab.Form)
    End Sub
    Private Sub UltraTabbedMdiManager1_TabSelected(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTabbedMdi.MdiTabEventArgs) Handles UltraTabbedMdiManager1.TabSelected

    End Sub
    ''' <summary>
    ''' Only the PDF forms have ribbon handling. For those, the active child's "Dokument" ribbon tab
    ''' is mapped to its attached tab on the main ribbon, which is then selected and scrolled into
    ''' view.
    ''' </summary>
    Public Sub MakeRibbonTabSelect(ByRef aktFormFrom As System.Windows.Forms.Form)
        If IsNothing(aktFormFrom) Then Exit Sub

        Dim afn As String = aktFormFrom.Name

        Select Case afn

            Case "frmPDFWB", "frmPDF"

                ' Pending messages are processed before the active MDI child's toolbar manager is
                ' read. A missing manager ends the method.
                Application.DoEvents()
                Dim aktManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager = MainUltraToolbarsManager.ActiveMdiChildManager

                If aktManager Is Nothing Then Exit Sub
                Try
                    Dim tabDocument As Infragistics.Win.UltraWinToolbars.RibbonTab = aktManager.Ribbon.Tabs("Dokument")
                    Dim tabParent As Infragistics.Win.UltraWinToolbars.RibbonTab = tabDocument.AttachedParentTab

                    MainUltraToolbarsManager.Ribbon.SelectedTab = tabParent
                    tabParent.BringIntoView()

                Catch ex As Exception
                End Try

        End Select

    End Sub

    ''' <summary>
    ''' A tab dropped with the cursor outside the main window becomes a free top-level form. Bounds
    ''' are inclusive: for a window at (100,50) sized 1200×800, a drop at X=1400 is outside, so the
    ''' form is detached.
    ''' </summary>
    Private Sub UltraTabbedMdiManager1_TabDropped(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabbedMdi.MdiTabDroppedEventArgs) Handles UltraTabbedMdiManager1.TabDropped
        Dim lngPosLinks As Long = Me.Location.X
        Dim lngPosrechs As Long = lngPosLinks + Me.Width
        Dim lngPosoben As Long = Me.Location.Y
        Dim lngPosunten As Long = lngPosoben + Me.Height

        If Not (Cursor.Position.X >= lngPosLinks And Cursor.Position.X <= lngPosrechs And Cursor.Position.Y >= lngPosoben And Cursor.Position.Y <= lngPosunten) Then
            Dim frm As Form = e.Tab.Form
            Try
                ' Width and height are stored before detaching and set again after DoEvents, so
                ' the detached form keeps the size it had as an MDI child.
                Dim HH, BB As Long
                BB = frm.Width
                HH = frm.Height
                frm.SuspendLayout()
                ' The MDI event handlers are removed before MdiParent is cleared.
                MdiEreignisseEntfernen(frm)
                frm.MdiParent = Nothing
                frm.StartPosition = FormStartPosition.Manual
                frm.WindowState = FormWindowState.Normal
                ' The detached form is placed at the main window's top-left corner.
                frm.Top = lngPosoben
                frm.Left = lngPosLinks


                Application.DoEvents()
                frm.Width = BB
                frm.Height = HH
                frm.ResumeLayout()
                frm.Refresh()
            Catch ex As Exception
                ' The catch also resumes layout, so the SuspendLayout call above is always
                ' balanced.
                frm.ResumeLayout()
                frm.Refresh()
            End Try

        End If

        ' A garbage collection is forced after every drop, whether or not the form was detached.
        GC.Collect()

    End Sub
#End Region

    Private Sub panBackLeft_SizeChanged(sender As Object, e As System.EventArgs) Handles panBackLeft.SizeChanged
        ' Sets a minimum width of 80. Setting the width raises SizeChanged again, but 80 passes
        ' the check, so there is no loop.
        If panBackLeft.Width < 80 Then panBackLeft.Width = 80
    End Sub

End Class
