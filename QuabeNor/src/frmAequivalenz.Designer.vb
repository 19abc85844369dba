<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAequivalenz
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblNeu As System.Windows.Forms.Label
    Friend WithEvents lblAlt As System.Windows.Forms.Label
    Friend WithEvents lblTitel As System.Windows.Forms.Label
    Friend WithEvents butBeenden As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butOeffnen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmbNeu As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbAlt As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents frmAequivalenz_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents UltraFormManager1 As Infragistics.Win.UltraWinForm.UltraFormManager
    Friend WithEvents _frmAequivalenz_UltraFormManager_Dock_Area_Left As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents _frmAequivalenz_UltraFormManager_Dock_Area_Right As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents _frmAequivalenz_UltraFormManager_Dock_Area_Top As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents _frmAequivalenz_UltraFormManager_Dock_Area_Bottom As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents txtTitel As Infragistics.Win.Misc.UltraLabel
    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim UltraLabel1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAequivalenz))
        Me.lblNeu = New System.Windows.Forms.Label()
        Me.lblAlt = New System.Windows.Forms.Label()
        Me.lblTitel = New System.Windows.Forms.Label()
        Me.butBeenden = New Infragistics.Win.Misc.UltraButton()
        Me.butOeffnen = New Infragistics.Win.Misc.UltraButton()
        Me.cmbNeu = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cmbAlt = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.txtTitel = New Infragistics.Win.Misc.UltraLabel()
        Me.frmAequivalenz_Fill_Panel = New System.Windows.Forms.Panel()
        Me._MainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.UltraFormManager1 = New Infragistics.Win.UltraWinForm.UltraFormManager(Me.components)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left = New Infragistics.Win.UltraWinForm.UltraFormDockArea()
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right = New Infragistics.Win.UltraWinForm.UltraFormDockArea()
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top = New Infragistics.Win.UltraWinForm.UltraFormDockArea()
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom = New Infragistics.Win.UltraWinForm.UltraFormDockArea()
        CType(Me.cmbNeu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAlt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmAequivalenz_Fill_Panel.SuspendLayout()
        CType(Me.UltraFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNeu
        '
        Me.lblNeu.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNeu.Location = New System.Drawing.Point(16, 19)
        Me.lblNeu.Name = "lblNeu"
        Me.lblNeu.Size = New System.Drawing.Size(64, 16)
        Me.lblNeu.TabIndex = 115
        Me.lblNeu.Text = "RVS Neu:"
        Me.lblNeu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAlt
        '
        Me.lblAlt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlt.Location = New System.Drawing.Point(208, 18)
        Me.lblAlt.Name = "lblAlt"
        Me.lblAlt.Size = New System.Drawing.Size(64, 16)
        Me.lblAlt.TabIndex = 117
        Me.lblAlt.Text = "RVS Alt:"
        Me.lblAlt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTitel
        '
        Me.lblTitel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitel.Location = New System.Drawing.Point(16, 48)
        Me.lblTitel.Name = "lblTitel"
        Me.lblTitel.Size = New System.Drawing.Size(88, 16)
        Me.lblTitel.TabIndex = 119
        Me.lblTitel.Text = "Titel:"
        Me.lblTitel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'butBeenden
        '
        UltraLabel1.ImageHAlign = Infragistics.Win.HAlign.Center
        UltraLabel1.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butBeenden.Appearance = UltraLabel1
        Me.butBeenden.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butBeenden.Location = New System.Drawing.Point(539, 112)
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.ShowFocusRect = False
        Me.butBeenden.Size = New System.Drawing.Size(77, 32)
        Me.butBeenden.TabIndex = 5
        Me.butBeenden.TabStop = False
        Me.butBeenden.Text = "Schließen"
        '
        'butOeffnen
        '
        Appearance14.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance14.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butOeffnen.Appearance = Appearance14
        Me.butOeffnen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butOeffnen.Location = New System.Drawing.Point(19, 112)
        Me.butOeffnen.Name = "butOeffnen"
        Me.butOeffnen.ShowFocusRect = False
        Me.butOeffnen.Size = New System.Drawing.Size(105, 32)
        Me.butOeffnen.TabIndex = 4
        Me.butOeffnen.TabStop = False
        Me.butOeffnen.Text = "Öffnen"
        '
        'cmbNeu
        '
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cmbNeu.DisplayLayout.Appearance = Appearance9
        Me.cmbNeu.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbNeu.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbNeu.DisplayLayout.GroupByBox.Appearance = Appearance1
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbNeu.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.cmbNeu.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance10.BackColor2 = System.Drawing.SystemColors.Control
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance10.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbNeu.DisplayLayout.GroupByBox.PromptAppearance = Appearance10
        Me.cmbNeu.DisplayLayout.MaxColScrollRegions = 1
        Me.cmbNeu.DisplayLayout.MaxRowScrollRegions = 1
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbNeu.DisplayLayout.Override.ActiveCellAppearance = Appearance2
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cmbNeu.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.cmbNeu.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cmbNeu.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.cmbNeu.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cmbNeu.DisplayLayout.Override.CellAppearance = Appearance8
        Me.cmbNeu.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cmbNeu.DisplayLayout.Override.CellPadding = 0
        Appearance19.BackColor = System.Drawing.SystemColors.Control
        Appearance19.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance19.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance19.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance19.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbNeu.DisplayLayout.Override.GroupByRowAppearance = Appearance19
        Appearance3.TextHAlignAsString = "Left"
        Me.cmbNeu.DisplayLayout.Override.HeaderAppearance = Appearance3
        Me.cmbNeu.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cmbNeu.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.Color.Silver
        Me.cmbNeu.DisplayLayout.Override.RowAppearance = Appearance25
        Me.cmbNeu.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance22.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbNeu.DisplayLayout.Override.TemplateAddRowAppearance = Appearance22
        Me.cmbNeu.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cmbNeu.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cmbNeu.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cmbNeu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbNeu.Location = New System.Drawing.Point(88, 16)
        Me.cmbNeu.Name = "cmbNeu"
        Me.cmbNeu.Size = New System.Drawing.Size(104, 22)
        Me.cmbNeu.TabIndex = 1
        '
        'cmbAlt
        '
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cmbAlt.DisplayLayout.Appearance = Appearance11
        Me.cmbAlt.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbAlt.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance12.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance12.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbAlt.DisplayLayout.GroupByBox.Appearance = Appearance12
        Appearance13.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbAlt.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance13
        Me.cmbAlt.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbAlt.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.cmbAlt.DisplayLayout.MaxColScrollRegions = 1
        Me.cmbAlt.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbAlt.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cmbAlt.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.cmbAlt.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cmbAlt.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAlt.DisplayLayout.Override.CardAreaAppearance = Appearance4
        Appearance5.BorderColor = System.Drawing.Color.Silver
        Appearance5.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cmbAlt.DisplayLayout.Override.CellAppearance = Appearance5
        Me.cmbAlt.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cmbAlt.DisplayLayout.Override.CellPadding = 0
        Appearance33.BackColor = System.Drawing.SystemColors.Control
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbAlt.DisplayLayout.Override.GroupByRowAppearance = Appearance33
        Appearance28.TextHAlignAsString = "Left"
        Me.cmbAlt.DisplayLayout.Override.HeaderAppearance = Appearance28
        Me.cmbAlt.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cmbAlt.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.BorderColor = System.Drawing.Color.Silver
        Me.cmbAlt.DisplayLayout.Override.RowAppearance = Appearance29
        Me.cmbAlt.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance30.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbAlt.DisplayLayout.Override.TemplateAddRowAppearance = Appearance30
        Me.cmbAlt.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cmbAlt.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cmbAlt.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cmbAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAlt.Location = New System.Drawing.Point(280, 16)
        Me.cmbAlt.Name = "cmbAlt"
        Me.cmbAlt.Size = New System.Drawing.Size(104, 22)
        Me.cmbAlt.TabIndex = 2
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(464, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(152, 48)
        Me.PictureBox1.TabIndex = 127
        Me.PictureBox1.TabStop = False
        '
        'txtTitel
        '
        Me.txtTitel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitel.InnerBorderPadding = New System.Drawing.Size(2, 2)
        Me.txtTitel.Location = New System.Drawing.Point(19, 72)
        Me.txtTitel.Name = "txtTitel"
        Me.txtTitel.Size = New System.Drawing.Size(597, 32)
        Me.txtTitel.TabIndex = 3
        '
        'frmAequivalenz_Fill_Panel
        '
        Me.frmAequivalenz_Fill_Panel.BackColor = System.Drawing.Color.Transparent
        Me.frmAequivalenz_Fill_Panel.Controls.Add(Me.txtTitel)
        Me.frmAequivalenz_Fill_Panel.Controls.Add(Me.PictureBox1)
        Me.frmAequivalenz_Fill_Panel.Controls.Add(Me.cmbAlt)
        Me.frmAequivalenz_Fill_Panel.Controls.Add(Me.cmbNeu)
        Me.frmAequivalenz_Fill_Panel.Controls.Add(Me.butOeffnen)
        Me.frmAequivalenz_Fill_Panel.Controls.Add(Me.butBeenden)
        Me.frmAequivalenz_Fill_Panel.Controls.Add(Me.lblTitel)
        Me.frmAequivalenz_Fill_Panel.Controls.Add(Me.lblAlt)
        Me.frmAequivalenz_Fill_Panel.Controls.Add(Me.lblNeu)
        Me.frmAequivalenz_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmAequivalenz_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmAequivalenz_Fill_Panel.Location = New System.Drawing.Point(8, 32)
        Me.frmAequivalenz_Fill_Panel.Name = "frmAequivalenz_Fill_Panel"
        Me.frmAequivalenz_Fill_Panel.Size = New System.Drawing.Size(632, 158)
        Me.frmAequivalenz_Fill_Panel.TabIndex = 136
        '
        '_MainForm_Toolbars_Dock_Area_Bottom
        '
        Me._MainForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._MainForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(8, 190)
        Me._MainForm_Toolbars_Dock_Area_Bottom.Name = "_MainForm_Toolbars_Dock_Area_Bottom"
        Me._MainForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(632, 0)
        '
        '_MainForm_Toolbars_Dock_Area_Left
        '
        Me._MainForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._MainForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(8, 32)
        Me._MainForm_Toolbars_Dock_Area_Left.Name = "_MainForm_Toolbars_Dock_Area_Left"
        Me._MainForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 158)
        '
        '_MainForm_Toolbars_Dock_Area_Right
        '
        Me._MainForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._MainForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(640, 32)
        Me._MainForm_Toolbars_Dock_Area_Right.Name = "_MainForm_Toolbars_Dock_Area_Right"
        Me._MainForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 158)
        '
        'UltraFormManager1
        '
        Me.UltraFormManager1.Form = Me
        '
        '_frmAequivalenz_UltraFormManager_Dock_Area_Left
        '
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Left
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.FormManager = Me.UltraFormManager1
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.InitialResizeAreaExtent = 8
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.Location = New System.Drawing.Point(0, 32)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.Name = "_frmAequivalenz_UltraFormManager_Dock_Area_Left"
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.Size = New System.Drawing.Size(8, 158)
        '
        '_frmAequivalenz_UltraFormManager_Dock_Area_Right
        '
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Right
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.FormManager = Me.UltraFormManager1
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.InitialResizeAreaExtent = 8
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.Location = New System.Drawing.Point(640, 32)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.Name = "_frmAequivalenz_UltraFormManager_Dock_Area_Right"
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.Size = New System.Drawing.Size(8, 158)
        '
        '_frmAequivalenz_UltraFormManager_Dock_Area_Top
        '
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Top
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.FormManager = Me.UltraFormManager1
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.Name = "_frmAequivalenz_UltraFormManager_Dock_Area_Top"
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.Size = New System.Drawing.Size(648, 32)
        '
        '_frmAequivalenz_UltraFormManager_Dock_Area_Bottom
        '
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Bottom
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.FormManager = Me.UltraFormManager1
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.InitialResizeAreaExtent = 8
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 190)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.Name = "_frmAequivalenz_UltraFormManager_Dock_Area_Bottom"
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.Size = New System.Drawing.Size(648, 8)
        '
        'frmAequivalenz
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(648, 198)
        Me.Controls.Add(Me.frmAequivalenz_Fill_Panel)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmAequivalenz_UltraFormManager_Dock_Area_Left)
        Me.Controls.Add(Me._frmAequivalenz_UltraFormManager_Dock_Area_Right)
        Me.Controls.Add(Me._frmAequivalenz_UltraFormManager_Dock_Area_Top)
        Me.Controls.Add(Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom)
        Me.Name = "frmAequivalenz"
        Me.Text = "Assistent Nummernsuche"
        CType(Me.cmbNeu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAlt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmAequivalenz_Fill_Panel.ResumeLayout(False)
        Me.frmAequivalenz_Fill_Panel.PerformLayout()
        CType(Me.UltraFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
