<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDBEingabeGR
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbLastDBPfad As System.Windows.Forms.ComboBox
    Friend WithEvents dgLokal As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents lblLokaleDB As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgServer As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents butBeenden As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butSchreiben As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butServerNeu As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butServerEdit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butServerDelete As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butLokalDelete As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butLokalEdit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butLokalNeu As Infragistics.Win.Misc.UltraButton
    Private WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents MainUltraToolbarsManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents butProxy As Infragistics.Win.Misc.UltraButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDBEingabeGR))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim OptionSet1 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("Align")
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.butProxy = New Infragistics.Win.Misc.UltraButton()
        Me.cmbLastDBPfad = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblLokaleDB = New System.Windows.Forms.Label()
        Me.butSchreiben = New Infragistics.Win.Misc.UltraButton()
        Me.dgLokal = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.butServerNeu = New Infragistics.Win.Misc.UltraButton()
        Me.butBeenden = New Infragistics.Win.Misc.UltraButton()
        Me.dgServer = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.butServerEdit = New Infragistics.Win.Misc.UltraButton()
        Me.butServerDelete = New Infragistics.Win.Misc.UltraButton()
        Me.butLokalDelete = New Infragistics.Win.Misc.UltraButton()
        Me.butLokalEdit = New Infragistics.Win.Misc.UltraButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butLokalNeu = New Infragistics.Win.Misc.UltraButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.MainUltraToolbarsManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.dgLokal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.UltraTabSharedControlsPage1.SuspendLayout()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.butProxy)
        Me.UltraTabPageControl2.Controls.Add(Me.cmbLastDBPfad)
        Me.UltraTabPageControl2.Controls.Add(Me.Label2)
        Me.UltraTabPageControl2.Controls.Add(Me.lblLokaleDB)
        Me.UltraTabPageControl2.Controls.Add(Me.butSchreiben)
        Me.UltraTabPageControl2.Controls.Add(Me.dgLokal)
        Me.UltraTabPageControl2.Controls.Add(Me.butServerNeu)
        Me.UltraTabPageControl2.Controls.Add(Me.butBeenden)
        Me.UltraTabPageControl2.Controls.Add(Me.dgServer)
        Me.UltraTabPageControl2.Controls.Add(Me.butServerEdit)
        Me.UltraTabPageControl2.Controls.Add(Me.butServerDelete)
        Me.UltraTabPageControl2.Controls.Add(Me.butLokalDelete)
        Me.UltraTabPageControl2.Controls.Add(Me.butLokalEdit)
        Me.UltraTabPageControl2.Controls.Add(Me.Label1)
        Me.UltraTabPageControl2.Controls.Add(Me.butLokalNeu)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(1, 22)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(694, 490)
        '
        'butProxy
        '
        Appearance9.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance9.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance9.TextHAlignAsString = "Center"
        Appearance9.TextVAlignAsString = "Middle"
        Me.butProxy.Appearance = Appearance9
        Me.butProxy.BackColorInternal = System.Drawing.Color.Transparent
        Me.butProxy.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butProxy.ImageSize = New System.Drawing.Size(24, 24)
        Me.butProxy.Location = New System.Drawing.Point(48, 432)
        Me.butProxy.Name = "butProxy"
        Me.butProxy.ShowFocusRect = False
        Me.butProxy.Size = New System.Drawing.Size(128, 40)
        Me.butProxy.TabIndex = 350
        Me.butProxy.TabStop = False
        Me.butProxy.Text = "Proxy Einstellungen"
        '
        'cmbLastDBPfad
        '
        Me.cmbLastDBPfad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLastDBPfad.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLastDBPfad.Location = New System.Drawing.Point(48, 24)
        Me.cmbLastDBPfad.Name = "cmbLastDBPfad"
        Me.cmbLastDBPfad.Size = New System.Drawing.Size(624, 22)
        Me.cmbLastDBPfad.TabIndex = 316
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(48, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(208, 16)
        Me.Label2.TabIndex = 317
        Me.Label2.Text = "Aktueller Datenpfad:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLokaleDB
        '
        Me.lblLokaleDB.BackColor = System.Drawing.Color.Transparent
        Me.lblLokaleDB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLokaleDB.Location = New System.Drawing.Point(48, 56)
        Me.lblLokaleDB.Name = "lblLokaleDB"
        Me.lblLokaleDB.Size = New System.Drawing.Size(544, 16)
        Me.lblLokaleDB.TabIndex = 319
        Me.lblLokaleDB.Text = "Einzelplatz- / Mehrplatz-Datenpfade (Lokale Installation / Lokales Update):"
        Me.lblLokaleDB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'butSchreiben
        '
        Appearance1.Image = resources.GetObject("Appearance1.Image")
        Appearance1.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance1.TextHAlignAsString = "Left"
        Appearance1.TextVAlignAsString = "Middle"
        Me.butSchreiben.Appearance = Appearance1
        Me.butSchreiben.BackColorInternal = System.Drawing.Color.Transparent
        Me.butSchreiben.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butSchreiben.ImageSize = New System.Drawing.Size(24, 24)
        Me.butSchreiben.Location = New System.Drawing.Point(488, 432)
        Me.butSchreiben.Name = "butSchreiben"
        Me.butSchreiben.ShowFocusRect = False
        Me.butSchreiben.Size = New System.Drawing.Size(88, 40)
        Me.butSchreiben.TabIndex = 330
        Me.butSchreiben.TabStop = False
        Me.butSchreiben.Text = "Speichern"
        '
        'dgLokal
        '
        Me.dgLokal.AlternatingRows = True
        Me.dgLokal.BackColor = System.Drawing.Color.White
        Me.dgLokal.GroupByCaption = ""
        Me.dgLokal.Images.Add(CType(resources.GetObject("dgLokal.Images"), System.Drawing.Image))
        Me.dgLokal.Location = New System.Drawing.Point(48, 80)
        Me.dgLokal.Name = "dgLokal"
        Me.dgLokal.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.dgLokal.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.dgLokal.PreviewInfo.ZoomFactor = 75.0R
        Me.dgLokal.PrintInfo.PageSettings = CType(resources.GetObject("dgLokal.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.dgLokal.Size = New System.Drawing.Size(624, 160)
        Me.dgLokal.TabIndex = 318
        Me.dgLokal.PropBag = resources.GetString("dgLokal.PropBag")
        '
        'butServerNeu
        '
        Appearance2.Image = resources.GetObject("Appearance2.Image")
        Appearance2.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance2.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butServerNeu.Appearance = Appearance2
        Me.butServerNeu.BackColorInternal = System.Drawing.Color.Transparent
        Me.butServerNeu.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butServerNeu.ImageSize = New System.Drawing.Size(24, 24)
        Me.butServerNeu.Location = New System.Drawing.Point(8, 264)
        Me.butServerNeu.Name = "butServerNeu"
        Me.butServerNeu.ShowFocusRect = False
        Me.butServerNeu.Size = New System.Drawing.Size(32, 32)
        Me.butServerNeu.TabIndex = 333
        Me.butServerNeu.TabStop = False
        '
        'butBeenden
        '
        Appearance3.Image = resources.GetObject("Appearance3.Image")
        Appearance3.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance3.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance3.TextHAlignAsString = "Left"
        Appearance3.TextVAlignAsString = "Middle"
        Me.butBeenden.Appearance = Appearance3
        Me.butBeenden.BackColorInternal = System.Drawing.Color.Transparent
        Me.butBeenden.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butBeenden.ImageSize = New System.Drawing.Size(24, 24)
        Me.butBeenden.Location = New System.Drawing.Point(584, 432)
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.ShowFocusRect = False
        Me.butBeenden.Size = New System.Drawing.Size(88, 40)
        Me.butBeenden.TabIndex = 336
        Me.butBeenden.TabStop = False
        Me.butBeenden.Text = "Beenden"
        '
        'dgServer
        '
        Me.dgServer.AlternatingRows = True
        Me.dgServer.BackColor = System.Drawing.Color.White
        Me.dgServer.GroupByCaption = ""
        Me.dgServer.Images.Add(CType(resources.GetObject("dgServer.Images"), System.Drawing.Image))
        Me.dgServer.Location = New System.Drawing.Point(48, 264)
        Me.dgServer.Name = "dgServer"
        Me.dgServer.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.dgServer.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.dgServer.PreviewInfo.ZoomFactor = 75.0R
        Me.dgServer.PrintInfo.PageSettings = CType(resources.GetObject("dgServer.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.dgServer.Size = New System.Drawing.Size(624, 160)
        Me.dgServer.TabIndex = 320
        Me.dgServer.PropBag = resources.GetString("dgServer.PropBag")
        '
        'butServerEdit
        '
        Appearance4.Image = resources.GetObject("Appearance4.Image")
        Appearance4.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance4.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butServerEdit.Appearance = Appearance4
        Me.butServerEdit.BackColorInternal = System.Drawing.Color.Transparent
        Me.butServerEdit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butServerEdit.ImageSize = New System.Drawing.Size(24, 24)
        Me.butServerEdit.Location = New System.Drawing.Point(8, 296)
        Me.butServerEdit.Name = "butServerEdit"
        Me.butServerEdit.ShowFocusRect = False
        Me.butServerEdit.Size = New System.Drawing.Size(32, 32)
        Me.butServerEdit.TabIndex = 337
        Me.butServerEdit.TabStop = False
        '
        'butServerDelete
        '
        Appearance5.Image = resources.GetObject("Appearance5.Image")
        Appearance5.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance5.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butServerDelete.Appearance = Appearance5
        Me.butServerDelete.BackColorInternal = System.Drawing.Color.Transparent
        Me.butServerDelete.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butServerDelete.ImageSize = New System.Drawing.Size(24, 24)
        Me.butServerDelete.Location = New System.Drawing.Point(8, 328)
        Me.butServerDelete.Name = "butServerDelete"
        Me.butServerDelete.ShowFocusRect = False
        Me.butServerDelete.Size = New System.Drawing.Size(32, 32)
        Me.butServerDelete.TabIndex = 338
        Me.butServerDelete.TabStop = False
        '
        'butLokalDelete
        '
        Appearance6.Image = resources.GetObject("Appearance6.Image")
        Appearance6.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance6.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butLokalDelete.Appearance = Appearance6
        Me.butLokalDelete.BackColorInternal = System.Drawing.Color.Transparent
        Me.butLokalDelete.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butLokalDelete.ImageSize = New System.Drawing.Size(24, 24)
        Me.butLokalDelete.Location = New System.Drawing.Point(8, 144)
        Me.butLokalDelete.Name = "butLokalDelete"
        Me.butLokalDelete.ShowFocusRect = False
        Me.butLokalDelete.Size = New System.Drawing.Size(32, 32)
        Me.butLokalDelete.TabIndex = 341
        Me.butLokalDelete.TabStop = False
        '
        'butLokalEdit
        '
        Appearance7.Image = resources.GetObject("Appearance7.Image")
        Appearance7.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance7.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butLokalEdit.Appearance = Appearance7
        Me.butLokalEdit.BackColorInternal = System.Drawing.Color.Transparent
        Me.butLokalEdit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butLokalEdit.ImageSize = New System.Drawing.Size(24, 24)
        Me.butLokalEdit.Location = New System.Drawing.Point(8, 112)
        Me.butLokalEdit.Name = "butLokalEdit"
        Me.butLokalEdit.ShowFocusRect = False
        Me.butLokalEdit.Size = New System.Drawing.Size(32, 32)
        Me.butLokalEdit.TabIndex = 340
        Me.butLokalEdit.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(48, 248)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(512, 16)
        Me.Label1.TabIndex = 321
        Me.Label1.Text = "Server- / Konzern-Datenpfade (Netzwerk Installation / Netzwerk Update):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'butLokalNeu
        '
        Appearance8.Image = resources.GetObject("Appearance8.Image")
        Appearance8.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance8.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butLokalNeu.Appearance = Appearance8
        Me.butLokalNeu.BackColorInternal = System.Drawing.Color.Transparent
        Me.butLokalNeu.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butLokalNeu.ImageSize = New System.Drawing.Size(24, 24)
        Me.butLokalNeu.Location = New System.Drawing.Point(8, 80)
        Me.butLokalNeu.Name = "butLokalNeu"
        Me.butLokalNeu.ShowFocusRect = False
        Me.butLokalNeu.Size = New System.Drawing.Size(32, 32)
        Me.butLokalNeu.TabIndex = 339
        Me.butLokalNeu.TabStop = False
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.Location = New System.Drawing.Point(8, 31)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControls.AddRange(New System.Windows.Forms.Control() {Me.cmbLastDBPfad, Me.Label2, Me.lblLokaleDB, Me.butSchreiben, Me.dgLokal, Me.butServerNeu, Me.butBeenden, Me.dgServer, Me.butServerEdit, Me.butServerDelete, Me.butLokalDelete, Me.butLokalEdit, Me.Label1, Me.butLokalNeu})
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.ShowTabListButton = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraTabControl1.ShowToolTips = False
        Me.UltraTabControl1.Size = New System.Drawing.Size(696, 513)
        Me.UltraTabControl1.TabIndex = 342
        Me.UltraTabControl1.TabPageMargins.Left = 0
        UltraTab1.TabPage = Me.UltraTabPageControl2
        UltraTab1.Text = "Datenpfade Eingabe"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1})
        Me.UltraTabControl1.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.cmbLastDBPfad)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.Label2)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.lblLokaleDB)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.butSchreiben)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.dgLokal)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.butServerNeu)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.butBeenden)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.dgServer)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.butServerEdit)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.butServerDelete)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.butLokalDelete)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.butLokalEdit)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.Label1)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.butLokalNeu)
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(694, 490)
        '
        'MainUltraToolbarsManager
        '
        Me.MainUltraToolbarsManager.DesignerFlags = 1
        Me.MainUltraToolbarsManager.DockWithinContainer = Me
        Me.MainUltraToolbarsManager.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.MainUltraToolbarsManager.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MainUltraToolbarsManager.LockToolbars = True
        Me.MainUltraToolbarsManager.MenuAnimationStyle = Infragistics.Win.UltraWinToolbars.MenuAnimationStyle.Slide
        Me.MainUltraToolbarsManager.Office2007UICompatibility = False
        Me.MainUltraToolbarsManager.OptionSets.Add(OptionSet1)
        Me.MainUltraToolbarsManager.Ribbon.FileMenuStyle = Infragistics.Win.UltraWinToolbars.FileMenuStyle.None
        Me.MainUltraToolbarsManager.Ribbon.QuickAccessToolbar.Visible = False
        Me.MainUltraToolbarsManager.Ribbon.Visible = True
        Me.MainUltraToolbarsManager.ShowFullMenusDelay = 500
        Me.MainUltraToolbarsManager.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        Me.MainUltraToolbarsManager.UseLargeImagesOnToolbar = True
        '
        '_frmMain_Toolbars_Dock_Area_Top
        '
        Me._frmMain_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMain_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmMain_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmMain_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMain_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmMain_Toolbars_Dock_Area_Top.Name = "_frmMain_Toolbars_Dock_Area_Top"
        Me._frmMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(712, 31)
        Me._frmMain_Toolbars_Dock_Area_Top.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_MainForm_Toolbars_Dock_Area_Bottom
        '
        Me._MainForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._MainForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Bottom.InitialResizeAreaExtent = 8
        Me._MainForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 544)
        Me._MainForm_Toolbars_Dock_Area_Bottom.Name = "_MainForm_Toolbars_Dock_Area_Bottom"
        Me._MainForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(712, 8)
        Me._MainForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_MainForm_Toolbars_Dock_Area_Left
        '
        Me._MainForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._MainForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Left.InitialResizeAreaExtent = 8
        Me._MainForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 31)
        Me._MainForm_Toolbars_Dock_Area_Left.Name = "_MainForm_Toolbars_Dock_Area_Left"
        Me._MainForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(8, 513)
        Me._MainForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_MainForm_Toolbars_Dock_Area_Right
        '
        Me._MainForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._MainForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Right.InitialResizeAreaExtent = 8
        Me._MainForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(704, 31)
        Me._MainForm_Toolbars_Dock_Area_Right.Name = "_MainForm_Toolbars_Dock_Area_Right"
        Me._MainForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(8, 513)
        Me._MainForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        'frmDBEingabeGR
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(712, 552)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Bottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDBEingabeGR"
        Me.UltraTabPageControl2.ResumeLayout(False)
        CType(Me.dgLokal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.UltraTabSharedControlsPage1.ResumeLayout(False)
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
