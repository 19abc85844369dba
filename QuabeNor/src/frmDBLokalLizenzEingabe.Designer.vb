Partial Class frmDBLokalLizenzEingabe
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtOrt As System.Windows.Forms.TextBox
    Friend WithEvents lblOrt As System.Windows.Forms.Label
    Friend WithEvents txtLizenzkey As System.Windows.Forms.TextBox
    Friend WithEvents lblLizenzkey As System.Windows.Forms.Label
    Friend WithEvents txtRegistrierung As System.Windows.Forms.TextBox
    Friend WithEvents lblRegistrierung As System.Windows.Forms.Label
    Friend WithEvents txtFreischaltung As System.Windows.Forms.TextBox
    Friend WithEvents lblFreischaltung As System.Windows.Forms.Label
    Friend WithEvents txtIDMachine As System.Windows.Forms.TextBox
    Friend WithEvents lblRechnerID As System.Windows.Forms.Label
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents butClipboardLizenz As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butAktivierung As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butManuelleAktivierung As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butAutomatischeAktivierung As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butBeenden As Infragistics.Win.Misc.UltraButton
    Friend WithEvents MainUltraToolbarsManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents Label1 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDBLokalLizenzEingabe))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim OptionSet1 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("Align")
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butAktivierung = New Infragistics.Win.Misc.UltraButton()
        Me.butManuelleAktivierung = New Infragistics.Win.Misc.UltraButton()
        Me.butClipboardLizenz = New Infragistics.Win.Misc.UltraButton()
        Me.lblLizenzkey = New System.Windows.Forms.Label()
        Me.txtRegistrierung = New System.Windows.Forms.TextBox()
        Me.lblRegistrierung = New System.Windows.Forms.Label()
        Me.txtIDMachine = New System.Windows.Forms.TextBox()
        Me.lbName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblRechnerID = New System.Windows.Forms.Label()
        Me.txtFreischaltung = New System.Windows.Forms.TextBox()
        Me.lblFreischaltung = New System.Windows.Forms.Label()
        Me.txtOrt = New System.Windows.Forms.TextBox()
        Me.lblOrt = New System.Windows.Forms.Label()
        Me.txtLizenzkey = New System.Windows.Forms.TextBox()
        Me.butAutomatischeAktivierung = New Infragistics.Win.Misc.UltraButton()
        Me.butBeenden = New Infragistics.Win.Misc.UltraButton()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.MainUltraToolbarsManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.UltraTabSharedControlsPage1.SuspendLayout()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.Label1)
        Me.UltraTabPageControl2.Controls.Add(Me.butAktivierung)
        Me.UltraTabPageControl2.Controls.Add(Me.butManuelleAktivierung)
        Me.UltraTabPageControl2.Controls.Add(Me.butClipboardLizenz)
        Me.UltraTabPageControl2.Controls.Add(Me.lblLizenzkey)
        Me.UltraTabPageControl2.Controls.Add(Me.txtRegistrierung)
        Me.UltraTabPageControl2.Controls.Add(Me.lblRegistrierung)
        Me.UltraTabPageControl2.Controls.Add(Me.txtIDMachine)
        Me.UltraTabPageControl2.Controls.Add(Me.lbName)
        Me.UltraTabPageControl2.Controls.Add(Me.txtName)
        Me.UltraTabPageControl2.Controls.Add(Me.lblRechnerID)
        Me.UltraTabPageControl2.Controls.Add(Me.txtFreischaltung)
        Me.UltraTabPageControl2.Controls.Add(Me.lblFreischaltung)
        Me.UltraTabPageControl2.Controls.Add(Me.txtOrt)
        Me.UltraTabPageControl2.Controls.Add(Me.lblOrt)
        Me.UltraTabPageControl2.Controls.Add(Me.txtLizenzkey)
        Me.UltraTabPageControl2.Controls.Add(Me.butAutomatischeAktivierung)
        Me.UltraTabPageControl2.Controls.Add(Me.butBeenden)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(1, 22)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(673, 239)
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(128, 168)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(424, 16)
        Me.Label1.TabIndex = 321
        Me.Label1.Text = "Es werden nur die Daten der angezeigten Felder übermittelt!"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'butAktivierung
        '
        Appearance1.Image = resources.GetObject("Appearance1.Image")
        Appearance1.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance1.TextHAlignAsString = "Left"
        Appearance1.TextVAlignAsString = "Middle"
        Me.butAktivierung.Appearance = Appearance1
        Me.butAktivierung.BackColorInternal = System.Drawing.Color.Transparent
        Me.butAktivierung.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butAktivierung.ImageSize = New System.Drawing.Size(24, 24)
        Me.butAktivierung.Location = New System.Drawing.Point(560, 96)
        Me.butAktivierung.Name = "butAktivierung"
        Me.butAktivierung.ShowFocusRect = False
        Me.butAktivierung.Size = New System.Drawing.Size(96, 40)
        Me.butAktivierung.TabIndex = 5
        Me.butAktivierung.TabStop = False
        Me.butAktivierung.Text = "Aktivierung erstellen"
        '
        'butManuelleAktivierung
        '
        Appearance2.Image = resources.GetObject("Appearance2.Image")
        Appearance2.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance2.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance2.TextHAlignAsString = "Left"
        Appearance2.TextVAlignAsString = "Middle"
        Me.butManuelleAktivierung.Appearance = Appearance2
        Me.butManuelleAktivierung.BackColorInternal = System.Drawing.Color.Transparent
        Me.butManuelleAktivierung.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butManuelleAktivierung.ImageSize = New System.Drawing.Size(24, 24)
        Me.butManuelleAktivierung.Location = New System.Drawing.Point(232, 184)
        Me.butManuelleAktivierung.Name = "butManuelleAktivierung"
        Me.butManuelleAktivierung.ShowFocusRect = False
        Me.butManuelleAktivierung.Size = New System.Drawing.Size(112, 40)
        Me.butManuelleAktivierung.TabIndex = 8
        Me.butManuelleAktivierung.TabStop = False
        Me.butManuelleAktivierung.Text = "Manuelle Aktivierung"
        '
        'butClipboardLizenz
        '
        Appearance3.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance3.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butClipboardLizenz.Appearance = Appearance3
        Me.butClipboardLizenz.BackColorInternal = System.Drawing.Color.Transparent
        Me.butClipboardLizenz.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butClipboardLizenz.ImageSize = New System.Drawing.Size(24, 24)
        Me.butClipboardLizenz.Location = New System.Drawing.Point(344, 118)
        Me.butClipboardLizenz.Name = "butClipboardLizenz"
        Me.butClipboardLizenz.ShowFocusRect = False
        Me.butClipboardLizenz.Size = New System.Drawing.Size(208, 24)
        Me.butClipboardLizenz.TabIndex = 6
        Me.butClipboardLizenz.TabStop = False
        Me.butClipboardLizenz.Text = "Daten in die Zwischenablage kopieren"
        '
        'lblLizenzkey
        '
        Me.lblLizenzkey.BackColor = System.Drawing.Color.Transparent
        Me.lblLizenzkey.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLizenzkey.Location = New System.Drawing.Point(24, 72)
        Me.lblLizenzkey.Name = "lblLizenzkey"
        Me.lblLizenzkey.Size = New System.Drawing.Size(96, 16)
        Me.lblLizenzkey.TabIndex = 294
        Me.lblLizenzkey.Text = "Lizenzkey:"
        Me.lblLizenzkey.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRegistrierung
        '
        Me.txtRegistrierung.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.txtRegistrierung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRegistrierung.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRegistrierung.Location = New System.Drawing.Point(128, 96)
        Me.txtRegistrierung.MaxLength = 100
        Me.txtRegistrierung.Name = "txtRegistrierung"
        Me.txtRegistrierung.ReadOnly = True
        Me.txtRegistrierung.Size = New System.Drawing.Size(424, 20)
        Me.txtRegistrierung.TabIndex = 3
        Me.txtRegistrierung.TabStop = False
        '
        'lblRegistrierung
        '
        Me.lblRegistrierung.BackColor = System.Drawing.Color.Transparent
        Me.lblRegistrierung.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistrierung.Location = New System.Drawing.Point(24, 96)
        Me.lblRegistrierung.Name = "lblRegistrierung"
        Me.lblRegistrierung.Size = New System.Drawing.Size(96, 16)
        Me.lblRegistrierung.TabIndex = 295
        Me.lblRegistrierung.Text = "Aktivierung:"
        Me.lblRegistrierung.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtIDMachine
        '
        Me.txtIDMachine.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.txtIDMachine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIDMachine.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIDMachine.Location = New System.Drawing.Point(128, 120)
        Me.txtIDMachine.MaxLength = 40
        Me.txtIDMachine.Name = "txtIDMachine"
        Me.txtIDMachine.ReadOnly = True
        Me.txtIDMachine.Size = New System.Drawing.Size(128, 20)
        Me.txtIDMachine.TabIndex = 4
        Me.txtIDMachine.TabStop = False
        '
        'lbName
        '
        Me.lbName.BackColor = System.Drawing.Color.Transparent
        Me.lbName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbName.Location = New System.Drawing.Point(40, 16)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(80, 16)
        Me.lbName.TabIndex = 290
        Me.lbName.Text = "Kundenname:"
        Me.lbName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtName
        '
        Me.txtName.BackColor = System.Drawing.SystemColors.Window
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(128, 16)
        Me.txtName.MaxLength = 200
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(424, 20)
        Me.txtName.TabIndex = 0
        '
        'lblRechnerID
        '
        Me.lblRechnerID.BackColor = System.Drawing.Color.Transparent
        Me.lblRechnerID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRechnerID.Location = New System.Drawing.Point(32, 120)
        Me.lblRechnerID.Name = "lblRechnerID"
        Me.lblRechnerID.Size = New System.Drawing.Size(88, 16)
        Me.lblRechnerID.TabIndex = 307
        Me.lblRechnerID.Text = "Rechner ID:"
        Me.lblRechnerID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFreischaltung
        '
        Me.txtFreischaltung.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreischaltung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFreischaltung.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFreischaltung.Location = New System.Drawing.Point(128, 144)
        Me.txtFreischaltung.MaxLength = 100
        Me.txtFreischaltung.Name = "txtFreischaltung"
        Me.txtFreischaltung.Size = New System.Drawing.Size(424, 20)
        Me.txtFreischaltung.TabIndex = 7
        '
        'lblFreischaltung
        '
        Me.lblFreischaltung.BackColor = System.Drawing.Color.Transparent
        Me.lblFreischaltung.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFreischaltung.Location = New System.Drawing.Point(24, 144)
        Me.lblFreischaltung.Name = "lblFreischaltung"
        Me.lblFreischaltung.Size = New System.Drawing.Size(96, 16)
        Me.lblFreischaltung.TabIndex = 320
        Me.lblFreischaltung.Text = "Freischaltung:"
        Me.lblFreischaltung.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtOrt
        '
        Me.txtOrt.BackColor = System.Drawing.SystemColors.Window
        Me.txtOrt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOrt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOrt.Location = New System.Drawing.Point(128, 40)
        Me.txtOrt.MaxLength = 100
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.Size = New System.Drawing.Size(424, 20)
        Me.txtOrt.TabIndex = 1
        '
        'lblOrt
        '
        Me.lblOrt.BackColor = System.Drawing.Color.Transparent
        Me.lblOrt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrt.Location = New System.Drawing.Point(40, 40)
        Me.lblOrt.Name = "lblOrt"
        Me.lblOrt.Size = New System.Drawing.Size(80, 16)
        Me.lblOrt.TabIndex = 293
        Me.lblOrt.Text = "Ort:"
        Me.lblOrt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLizenzkey
        '
        Me.txtLizenzkey.BackColor = System.Drawing.SystemColors.Window
        Me.txtLizenzkey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLizenzkey.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLizenzkey.Location = New System.Drawing.Point(128, 72)
        Me.txtLizenzkey.MaxLength = 100
        Me.txtLizenzkey.Name = "txtLizenzkey"
        Me.txtLizenzkey.Size = New System.Drawing.Size(424, 20)
        Me.txtLizenzkey.TabIndex = 2
        '
        'butAutomatischeAktivierung
        '
        Appearance4.Image = resources.GetObject("Appearance4.Image")
        Appearance4.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance4.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance4.TextHAlignAsString = "Left"
        Appearance4.TextVAlignAsString = "Middle"
        Me.butAutomatischeAktivierung.Appearance = Appearance4
        Me.butAutomatischeAktivierung.BackColorInternal = System.Drawing.Color.Transparent
        Me.butAutomatischeAktivierung.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butAutomatischeAktivierung.ImageSize = New System.Drawing.Size(24, 24)
        Me.butAutomatischeAktivierung.Location = New System.Drawing.Point(352, 184)
        Me.butAutomatischeAktivierung.Name = "butAutomatischeAktivierung"
        Me.butAutomatischeAktivierung.ShowFocusRect = False
        Me.butAutomatischeAktivierung.Size = New System.Drawing.Size(112, 40)
        Me.butAutomatischeAktivierung.TabIndex = 9
        Me.butAutomatischeAktivierung.TabStop = False
        Me.butAutomatischeAktivierung.Text = "Automatische Aktivierung"
        '
        'butBeenden
        '
        Appearance5.Image = resources.GetObject("Appearance5.Image")
        Appearance5.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance5.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance5.TextHAlignAsString = "Left"
        Appearance5.TextVAlignAsString = "Middle"
        Me.butBeenden.Appearance = Appearance5
        Me.butBeenden.BackColorInternal = System.Drawing.Color.Transparent
        Me.butBeenden.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butBeenden.ImageSize = New System.Drawing.Size(24, 24)
        Me.butBeenden.Location = New System.Drawing.Point(472, 184)
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.ShowFocusRect = False
        Me.butBeenden.Size = New System.Drawing.Size(80, 40)
        Me.butBeenden.TabIndex = 10
        Me.butBeenden.TabStop = False
        Me.butBeenden.Text = "Beenden"
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.Location = New System.Drawing.Point(8, 31)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControls.AddRange(New System.Windows.Forms.Control() {Me.butAutomatischeAktivierung, Me.butBeenden})
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.ShowTabListButton = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraTabControl1.ShowToolTips = False
        Me.UltraTabControl1.Size = New System.Drawing.Size(675, 262)
        Me.UltraTabControl1.TabIndex = 344
        Me.UltraTabControl1.TabPageMargins.Left = 0
        UltraTab1.TabPage = Me.UltraTabPageControl2
        UltraTab1.Text = "Eingabe Lizenz"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1})
        Me.UltraTabControl1.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.butAutomatischeAktivierung)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.butBeenden)
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(673, 239)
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
        Me._frmMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(691, 31)
        Me._frmMain_Toolbars_Dock_Area_Top.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_MainForm_Toolbars_Dock_Area_Bottom
        '
        Me._MainForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._MainForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Bottom.InitialResizeAreaExtent = 8
        Me._MainForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 293)
        Me._MainForm_Toolbars_Dock_Area_Bottom.Name = "_MainForm_Toolbars_Dock_Area_Bottom"
        Me._MainForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(691, 8)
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
        Me._MainForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(8, 262)
        Me._MainForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_MainForm_Toolbars_Dock_Area_Right
        '
        Me._MainForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._MainForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Right.InitialResizeAreaExtent = 8
        Me._MainForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(683, 31)
        Me._MainForm_Toolbars_Dock_Area_Right.Name = "_MainForm_Toolbars_Dock_Area_Right"
        Me._MainForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(8, 262)
        Me._MainForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        'frmDBLokalLizenzEingabe
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(691, 301)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Bottom)
        Me.Name = "frmDBLokalLizenzEingabe"
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.UltraTabSharedControlsPage1.ResumeLayout(False)
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
