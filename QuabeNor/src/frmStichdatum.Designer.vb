Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStichdatum
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
		InitializeComponent()
		Me.Icon = My.Resources.RENBEDORIcon
	End Sub
	'Das Formular überschreibt den Löschvorgang der Basisklasse und bereinigt die Komponentenliste.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer
	Friend WithEvents butBeenden As Infragistics.Win.Misc.UltraButton
	Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
	Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
	Friend WithEvents MainUltraToolbarsManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
	Friend WithEvents frmStichdatum_Fill_Panel As System.Windows.Forms.Panel
	Friend WithEvents _MainForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
	Friend WithEvents _MainForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
	Friend WithEvents _frmMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
	Friend WithEvents _MainForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
	Friend WithEvents butUebernehmen As Infragistics.Win.Misc.UltraButton
	'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim OptionSet2 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("Align")
		Me.butBeenden = New Infragistics.Win.Misc.UltraButton
		Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar
		Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
		Me.butUebernehmen = New Infragistics.Win.Misc.UltraButton
		Me.MainUltraToolbarsManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
		Me._frmMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
		Me._MainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
		Me._MainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
		Me._MainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
		Me.frmStichdatum_Fill_Panel = New System.Windows.Forms.Panel
		CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frmStichdatum_Fill_Panel.SuspendLayout()
		Me.SuspendLayout()
		'
		'butBeenden
		'
		Appearance1.ImageHAlign = Infragistics.Win.HAlign.Center
		Appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle
		Me.butBeenden.Appearance = Appearance1
		Me.butBeenden.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
		Me.butBeenden.Location = New System.Drawing.Point(444, 312)
		Me.butBeenden.Name = "butBeenden"
		Me.butBeenden.ShowFocusRect = False
		Me.butBeenden.Size = New System.Drawing.Size(64, 32)
		Me.butBeenden.TabIndex = 71
		Me.butBeenden.TabStop = False
		Me.butBeenden.Text = "Schließen"
		'
		'MonthCalendar1
		'
		Me.MonthCalendar1.CalendarDimensions = New System.Drawing.Size(3, 2)
		Me.MonthCalendar1.Location = New System.Drawing.Point(0, 0)
		Me.MonthCalendar1.Name = "MonthCalendar1"
		Me.MonthCalendar1.ShowWeekNumbers = True
		Me.MonthCalendar1.TabIndex = 73
		'
		'DateTimePicker1
		'
		Me.DateTimePicker1.Location = New System.Drawing.Point(8, 312)
		Me.DateTimePicker1.Name = "DateTimePicker1"
		Me.DateTimePicker1.ShowUpDown = True
		Me.DateTimePicker1.Size = New System.Drawing.Size(200, 20)
		Me.DateTimePicker1.TabIndex = 74
		'
		'butUebernehmen
		'
		Appearance2.ImageHAlign = Infragistics.Win.HAlign.Center
		Appearance2.ImageVAlign = Infragistics.Win.VAlign.Middle
		Me.butUebernehmen.Appearance = Appearance2
		Me.butUebernehmen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
		Me.butUebernehmen.Location = New System.Drawing.Point(356, 312)
		Me.butUebernehmen.Name = "butUebernehmen"
		Me.butUebernehmen.ShowFocusRect = False
		Me.butUebernehmen.Size = New System.Drawing.Size(88, 32)
		Me.butUebernehmen.TabIndex = 75
		Me.butUebernehmen.TabStop = False
		Me.butUebernehmen.Text = "Übernehmen"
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
		Me.MainUltraToolbarsManager.OptionSets.Add(OptionSet2)
		Me.MainUltraToolbarsManager.Ribbon.ApplicationMenu.Visible = False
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
		Me._frmMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(530, 31)
		Me._frmMain_Toolbars_Dock_Area_Top.ToolbarsManager = Me.MainUltraToolbarsManager
		'
		'_MainForm_Toolbars_Dock_Area_Bottom
		'
		Me._MainForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._MainForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
		Me._MainForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
		Me._MainForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MainForm_Toolbars_Dock_Area_Bottom.InitialResizeAreaExtent = 4
		Me._MainForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 386)
		Me._MainForm_Toolbars_Dock_Area_Bottom.Name = "_MainForm_Toolbars_Dock_Area_Bottom"
		Me._MainForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(530, 4)
		Me._MainForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.MainUltraToolbarsManager
		'
		'_MainForm_Toolbars_Dock_Area_Left
		'
		Me._MainForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._MainForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
		Me._MainForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
		Me._MainForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MainForm_Toolbars_Dock_Area_Left.InitialResizeAreaExtent = 4
		Me._MainForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 31)
		Me._MainForm_Toolbars_Dock_Area_Left.Name = "_MainForm_Toolbars_Dock_Area_Left"
		Me._MainForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(4, 355)
		Me._MainForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.MainUltraToolbarsManager
		'
		'_MainForm_Toolbars_Dock_Area_Right
		'
		Me._MainForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._MainForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
		Me._MainForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
		Me._MainForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MainForm_Toolbars_Dock_Area_Right.InitialResizeAreaExtent = 4
		Me._MainForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(526, 31)
		Me._MainForm_Toolbars_Dock_Area_Right.Name = "_MainForm_Toolbars_Dock_Area_Right"
		Me._MainForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(4, 355)
		Me._MainForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.MainUltraToolbarsManager
		'
		'frmStichdatum_Fill_Panel
		'
		Me.frmStichdatum_Fill_Panel.Controls.Add(Me.butUebernehmen)
		Me.frmStichdatum_Fill_Panel.Controls.Add(Me.DateTimePicker1)
		Me.frmStichdatum_Fill_Panel.Controls.Add(Me.MonthCalendar1)
		Me.frmStichdatum_Fill_Panel.Controls.Add(Me.butBeenden)
		Me.frmStichdatum_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
		Me.frmStichdatum_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
		Me.frmStichdatum_Fill_Panel.Location = New System.Drawing.Point(4, 31)
		Me.frmStichdatum_Fill_Panel.Name = "frmStichdatum_Fill_Panel"
		Me.frmStichdatum_Fill_Panel.Size = New System.Drawing.Size(522, 355)
		Me.frmStichdatum_Fill_Panel.TabIndex = 84
		'
		'frmStichdatum
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(530, 390)
		Me.Controls.Add(Me.frmStichdatum_Fill_Panel)
		Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Left)
		Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Right)
		Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Top)
		Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Bottom)
		Me.Name = "frmStichdatum"
		Me.Text = "Stichtag"
		CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frmStichdatum_Fill_Panel.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
