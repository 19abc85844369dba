<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWoerterbuchReaderView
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
    Friend WithEvents txrGesamt As QuabeNor.RichTextBoxLinks.RichTextBoxEx
    Friend WithEvents butBeenden As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butZurueck As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panBackTop As System.Windows.Forms.Panel
    Friend WithEvents panBackLeft As System.Windows.Forms.Panel
    Friend WithEvents panBackRight As System.Windows.Forms.Panel
    Friend WithEvents panBackBottom As System.Windows.Forms.Panel
    Friend WithEvents tabGesamt As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents tabRTFAnzeige As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabBild3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabBild1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabBild2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents panDefinitionLeft As System.Windows.Forms.Panel

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        UltraTab3 = New Infragistics.Win.UltraWinTabControl.UltraTab()
        resources = New System.ComponentModel.ComponentResourceManager(GetType(frmWoerterbuchReaderView))
        Me.tabRTFAnzeige = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.txrGesamt = New QuabeNor.RichTextBoxLinks.RichTextBoxEx()
        Me.panDefinitionLeft = New System.Windows.Forms.Panel()
        Me.tabBild1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tabBild2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tabBild3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.butBeenden = New Infragistics.Win.Misc.UltraButton()
        Me.butZurueck = New Infragistics.Win.Misc.UltraButton()
        Me.panBackTop = New System.Windows.Forms.Panel()
        Me.panBackLeft = New System.Windows.Forms.Panel()
        Me.panBackRight = New System.Windows.Forms.Panel()
        Me.panBackBottom = New System.Windows.Forms.Panel()
        Me.tabGesamt = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tabRTFAnzeige.SuspendLayout()
        Me.panBackBottom.SuspendLayout()
        CType(Me.tabGesamt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGesamt.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabRTFAnzeige
        '
        Me.tabRTFAnzeige.Controls.Add(Me.txrGesamt)
        Me.tabRTFAnzeige.Controls.Add(Me.panDefinitionLeft)
        Me.tabRTFAnzeige.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabRTFAnzeige.Name = "tabRTFAnzeige"
        Me.tabRTFAnzeige.Size = New System.Drawing.Size(598, 459)
        '
        'txrGesamt
        '
        Me.txrGesamt.BackColor = System.Drawing.Color.White
        Me.txrGesamt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txrGesamt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txrGesamt.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txrGesamt.Location = New System.Drawing.Point(8, 0)
        Me.txrGesamt.Name = "txrGesamt"
        Me.txrGesamt.ReadOnly = True
        Me.txrGesamt.Size = New System.Drawing.Size(590, 459)
        Me.txrGesamt.TabIndex = 14
        Me.txrGesamt.Text = ""
        '
        'panDefinitionLeft
        '
        Me.panDefinitionLeft.BackColor = System.Drawing.Color.Transparent
        Me.panDefinitionLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panDefinitionLeft.Location = New System.Drawing.Point(0, 0)
        Me.panDefinitionLeft.Name = "panDefinitionLeft"
        Me.panDefinitionLeft.Size = New System.Drawing.Size(8, 459)
        Me.panDefinitionLeft.TabIndex = 115
        '
        'tabBild1
        '
        Me.tabBild1.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabBild1.Name = "tabBild1"
        Me.tabBild1.Size = New System.Drawing.Size(598, 459)
        '
        'tabBild2
        '
        Me.tabBild2.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabBild2.Name = "tabBild2"
        Me.tabBild2.Size = New System.Drawing.Size(598, 459)
        '
        'tabBild3
        '
        Me.tabBild3.Location = New System.Drawing.Point(1, 31)
        Me.tabBild3.Name = "tabBild3"
        Me.tabBild3.Size = New System.Drawing.Size(598, 459)
        '
        'butBeenden
        '
        Appearance8.Image = Global.QuabeNor.My.Resources.Resources.picCloseWindow24
        Appearance8.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance8.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance8.TextHAlignAsString = "Center"
        Appearance8.TextVAlignAsString = "Middle"
        Me.butBeenden.Appearance = Appearance8
        Me.butBeenden.BackColorInternal = System.Drawing.Color.Transparent
        Me.butBeenden.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butBeenden.ImageSize = New System.Drawing.Size(24, 24)
        Me.butBeenden.Location = New System.Drawing.Point(600, 7)
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.ShowFocusRect = False
        Me.butBeenden.Size = New System.Drawing.Size(88, 40)
        Me.butBeenden.TabIndex = 111
        Me.butBeenden.Text = "Beenden"
        '
        'butZurueck
        '
        Appearance9.Image = Global.QuabeNor.My.Resources.Resources.picActionArrowLeft24
        Appearance9.ImageHAlign = Infragistics.Win.HAlign.Left
        Appearance9.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance9.TextHAlignAsString = "Center"
        Appearance9.TextVAlignAsString = "Middle"
        Me.butZurueck.Appearance = Appearance9
        Me.butZurueck.BackColorInternal = System.Drawing.Color.Transparent
        Me.butZurueck.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butZurueck.ImageSize = New System.Drawing.Size(24, 24)
        Me.butZurueck.Location = New System.Drawing.Point(12, 7)
        Me.butZurueck.Name = "butZurueck"
        Me.butZurueck.ShowFocusRect = False
        Me.butZurueck.Size = New System.Drawing.Size(88, 40)
        Me.butZurueck.TabIndex = 112
        Me.butZurueck.Text = "Zurück"
        '
        'panBackTop
        '
        Me.panBackTop.BackColor = System.Drawing.Color.Transparent
        Me.panBackTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panBackTop.Location = New System.Drawing.Point(0, 0)
        Me.panBackTop.Name = "panBackTop"
        Me.panBackTop.Size = New System.Drawing.Size(700, 52)
        Me.panBackTop.TabIndex = 113
        '
        'panBackLeft
        '
        Me.panBackLeft.BackColor = System.Drawing.Color.Transparent
        Me.panBackLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panBackLeft.Location = New System.Drawing.Point(0, 52)
        Me.panBackLeft.Name = "panBackLeft"
        Me.panBackLeft.Size = New System.Drawing.Size(50, 491)
        Me.panBackLeft.TabIndex = 114
        '
        'panBackRight
        '
        Me.panBackRight.BackColor = System.Drawing.Color.Transparent
        Me.panBackRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.panBackRight.Location = New System.Drawing.Point(650, 52)
        Me.panBackRight.Name = "panBackRight"
        Me.panBackRight.Size = New System.Drawing.Size(50, 491)
        Me.panBackRight.TabIndex = 115
        '
        'panBackBottom
        '
        Me.panBackBottom.BackColor = System.Drawing.Color.Transparent
        Me.panBackBottom.Controls.Add(Me.butZurueck)
        Me.panBackBottom.Controls.Add(Me.butBeenden)
        Me.panBackBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBackBottom.Location = New System.Drawing.Point(0, 543)
        Me.panBackBottom.Name = "panBackBottom"
        Me.panBackBottom.Size = New System.Drawing.Size(700, 57)
        Me.panBackBottom.TabIndex = 115
        '
        'tabGesamt
        '
        Appearance10.BackColor = System.Drawing.Color.Transparent
        Appearance10.BackColor2 = System.Drawing.Color.Transparent
        Appearance10.BorderColor = System.Drawing.Color.Transparent
        Appearance10.BorderColor2 = System.Drawing.Color.Transparent
        Appearance10.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance10.FontData.BoldAsString = "True"
        Appearance10.FontData.Name = "Verdana"
        Appearance10.FontData.SizeInPoints = 10.0!
        Appearance10.TextHAlignAsString = "Left"
        Appearance10.TextVAlignAsString = "Middle"
        Me.tabGesamt.Appearance = Appearance10
        Me.tabGesamt.Controls.Add(Me.tabRTFAnzeige)
        Me.tabGesamt.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabGesamt.Controls.Add(Me.tabBild3)
        Me.tabGesamt.Controls.Add(Me.tabBild1)
        Me.tabGesamt.Controls.Add(Me.tabBild2)
        Me.tabGesamt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabGesamt.ImageSize = New System.Drawing.Size(32, 32)
        Me.tabGesamt.Location = New System.Drawing.Point(50, 52)
        Me.tabGesamt.Name = "tabGesamt"
        Me.tabGesamt.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabGesamt.ShowTabListButton = Infragistics.Win.DefaultableBoolean.[False]
        Me.tabGesamt.ShowToolTips = False
        Me.tabGesamt.Size = New System.Drawing.Size(600, 491)
        Me.tabGesamt.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Flat
        Me.tabGesamt.TabCloseButtonVisibility = Infragistics.Win.UltraWinTabs.TabCloseButtonVisibility.Never
        Me.tabGesamt.TabIndex = 345
        Me.tabGesamt.TabPageMargins.Left = 0
        UltraTab1.Key = "Definition"
        UltraTab1.TabPage = Me.tabRTFAnzeige
        UltraTab1.Tag = "Definition"
        UltraTab1.Text = "Definition"
        UltraTab4.Key = "Bild1"
        UltraTab4.TabPage = Me.tabBild1
        UltraTab4.Tag = "Bild1"
        UltraTab4.Text = "Bild 1"
        UltraTab4.Visible = False
        UltraTab5.Key = "Bild2"
        UltraTab5.TabPage = Me.tabBild2
        UltraTab5.Tag = "Bild2"
        UltraTab5.Text = "Bild 2"
        UltraTab5.Visible = False
        UltraTab3.Key = "Bild3"
        UltraTab3.TabPage = Me.tabBild3
        UltraTab3.Tag = "Bild3"
        UltraTab3.Text = "Bild 3"
        UltraTab3.Visible = False
        Me.tabGesamt.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab4, UltraTab5, UltraTab3})
        Me.tabGesamt.TabSize = New System.Drawing.Size(0, 30)
        Me.tabGesamt.TabsPerRow = 2
        Me.tabGesamt.UseAppStyling = False
        Me.tabGesamt.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Standard
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(598, 459)
        '
        'frmWoerterbuchReaderView
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(700, 600)
        Me.ControlBox = False
        Me.Controls.Add(Me.tabGesamt)
        Me.Controls.Add(Me.panBackRight)
        Me.Controls.Add(Me.panBackLeft)
        Me.Controls.Add(Me.panBackBottom)
        Me.Controls.Add(Me.panBackTop)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmWoerterbuchReaderView"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSplash"
        Me.TopMost = True
        Me.tabRTFAnzeige.ResumeLayout(False)
        Me.panBackBottom.ResumeLayout(False)
        CType(Me.tabGesamt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGesamt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
