<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOPTPDFKonfiguration
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim OptionSet1 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("Align")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkDokumenteStartLaden = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblSYSPDFPrerenderDocumentPages = New Infragistics.Win.Misc.UltraLabel()
        Me.chkSYSPDFPrerenderDocumentPages = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cmbSYSPDFDisplayMode = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblSYSPDFSmoothingMode = New Infragistics.Win.Misc.UltraLabel()
        Me.butBeenden = New Infragistics.Win.Misc.UltraButton()
        Me.butSchreiben = New Infragistics.Win.Misc.UltraButton()
        Me._frmMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.MainUltraToolbarsManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._MainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.lblFormInhaltLaden = New Infragistics.Win.Misc.UltraLabel()
        Me.chkFormInhaltLaden = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        CType(Me.chkDokumenteStartLaden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSYSPDFPrerenderDocumentPages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbSYSPDFDisplayMode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFormInhaltLaden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraLabel2
        '
        Appearance1.TextHAlignAsString = "Right"
        Me.UltraLabel2.Appearance = Appearance1
        Me.UltraLabel2.BackColorInternal = System.Drawing.Color.Transparent
        Me.UltraLabel2.Location = New System.Drawing.Point(83, 66)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(244, 14)
        Me.UltraLabel2.TabIndex = 362
        Me.UltraLabel2.Text = "Beim Schließen geöffnet Dokument laden:"
        Me.UltraLabel2.UseAppStyling = False
        '
        'chkDokumenteStartLaden
        '
        Me.chkDokumenteStartLaden.BackColor = System.Drawing.Color.Transparent
        Me.chkDokumenteStartLaden.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkDokumenteStartLaden.Location = New System.Drawing.Point(333, 63)
        Me.chkDokumenteStartLaden.Name = "chkDokumenteStartLaden"
        Me.chkDokumenteStartLaden.Size = New System.Drawing.Size(42, 20)
        Me.chkDokumenteStartLaden.TabIndex = 361
        Me.chkDokumenteStartLaden.TabStop = False
        '
        'UltraLabel1
        '
        Appearance2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance2.TextHAlignAsString = "Left"
        Me.UltraLabel1.Appearance = Appearance2
        Me.UltraLabel1.BackColorInternal = System.Drawing.Color.Transparent
        Me.UltraLabel1.Location = New System.Drawing.Point(359, 118)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(308, 14)
        Me.UltraLabel1.TabIndex = 360
        Me.UltraLabel1.Text = "Erfordert eine höhere Ladezeit, ermöglicht flüssiges Blättern!"
        '
        'lblSYSPDFPrerenderDocumentPages
        '
        Appearance3.TextHAlignAsString = "Right"
        Me.lblSYSPDFPrerenderDocumentPages.Appearance = Appearance3
        Me.lblSYSPDFPrerenderDocumentPages.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblSYSPDFPrerenderDocumentPages.Location = New System.Drawing.Point(119, 118)
        Me.lblSYSPDFPrerenderDocumentPages.Name = "lblSYSPDFPrerenderDocumentPages"
        Me.lblSYSPDFPrerenderDocumentPages.Size = New System.Drawing.Size(208, 14)
        Me.lblSYSPDFPrerenderDocumentPages.TabIndex = 359
        Me.lblSYSPDFPrerenderDocumentPages.Text = "Dokumentseiten beim Laden berechnen:"
        Me.lblSYSPDFPrerenderDocumentPages.UseAppStyling = False
        '
        'chkSYSPDFPrerenderDocumentPages
        '
        Me.chkSYSPDFPrerenderDocumentPages.BackColor = System.Drawing.Color.Transparent
        Me.chkSYSPDFPrerenderDocumentPages.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkSYSPDFPrerenderDocumentPages.Location = New System.Drawing.Point(333, 115)
        Me.chkSYSPDFPrerenderDocumentPages.Name = "chkSYSPDFPrerenderDocumentPages"
        Me.chkSYSPDFPrerenderDocumentPages.Size = New System.Drawing.Size(42, 20)
        Me.chkSYSPDFPrerenderDocumentPages.TabIndex = 357
        Me.chkSYSPDFPrerenderDocumentPages.TabStop = False
        '
        'cmbSYSPDFDisplayMode
        '
        Me.cmbSYSPDFDisplayMode.AutoSize = False
        Me.cmbSYSPDFDisplayMode.LimitToList = True
        Me.cmbSYSPDFDisplayMode.Location = New System.Drawing.Point(333, 150)
        Me.cmbSYSPDFDisplayMode.Name = "cmbSYSPDFDisplayMode"
        Me.cmbSYSPDFDisplayMode.Size = New System.Drawing.Size(196, 21)
        Me.cmbSYSPDFDisplayMode.TabIndex = 356
        '
        'lblSYSPDFSmoothingMode
        '
        Appearance4.TextHAlignAsString = "Right"
        Me.lblSYSPDFSmoothingMode.Appearance = Appearance4
        Me.lblSYSPDFSmoothingMode.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblSYSPDFSmoothingMode.Location = New System.Drawing.Point(193, 154)
        Me.lblSYSPDFSmoothingMode.Name = "lblSYSPDFSmoothingMode"
        Me.lblSYSPDFSmoothingMode.Size = New System.Drawing.Size(134, 14)
        Me.lblSYSPDFSmoothingMode.TabIndex = 358
        Me.lblSYSPDFSmoothingMode.Text = "Dokumentanzeige:"
        Me.lblSYSPDFSmoothingMode.UseAppStyling = False
        '
        'butBeenden
        '
        Appearance5.Image = My.Resources.picCloseWindow32
        Appearance5.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance5.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance5.TextHAlignAsString = "Left"
        Appearance5.TextVAlignAsString = "Middle"
        Me.butBeenden.Appearance = Appearance5
        Me.butBeenden.BackColorInternal = System.Drawing.Color.Transparent
        Me.butBeenden.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butBeenden.ImageSize = New System.Drawing.Size(32, 32)
        Me.butBeenden.Location = New System.Drawing.Point(536, 195)
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.ShowFocusRect = False
        Me.butBeenden.Size = New System.Drawing.Size(88, 42)
        Me.butBeenden.TabIndex = 11
        Me.butBeenden.TabStop = False
        Me.butBeenden.Text = "Beenden"
        '
        'butSchreiben
        '
        Appearance6.Image = My.Resources.picSave32
        Appearance6.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance6.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance6.TextHAlignAsString = "Left"
        Appearance6.TextVAlignAsString = "Middle"
        Me.butSchreiben.Appearance = Appearance6
        Me.butSchreiben.BackColorInternal = System.Drawing.Color.Transparent
        Me.butSchreiben.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butSchreiben.ImageSize = New System.Drawing.Size(32, 32)
        Me.butSchreiben.Location = New System.Drawing.Point(425, 195)
        Me.butSchreiben.Name = "butSchreiben"
        Me.butSchreiben.ShowFocusRect = False
        Me.butSchreiben.Size = New System.Drawing.Size(103, 42)
        Me.butSchreiben.TabIndex = 10
        Me.butSchreiben.TabStop = False
        Me.butSchreiben.Text = "Speichern"
        '
        '_frmMain_Toolbars_Dock_Area_Top
        '
        Me._frmMain_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMain_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmMain_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmMain_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMain_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmMain_Toolbars_Dock_Area_Top.Name = "_frmMain_Toolbars_Dock_Area_Top"
        Me._frmMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(770, 32)
        Me._frmMain_Toolbars_Dock_Area_Top.ToolbarsManager = Me.MainUltraToolbarsManager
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
        '_MainForm_Toolbars_Dock_Area_Bottom
        '
        Me._MainForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._MainForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Bottom.InitialResizeAreaExtent = 8
        Me._MainForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 287)
        Me._MainForm_Toolbars_Dock_Area_Bottom.Name = "_MainForm_Toolbars_Dock_Area_Bottom"
        Me._MainForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(770, 8)
        Me._MainForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_MainForm_Toolbars_Dock_Area_Left
        '
        Me._MainForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._MainForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Left.InitialResizeAreaExtent = 8
        Me._MainForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 32)
        Me._MainForm_Toolbars_Dock_Area_Left.Name = "_MainForm_Toolbars_Dock_Area_Left"
        Me._MainForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(8, 255)
        Me._MainForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_MainForm_Toolbars_Dock_Area_Right
        '
        Me._MainForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._MainForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Right.InitialResizeAreaExtent = 8
        Me._MainForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(762, 32)
        Me._MainForm_Toolbars_Dock_Area_Right.Name = "_MainForm_Toolbars_Dock_Area_Right"
        Me._MainForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(8, 255)
        Me._MainForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        'lblFormInhaltLaden
        '
        Appearance7.TextHAlignAsString = "Right"
        Me.lblFormInhaltLaden.Appearance = Appearance7
        Me.lblFormInhaltLaden.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblFormInhaltLaden.Location = New System.Drawing.Point(83, 92)
        Me.lblFormInhaltLaden.Name = "lblFormInhaltLaden"
        Me.lblFormInhaltLaden.Size = New System.Drawing.Size(244, 14)
        Me.lblFormInhaltLaden.TabIndex = 364
        Me.lblFormInhaltLaden.Text = "Zweiten größeren Inhaltsbereich nicht laden:"
        Me.lblFormInhaltLaden.UseAppStyling = False
        '
        'chkFormInhaltLaden
        '
        Me.chkFormInhaltLaden.BackColor = System.Drawing.Color.Transparent
        Me.chkFormInhaltLaden.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkFormInhaltLaden.Location = New System.Drawing.Point(333, 89)
        Me.chkFormInhaltLaden.Name = "chkFormInhaltLaden"
        Me.chkFormInhaltLaden.Size = New System.Drawing.Size(42, 20)
        Me.chkFormInhaltLaden.TabIndex = 363
        Me.chkFormInhaltLaden.TabStop = False
        '
        'frmOPTPDFKonfiguration
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(770, 295)
        Me.Controls.Add(Me.lblFormInhaltLaden)
        Me.Controls.Add(Me.chkFormInhaltLaden)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.chkDokumenteStartLaden)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.butSchreiben)
        Me.Controls.Add(Me.lblSYSPDFPrerenderDocumentPages)
        Me.Controls.Add(Me.butBeenden)
        Me.Controls.Add(Me.chkSYSPDFPrerenderDocumentPages)
        Me.Controls.Add(Me.lblSYSPDFSmoothingMode)
        Me.Controls.Add(Me.cmbSYSPDFDisplayMode)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Top)
        Me.Name = "frmOPTPDFKonfiguration"
        Me.Text = "RENBEDOR Reader Dokumentanzeige Einstellungen"
        CType(Me.chkDokumenteStartLaden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSYSPDFPrerenderDocumentPages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbSYSPDFDisplayMode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFormInhaltLaden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainUltraToolbarsManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents butBeenden As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butSchreiben As Infragistics.Win.Misc.UltraButton
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents lblSYSPDFPrerenderDocumentPages As Infragistics.Win.Misc.UltraLabel
    Private WithEvents cmbSYSPDFDisplayMode As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblSYSPDFSmoothingMode As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkSYSPDFPrerenderDocumentPages As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkDokumenteStartLaden As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblFormInhaltLaden As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkFormInhaltLaden As Infragistics.Win.UltraWinEditors.UltraCheckEditor
End Class
