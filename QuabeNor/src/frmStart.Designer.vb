<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStart
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStart))
        Me.ImageListTreeView1 = New System.Windows.Forms.ImageList(Me.components)
        Me._MainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.panInhalt = New System.Windows.Forms.Panel()
        Me.webStartWerbung = New System.Windows.Forms.WebBrowser()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.panInhaltTop = New System.Windows.Forms.Panel()
        Me.frmStart_Fill_Panel = New System.Windows.Forms.Panel()
        Me.UltraFormManager1 = New Infragistics.Win.UltraWinForm.UltraFormManager(Me.components)
        Me._frmStart_UltraFormManager_Dock_Area_Left = New Infragistics.Win.UltraWinForm.UltraFormDockArea()
        Me._frmStart_UltraFormManager_Dock_Area_Right = New Infragistics.Win.UltraWinForm.UltraFormDockArea()
        Me._frmStart_UltraFormManager_Dock_Area_Top = New Infragistics.Win.UltraWinForm.UltraFormDockArea()
        Me._frmStart_UltraFormManager_Dock_Area_Bottom = New Infragistics.Win.UltraWinForm.UltraFormDockArea()
        Me.timBeenden = New System.Windows.Forms.Timer(Me.components)
        Me.timStart = New System.Windows.Forms.Timer(Me.components)
        Me.timSysStart = New System.Windows.Forms.Timer(Me.components)
        Me.panInhalt.SuspendLayout()
        Me.frmStart_Fill_Panel.SuspendLayout()
        CType(Me.UltraFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageListTreeView1
        '
        Me.ImageListTreeView1.ImageStream = CType(resources.GetObject("ImageListTreeView1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTreeView1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTreeView1.Images.SetKeyName(0, "")
        Me.ImageListTreeView1.Images.SetKeyName(1, "")
        Me.ImageListTreeView1.Images.SetKeyName(2, "")
        Me.ImageListTreeView1.Images.SetKeyName(3, "")
        Me.ImageListTreeView1.Images.SetKeyName(4, "")
        '
        '_MainForm_Toolbars_Dock_Area_Bottom
        '
        Me._MainForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._MainForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(8, 898)
        Me._MainForm_Toolbars_Dock_Area_Bottom.Name = "_MainForm_Toolbars_Dock_Area_Bottom"
        Me._MainForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(1449, 0)
        '
        '_MainForm_Toolbars_Dock_Area_Left
        '
        Me._MainForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._MainForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(8, 32)
        Me._MainForm_Toolbars_Dock_Area_Left.Name = "_MainForm_Toolbars_Dock_Area_Left"
        Me._MainForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 866)
        '
        '_MainForm_Toolbars_Dock_Area_Right
        '
        Me._MainForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._MainForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(1457, 32)
        Me._MainForm_Toolbars_Dock_Area_Right.Name = "_MainForm_Toolbars_Dock_Area_Right"
        Me._MainForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 866)
        '
        'panInhalt
        '
        Me.panInhalt.Controls.Add(Me.panInhaltTop)
        Me.panInhalt.Location = New System.Drawing.Point(0, 0)
        Me.panInhalt.Name = "panInhalt"
        Me.panInhalt.Size = New System.Drawing.Size(750, 650)
        Me.panInhalt.TabIndex = 81
        '
        'webStartWerbung
        '
        Me.webStartWerbung.ContextMenuStrip = Me.ContextMenuStrip1
        Me.webStartWerbung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webStartWerbung.Location = New System.Drawing.Point(0, 0)
        Me.webStartWerbung.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webStartWerbung.Name = "webStartWerbung"
        Me.webStartWerbung.Size = New System.Drawing.Size(1449, 866)
        Me.webStartWerbung.TabIndex = 82
        Me.webStartWerbung.Url = New System.Uri("", System.UriKind.Relative)
        Me.webStartWerbung.WebBrowserShortcutsEnabled = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'panInhaltTop
        '
        Me.panInhaltTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panInhaltTop.Location = New System.Drawing.Point(0, 0)
        Me.panInhaltTop.Name = "panInhaltTop"
        Me.panInhaltTop.Size = New System.Drawing.Size(750, 72)
        Me.panInhaltTop.TabIndex = 81
        '
        'frmStart_Fill_Panel
        '
        Me.frmStart_Fill_Panel.Controls.Add(Me.webStartWerbung)
        Me.frmStart_Fill_Panel.Controls.Add(Me.panInhalt)
        Me.frmStart_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmStart_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmStart_Fill_Panel.Location = New System.Drawing.Point(8, 32)
        Me.frmStart_Fill_Panel.Name = "frmStart_Fill_Panel"
        Me.frmStart_Fill_Panel.Size = New System.Drawing.Size(1449, 866)
        Me.frmStart_Fill_Panel.TabIndex = 90
        '
        'UltraFormManager1
        '
        Me.UltraFormManager1.Form = Me
        '
        '_frmStart_UltraFormManager_Dock_Area_Left
        '
        Me._frmStart_UltraFormManager_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmStart_UltraFormManager_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmStart_UltraFormManager_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Left
        Me._frmStart_UltraFormManager_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmStart_UltraFormManager_Dock_Area_Left.FormManager = Me.UltraFormManager1
        Me._frmStart_UltraFormManager_Dock_Area_Left.InitialResizeAreaExtent = 8
        Me._frmStart_UltraFormManager_Dock_Area_Left.Location = New System.Drawing.Point(0, 32)
        Me._frmStart_UltraFormManager_Dock_Area_Left.Name = "_frmStart_UltraFormManager_Dock_Area_Left"
        Me._frmStart_UltraFormManager_Dock_Area_Left.Size = New System.Drawing.Size(8, 866)
        '
        '_frmStart_UltraFormManager_Dock_Area_Right
        '
        Me._frmStart_UltraFormManager_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmStart_UltraFormManager_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmStart_UltraFormManager_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Right
        Me._frmStart_UltraFormManager_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmStart_UltraFormManager_Dock_Area_Right.FormManager = Me.UltraFormManager1
        Me._frmStart_UltraFormManager_Dock_Area_Right.InitialResizeAreaExtent = 8
        Me._frmStart_UltraFormManager_Dock_Area_Right.Location = New System.Drawing.Point(1457, 32)
        Me._frmStart_UltraFormManager_Dock_Area_Right.Name = "_frmStart_UltraFormManager_Dock_Area_Right"
        Me._frmStart_UltraFormManager_Dock_Area_Right.Size = New System.Drawing.Size(8, 866)
        '
        '_frmStart_UltraFormManager_Dock_Area_Top
        '
        Me._frmStart_UltraFormManager_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmStart_UltraFormManager_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmStart_UltraFormManager_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Top
        Me._frmStart_UltraFormManager_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmStart_UltraFormManager_Dock_Area_Top.FormManager = Me.UltraFormManager1
        Me._frmStart_UltraFormManager_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmStart_UltraFormManager_Dock_Area_Top.Name = "_frmStart_UltraFormManager_Dock_Area_Top"
        Me._frmStart_UltraFormManager_Dock_Area_Top.Size = New System.Drawing.Size(1465, 32)
        '
        '_frmStart_UltraFormManager_Dock_Area_Bottom
        '
        Me._frmStart_UltraFormManager_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmStart_UltraFormManager_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmStart_UltraFormManager_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Bottom
        Me._frmStart_UltraFormManager_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmStart_UltraFormManager_Dock_Area_Bottom.FormManager = Me.UltraFormManager1
        Me._frmStart_UltraFormManager_Dock_Area_Bottom.InitialResizeAreaExtent = 8
        Me._frmStart_UltraFormManager_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 898)
        Me._frmStart_UltraFormManager_Dock_Area_Bottom.Name = "_frmStart_UltraFormManager_Dock_Area_Bottom"
        Me._frmStart_UltraFormManager_Dock_Area_Bottom.Size = New System.Drawing.Size(1465, 8)
        '
        'timBeenden
        '
        Me.timBeenden.Interval = 20000
        '
        'timStart
        '
        Me.timStart.Interval = 50
        '
        'timSysStart
        '
        Me.timSysStart.Interval = 5
        '
        'frmStart
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1465, 906)
        Me.Controls.Add(Me.frmStart_Fill_Panel)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmStart_UltraFormManager_Dock_Area_Left)
        Me.Controls.Add(Me._frmStart_UltraFormManager_Dock_Area_Right)
        Me.Controls.Add(Me._frmStart_UltraFormManager_Dock_Area_Top)
        Me.Controls.Add(Me._frmStart_UltraFormManager_Dock_Area_Bottom)
        Me.Name = "frmStart"
        Me.Text = "Willkommen"
        Me.panInhalt.ResumeLayout(False)
        Me.frmStart_Fill_Panel.ResumeLayout(False)
        CType(Me.UltraFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ImageListTreeView1 As System.Windows.Forms.ImageList
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea

    Friend WithEvents panInhalt As System.Windows.Forms.Panel
    Friend WithEvents frmStart_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents UltraFormManager1 As Infragistics.Win.UltraWinForm.UltraFormManager
    Friend WithEvents _frmStart_UltraFormManager_Dock_Area_Left As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents _frmStart_UltraFormManager_Dock_Area_Right As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents _frmStart_UltraFormManager_Dock_Area_Top As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents _frmStart_UltraFormManager_Dock_Area_Bottom As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Private WithEvents webStartWerbung As System.Windows.Forms.WebBrowser
    Friend WithEvents panInhaltTop As System.Windows.Forms.Panel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents timStart As System.Windows.Forms.Timer
    Friend WithEvents timSysStart As System.Windows.Forms.Timer
    Friend WithEvents timBeenden As System.Windows.Forms.Timer
End Class
