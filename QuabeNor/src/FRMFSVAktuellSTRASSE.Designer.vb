Partial Class frmRENBEDORAktuellStraße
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
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents butBeenden As Infragistics.Win.Misc.UltraButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents frmRENBEDORAktuellStraße_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents UltraFormManager1 As Infragistics.Win.UltraWinForm.UltraFormManager
    Friend WithEvents _frmAequivalenz_UltraFormManager_Dock_Area_Left As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents _frmAequivalenz_UltraFormManager_Dock_Area_Right As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents _frmAequivalenz_UltraFormManager_Dock_Area_Top As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents _frmAequivalenz_UltraFormManager_Dock_Area_Bottom As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRENBEDORAktuellStraße))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.Label6 = New System.Windows.Forms.Label
        Me.butBeenden = New Infragistics.Win.Misc.UltraButton
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.frmRENBEDORAktuellStraße_Fill_Panel = New System.Windows.Forms.Panel
        Me.UltraFormManager1 = New Infragistics.Win.UltraWinForm.UltraFormManager(Me.components)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top = New Infragistics.Win.UltraWinForm.UltraFormDockArea
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom = New Infragistics.Win.UltraWinForm.UltraFormDockArea
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left = New Infragistics.Win.UltraWinForm.UltraFormDockArea
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right = New Infragistics.Win.UltraWinForm.UltraFormDockArea
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmRENBEDORAktuellStraße_Fill_Panel.SuspendLayout()
        CType(Me.UltraFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(11, 105)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(440, 72)
        Me.Label6.TabIndex = 69
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'butBeenden
        '
        Appearance2.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance2.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butBeenden.Appearance = Appearance2
        Me.butBeenden.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butBeenden.Location = New System.Drawing.Point(403, 201)
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.ShowFocusRect = False
        Me.butBeenden.Size = New System.Drawing.Size(64, 32)
        Me.butBeenden.TabIndex = 71
        Me.butBeenden.TabStop = False
        Me.butBeenden.Text = "Schließen"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.QuabeNor.My.Resources.Resources.picBannerRENBEDOR
        Me.PictureBox1.Location = New System.Drawing.Point(11, 9)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(458, 71)
        Me.PictureBox1.TabIndex = 72
        Me.PictureBox1.TabStop = False
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel2.LinkColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.LinkLabel2.Location = New System.Drawing.Point(11, 209)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(328, 16)
        Me.LinkLabel2.TabIndex = 73
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Internet: http://www.publisher.example"
        '
        'frmRENBEDORAktuellStraße_Fill_Panel
        '
        Me.frmRENBEDORAktuellStraße_Fill_Panel.Controls.Add(Me.LinkLabel2)
        Me.frmRENBEDORAktuellStraße_Fill_Panel.Controls.Add(Me.butBeenden)
        Me.frmRENBEDORAktuellStraße_Fill_Panel.Controls.Add(Me.Label6)
        Me.frmRENBEDORAktuellStraße_Fill_Panel.Controls.Add(Me.PictureBox1)
        Me.frmRENBEDORAktuellStraße_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmRENBEDORAktuellStraße_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmRENBEDORAktuellStraße_Fill_Panel.Location = New System.Drawing.Point(8, 32)
        Me.frmRENBEDORAktuellStraße_Fill_Panel.Name = "frmRENBEDORAktuellStraße_Fill_Panel"
        Me.frmRENBEDORAktuellStraße_Fill_Panel.Size = New System.Drawing.Size(484, 250)
        Me.frmRENBEDORAktuellStraße_Fill_Panel.TabIndex = 82
        '
        'UltraFormManager1
        '
        Me.UltraFormManager1.Form = Me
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
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.Size = New System.Drawing.Size(500, 32)
        '
        '_frmAequivalenz_UltraFormManager_Dock_Area_Bottom
        '
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Bottom
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.FormManager = Me.UltraFormManager1
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.InitialResizeAreaExtent = 8
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 282)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.Name = "_frmAequivalenz_UltraFormManager_Dock_Area_Bottom"
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.Size = New System.Drawing.Size(500, 8)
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
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.Size = New System.Drawing.Size(8, 250)
        '
        '_frmAequivalenz_UltraFormManager_Dock_Area_Right
        '
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Right
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.FormManager = Me.UltraFormManager1
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.InitialResizeAreaExtent = 8
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.Location = New System.Drawing.Point(492, 32)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.Name = "_frmAequivalenz_UltraFormManager_Dock_Area_Right"
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.Size = New System.Drawing.Size(8, 250)
        '
        'frmRENBEDORAktuellStraße
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(500, 290)
        Me.Controls.Add(Me.frmRENBEDORAktuellStraße_Fill_Panel)
        Me.Controls.Add(Me._frmAequivalenz_UltraFormManager_Dock_Area_Left)
        Me.Controls.Add(Me._frmAequivalenz_UltraFormManager_Dock_Area_Right)
        Me.Controls.Add(Me._frmAequivalenz_UltraFormManager_Dock_Area_Top)
        Me.Controls.Add(Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom)
        Me.Name = "frmRENBEDORAktuellStraße"
        Me.Text = "RENBEDOR-aktuell Straße"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmRENBEDORAktuellStraße_Fill_Panel.ResumeLayout(False)
        CType(Me.UltraFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
