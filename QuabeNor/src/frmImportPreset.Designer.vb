<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportPreset
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.DockableWindow = New Infragistics.Win.UltraWinDock.DockableWindow
        Me.UltraExplorerBar1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.DockableWindow.SuspendLayout()
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DockableWindow
        '
        Me.DockableWindow.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        Me.DockableWindow.Controls.Add(Me.UltraExplorerBar1)
        appearance1.FontData.SizeInPoints = 11.0!
        Me.DockableWindow.Settings.Appearance = appearance1
        Me.DockableWindow.Settings.AllowSizing = Infragistics.Win.DefaultableBoolean.[False]
        Me.DockableWindow.Settings.AutoHideDelay = 1000
        Me.DockableWindow.Settings.PaneFlyoutWidth = 221
        Me.DockableWindow.Size = New System.Drawing.Size(182, 558)
        Me.DockableWindow.TabIndex = 0
        Me.DockableWindow.Text = "Verfügbare Import-Vorgaben"
        '
        'UltraExplorerBar1
        '
        Me.UltraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraExplorerBar1.Expandable = False
        Me.UltraExplorerBar1.GroupSpacing = 2
        Me.UltraExplorerBar1.GroupSpecialGroupsDefault = Infragistics.Win.UltraWinExplorerBar.SpecialGroupButtons.None
        Me.UltraExplorerBar1.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar1.Name = "UltraExplorerBar1"
        Me.UltraExplorerBar1.Size = New System.Drawing.Size(182, 558)
        Me.UltraExplorerBar1.TabIndex = 0
        Me.UltraExplorerBar1.TabStop = False
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        '
        'frmImportPreset
        '
        Me.ClientSize = New System.Drawing.Size(184, 560)
        Me.ControlBox = False
        Me.Name = "frmImportPreset"
        Me.ShowInTaskbar = False
        Me.Text = "Import"
        Me.DockableWindow.ResumeLayout(False)
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DockableWindow As Infragistics.Win.UltraWinDock.DockableWindow
    Friend WithEvents UltraExplorerBar1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
End Class
