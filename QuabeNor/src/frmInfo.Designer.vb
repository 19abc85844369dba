<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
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

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents butBeenden As Infragistics.Win.Misc.UltraButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents frmInfo_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents UltraFormManager1 As Infragistics.Win.UltraWinForm.UltraFormManager
    Friend WithEvents _frmAequivalenz_UltraFormManager_Dock_Area_Left As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents _frmAequivalenz_UltraFormManager_Dock_Area_Right As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents _frmAequivalenz_UltraFormManager_Dock_Area_Top As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents _frmAequivalenz_UltraFormManager_Dock_Area_Bottom As Infragistics.Win.UltraWinForm.UltraFormDockArea
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.butBeenden = New Infragistics.Win.Misc.UltraButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.frmInfo_Fill_Panel = New System.Windows.Forms.Panel()
        Me.UltraFormManager1 = New Infragistics.Win.UltraWinForm.UltraFormManager(Me.components)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top = New Infragistics.Win.UltraWinForm.UltraFormDockArea()
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom = New Infragistics.Win.UltraWinForm.UltraFormDockArea()
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left = New Infragistics.Win.UltraWinForm.UltraFormDockArea()
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right = New Infragistics.Win.UltraWinForm.UltraFormDockArea()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmInfo_Fill_Panel.SuspendLayout()
        CType(Me.UltraFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(141, 147, 150)
        Me.Label2.Location = New System.Drawing.Point(16, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 18)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Beispielgasse 1"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(141, 147, 150)
        Me.Label3.Location = New System.Drawing.Point(16, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "A-0000 Musterstadt"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(141, 147, 150)
        Me.Label4.Location = New System.Drawing.Point(16, 168)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(440, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Tel.: ++00 (0) 0 000 00 00"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(141, 147, 150)
        Me.Label5.Location = New System.Drawing.Point(16, 192)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(440, 16)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "FAX: ++00 (0) 0 000 00 00 DW 99"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Font = New System.Drawing.Font("Arial", 11.25!)
        Me.LinkLabel1.LinkColor = System.Drawing.Color.FromArgb(141, 147, 150)
        Me.LinkLabel1.Location = New System.Drawing.Point(16, 240)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(168, 20)
        Me.LinkLabel1.TabIndex = 5
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "E-Mail: office@company.example"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 14.25!)
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(141, 147, 150)
        Me.Label6.Location = New System.Drawing.Point(16, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(456, 24)
        Me.Label6.TabIndex = 69
        Me.Label6.Text = "RENBEDOR Reader"
        '
        'butBeenden
        '
        Appearance1.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butBeenden.Appearance = Appearance1
        Me.butBeenden.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butBeenden.Location = New System.Drawing.Point(400, 224)
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.ShowFocusRect = False
        Me.butBeenden.Size = New System.Drawing.Size(64, 32)
        Me.butBeenden.TabIndex = 71
        Me.butBeenden.TabStop = False
        Me.butBeenden.Text = "Schließen"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(458, 71)
        Me.PictureBox1.TabIndex = 72
        Me.PictureBox1.TabStop = False
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Font = New System.Drawing.Font("Arial", 11.25!)
        Me.LinkLabel2.LinkColor = System.Drawing.Color.FromArgb(141, 147, 150)
        Me.LinkLabel2.Location = New System.Drawing.Point(16, 216)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(168, 20)
        Me.LinkLabel2.TabIndex = 73
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Internet: www.company.example"
        '
        'frmInfo_Fill_Panel
        '
        Me.frmInfo_Fill_Panel.Controls.Add(Me.LinkLabel2)
        Me.frmInfo_Fill_Panel.Controls.Add(Me.butBeenden)
        Me.frmInfo_Fill_Panel.Controls.Add(Me.Label6)
        Me.frmInfo_Fill_Panel.Controls.Add(Me.LinkLabel1)
        Me.frmInfo_Fill_Panel.Controls.Add(Me.Label5)
        Me.frmInfo_Fill_Panel.Controls.Add(Me.Label4)
        Me.frmInfo_Fill_Panel.Controls.Add(Me.Label3)
        Me.frmInfo_Fill_Panel.Controls.Add(Me.Label2)
        Me.frmInfo_Fill_Panel.Controls.Add(Me.PictureBox1)
        Me.frmInfo_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmInfo_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmInfo_Fill_Panel.Location = New System.Drawing.Point(8, 32)
        Me.frmInfo_Fill_Panel.Name = "frmInfo_Fill_Panel"
        Me.frmInfo_Fill_Panel.Size = New System.Drawing.Size(476, 271)
        Me.frmInfo_Fill_Panel.TabIndex = 82
        '
        'UltraFormManager1
        '
        Me.UltraFormManager1.Form = Me
        '
        '_frmAequivalenz_UltraFormManager_Dock_Area_Top
        '
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(191, 219, 255)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Top
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.FormManager = Me.UltraFormManager1
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.Name = "_frmAequivalenz_UltraFormManager_Dock_Area_Top"
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Top.Size = New System.Drawing.Size(492, 32)
        '
        '_frmAequivalenz_UltraFormManager_Dock_Area_Bottom
        '
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(191, 219, 255)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Bottom
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.FormManager = Me.UltraFormManager1
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.InitialResizeAreaExtent = 8
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 303)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.Name = "_frmAequivalenz_UltraFormManager_Dock_Area_Bottom"
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom.Size = New System.Drawing.Size(492, 8)
        '
        '_frmAequivalenz_UltraFormManager_Dock_Area_Left
        '
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(191, 219, 255)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Left
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.FormManager = Me.UltraFormManager1
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.InitialResizeAreaExtent = 8
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.Location = New System.Drawing.Point(0, 32)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.Name = "_frmAequivalenz_UltraFormManager_Dock_Area_Left"
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Left.Size = New System.Drawing.Size(8, 271)
        '
        '_frmAequivalenz_UltraFormManager_Dock_Area_Right
        '
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(191, 219, 255)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinForm.DockedPosition.Right
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.FormManager = Me.UltraFormManager1
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.InitialResizeAreaExtent = 8
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.Location = New System.Drawing.Point(484, 32)
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.Name = "_frmAequivalenz_UltraFormManager_Dock_Area_Right"
        Me._frmAequivalenz_UltraFormManager_Dock_Area_Right.Size = New System.Drawing.Size(8, 271)
        '
        'frmInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(492, 311)
        Me.Controls.Add(Me.frmInfo_Fill_Panel)
        Me.Controls.Add(Me._frmAequivalenz_UltraFormManager_Dock_Area_Left)
        Me.Controls.Add(Me._frmAequivalenz_UltraFormManager_Dock_Area_Right)
        Me.Controls.Add(Me._frmAequivalenz_UltraFormManager_Dock_Area_Top)
        Me.Controls.Add(Me._frmAequivalenz_UltraFormManager_Dock_Area_Bottom)
        Me.Name = "frmInfo"
        Me.Text = "Info"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmInfo_Fill_Panel.ResumeLayout(False)
        CType(Me.UltraFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
