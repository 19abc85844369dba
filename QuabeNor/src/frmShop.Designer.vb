<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShop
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim OptionSet1 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("Align")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmShop))
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.tabSeite01 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.butTab1RENBEDORShop = New Infragistics.Win.Misc.UltraButton
        Me.lblTab1Lizenzhinweis = New Infragistics.Win.Misc.UltraLabel
        Me.butTab1Abbruch = New Infragistics.Win.Misc.UltraButton
        Me.butTab1Proxy = New Infragistics.Win.Misc.UltraButton
        Me.butTab1Weiter = New Infragistics.Win.Misc.UltraButton
        Me.tabSeite02 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.chkTab2PasswortZeigen = New System.Windows.Forms.CheckBox
        Me.lblTab2Passwort = New Infragistics.Win.Misc.UltraLabel
        Me.txtTab2Passwort = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtTab2AutoBestellung = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblTab2AutoBestellung = New Infragistics.Win.Misc.UltraLabel
        Me.txtTab2Kosten = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblTab2Kosten = New Infragistics.Win.Misc.UltraLabel
        Me.txtTab2KundenNameAnschrift = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblTab2KundenNameAnschrift = New Infragistics.Win.Misc.UltraLabel
        Me.txtTab2Beschreibung = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblBeschreibung = New Infragistics.Win.Misc.UltraLabel
        Me.txtTab2Dokumentdaten = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblTab2Dokumentdaten = New Infragistics.Win.Misc.UltraLabel
        Me.butTab2Abbruch = New Infragistics.Win.Misc.UltraButton
        Me.txtTab2Name = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblTab2Name = New Infragistics.Win.Misc.UltraLabel
        Me.butTab2Bestellen = New Infragistics.Win.Misc.UltraButton
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.butTab3Update = New Infragistics.Win.Misc.UltraButton
        Me.lblTab3Meldung = New Infragistics.Win.Misc.UltraLabel
        Me.butTab3Beenden = New Infragistics.Win.Misc.UltraButton
        Me.tabGesamt = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me._frmMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.MainUltraToolbarsManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._MainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._MainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._MainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.tabSeite01.SuspendLayout()
        Me.tabSeite02.SuspendLayout()
        CType(Me.txtTab2Passwort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTab2AutoBestellung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTab2Kosten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTab2KundenNameAnschrift, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTab2Beschreibung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTab2Dokumentdaten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTab2Name, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.tabGesamt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGesamt.SuspendLayout()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabSeite01
        '
        Me.tabSeite01.Controls.Add(Me.butTab1RENBEDORShop)
        Me.tabSeite01.Controls.Add(Me.lblTab1Lizenzhinweis)
        Me.tabSeite01.Controls.Add(Me.butTab1Abbruch)
        Me.tabSeite01.Controls.Add(Me.butTab1Proxy)
        Me.tabSeite01.Controls.Add(Me.butTab1Weiter)
        Me.tabSeite01.Location = New System.Drawing.Point(1, 51)
        Me.tabSeite01.Name = "tabSeite01"
        Me.tabSeite01.Size = New System.Drawing.Size(972, 608)
        '
        'butTab1RENBEDORShop
        '
        Appearance1.Image = My.Resources.logoRENBEDOR
        Appearance1.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance1.TextHAlignAsString = "Left"
        Appearance1.TextVAlignAsString = "Middle"
        Me.butTab1RENBEDORShop.Appearance = Appearance1
        Me.butTab1RENBEDORShop.BackColorInternal = System.Drawing.Color.Transparent
        Me.butTab1RENBEDORShop.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butTab1RENBEDORShop.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butTab1RENBEDORShop.ImageSize = New System.Drawing.Size(32, 32)
        Me.butTab1RENBEDORShop.Location = New System.Drawing.Point(212, 562)
        Me.butTab1RENBEDORShop.Name = "butTab1RENBEDORShop"
        Me.butTab1RENBEDORShop.ShowFocusRect = False
        Me.butTab1RENBEDORShop.Size = New System.Drawing.Size(119, 42)
        Me.butTab1RENBEDORShop.TabIndex = 12
        Me.butTab1RENBEDORShop.Text = "RENBEDOR Web-Shop"
        '
        'lblTab1Lizenzhinweis
        '
        Appearance2.TextHAlignAsString = "Left"
        Me.lblTab1Lizenzhinweis.Appearance = Appearance2
        Me.lblTab1Lizenzhinweis.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblTab1Lizenzhinweis.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab1Lizenzhinweis.Location = New System.Drawing.Point(20, 20)
        Me.lblTab1Lizenzhinweis.Name = "lblTab1Lizenzhinweis"
        Me.lblTab1Lizenzhinweis.Size = New System.Drawing.Size(932, 522)
        Me.lblTab1Lizenzhinweis.TabIndex = 1
        '
        'butTab1Abbruch
        '
        Appearance3.FontData.Name = "Verdana"
        Appearance3.Image = My.Resources.picDelete24
        Appearance3.ImageHAlign = Infragistics.Win.HAlign.Left
        Appearance3.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance3.TextHAlignAsString = "Right"
        Appearance3.TextVAlignAsString = "Middle"
        Me.butTab1Abbruch.Appearance = Appearance3
        Me.butTab1Abbruch.BackColorInternal = System.Drawing.Color.Transparent
        Me.butTab1Abbruch.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butTab1Abbruch.ImageSize = New System.Drawing.Size(24, 24)
        Me.butTab1Abbruch.Location = New System.Drawing.Point(5, 562)
        Me.butTab1Abbruch.Name = "butTab1Abbruch"
        Me.butTab1Abbruch.ShowFocusRect = False
        Me.butTab1Abbruch.Size = New System.Drawing.Size(111, 42)
        Me.butTab1Abbruch.TabIndex = 10
        Me.butTab1Abbruch.Text = "Abbrechen"
        '
        'butTab1Proxy
        '
        Appearance4.Image = My.Resources.picFirewallInternet32
        Appearance4.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance4.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance4.TextHAlignAsString = "Left"
        Appearance4.TextVAlignAsString = "Middle"
        Me.butTab1Proxy.Appearance = Appearance4
        Me.butTab1Proxy.BackColorInternal = System.Drawing.Color.Transparent
        Me.butTab1Proxy.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butTab1Proxy.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butTab1Proxy.ImageSize = New System.Drawing.Size(32, 32)
        Me.butTab1Proxy.Location = New System.Drawing.Point(122, 562)
        Me.butTab1Proxy.Name = "butTab1Proxy"
        Me.butTab1Proxy.ShowFocusRect = False
        Me.butTab1Proxy.Size = New System.Drawing.Size(84, 42)
        Me.butTab1Proxy.TabIndex = 11
        Me.butTab1Proxy.Text = "Proxy"
        '
        'butTab1Weiter
        '
        Appearance5.Image = My.Resources.butWeiter
        Appearance5.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance5.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance5.TextHAlignAsString = "Left"
        Appearance5.TextVAlignAsString = "Middle"
        Me.butTab1Weiter.Appearance = Appearance5
        Me.butTab1Weiter.BackColorInternal = System.Drawing.Color.Transparent
        Me.butTab1Weiter.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butTab1Weiter.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butTab1Weiter.ImageSize = New System.Drawing.Size(24, 24)
        Me.butTab1Weiter.Location = New System.Drawing.Point(847, 562)
        Me.butTab1Weiter.Name = "butTab1Weiter"
        Me.butTab1Weiter.ShowFocusRect = False
        Me.butTab1Weiter.Size = New System.Drawing.Size(120, 42)
        Me.butTab1Weiter.TabIndex = 2
        Me.butTab1Weiter.Text = "Weiter"
        '
        'tabSeite02
        '
        Me.tabSeite02.Controls.Add(Me.chkTab2PasswortZeigen)
        Me.tabSeite02.Controls.Add(Me.lblTab2Passwort)
        Me.tabSeite02.Controls.Add(Me.txtTab2Passwort)
        Me.tabSeite02.Controls.Add(Me.txtTab2AutoBestellung)
        Me.tabSeite02.Controls.Add(Me.lblTab2AutoBestellung)
        Me.tabSeite02.Controls.Add(Me.txtTab2Kosten)
        Me.tabSeite02.Controls.Add(Me.lblTab2Kosten)
        Me.tabSeite02.Controls.Add(Me.txtTab2KundenNameAnschrift)
        Me.tabSeite02.Controls.Add(Me.lblTab2KundenNameAnschrift)
        Me.tabSeite02.Controls.Add(Me.txtTab2Beschreibung)
        Me.tabSeite02.Controls.Add(Me.lblBeschreibung)
        Me.tabSeite02.Controls.Add(Me.txtTab2Dokumentdaten)
        Me.tabSeite02.Controls.Add(Me.lblTab2Dokumentdaten)
        Me.tabSeite02.Controls.Add(Me.butTab2Abbruch)
        Me.tabSeite02.Controls.Add(Me.txtTab2Name)
        Me.tabSeite02.Controls.Add(Me.lblTab2Name)
        Me.tabSeite02.Controls.Add(Me.butTab2Bestellen)
        Me.tabSeite02.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabSeite02.Name = "tabSeite02"
        Me.tabSeite02.Size = New System.Drawing.Size(972, 609)
        '
        'chkTab2PasswortZeigen
        '
        Me.chkTab2PasswortZeigen.BackColor = System.Drawing.Color.Transparent
        Me.chkTab2PasswortZeigen.Checked = True
        Me.chkTab2PasswortZeigen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTab2PasswortZeigen.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTab2PasswortZeigen.ForeColor = System.Drawing.Color.Black
        Me.chkTab2PasswortZeigen.Location = New System.Drawing.Point(411, 515)
        Me.chkTab2PasswortZeigen.Name = "chkTab2PasswortZeigen"
        Me.chkTab2PasswortZeigen.Size = New System.Drawing.Size(177, 24)
        Me.chkTab2PasswortZeigen.TabIndex = 388
        Me.chkTab2PasswortZeigen.TabStop = False
        Me.chkTab2PasswortZeigen.Text = "Zeichen anzeigen"
        Me.chkTab2PasswortZeigen.UseVisualStyleBackColor = False
        '
        'lblTab2Passwort
        '
        Appearance6.TextHAlignAsString = "Left"
        Me.lblTab2Passwort.Appearance = Appearance6
        Me.lblTab2Passwort.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblTab2Passwort.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab2Passwort.Location = New System.Drawing.Point(5, 519)
        Me.lblTab2Passwort.Name = "lblTab2Passwort"
        Me.lblTab2Passwort.Size = New System.Drawing.Size(97, 20)
        Me.lblTab2Passwort.TabIndex = 387
        Me.lblTab2Passwort.Text = "Passwort:"
        '
        'txtTab2Passwort
        '
        Me.txtTab2Passwort.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTab2Passwort.Location = New System.Drawing.Point(108, 514)
        Me.txtTab2Passwort.Name = "txtTab2Passwort"
        Appearance7.FontData.ItalicAsString = "True"
        Appearance7.ForeColor = System.Drawing.Color.Silver
        Me.txtTab2Passwort.NullTextAppearance = Appearance7
        Me.txtTab2Passwort.Size = New System.Drawing.Size(297, 28)
        Me.txtTab2Passwort.TabIndex = 106
        '
        'txtTab2AutoBestellung
        '
        Appearance8.BackColor = System.Drawing.Color.Transparent
        Appearance8.BackColor2 = System.Drawing.Color.Transparent
        Appearance8.BorderColor = System.Drawing.Color.Transparent
        Appearance8.BorderColor2 = System.Drawing.Color.Transparent
        Appearance8.BorderColor3DBase = System.Drawing.Color.Transparent
        Me.txtTab2AutoBestellung.Appearance = Appearance8
        Me.txtTab2AutoBestellung.BackColor = System.Drawing.Color.Transparent
        Me.txtTab2AutoBestellung.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTab2AutoBestellung.Location = New System.Drawing.Point(5, 439)
        Me.txtTab2AutoBestellung.MaxLength = 0
        Me.txtTab2AutoBestellung.Multiline = True
        Me.txtTab2AutoBestellung.Name = "txtTab2AutoBestellung"
        Me.txtTab2AutoBestellung.ReadOnly = True
        Me.txtTab2AutoBestellung.Scrollbars = System.Windows.Forms.ScrollBars.Both
        Me.txtTab2AutoBestellung.Size = New System.Drawing.Size(639, 69)
        Me.txtTab2AutoBestellung.TabIndex = 105
        '
        'lblTab2AutoBestellung
        '
        Appearance9.TextHAlignAsString = "Left"
        Me.lblTab2AutoBestellung.Appearance = Appearance9
        Me.lblTab2AutoBestellung.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblTab2AutoBestellung.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab2AutoBestellung.Location = New System.Drawing.Point(5, 416)
        Me.lblTab2AutoBestellung.Name = "lblTab2AutoBestellung"
        Me.lblTab2AutoBestellung.Size = New System.Drawing.Size(203, 17)
        Me.lblTab2AutoBestellung.TabIndex = 384
        Me.lblTab2AutoBestellung.Text = "Automatische Freischaltung:"
        '
        'txtTab2Kosten
        '
        Appearance10.BackColor = System.Drawing.Color.Transparent
        Appearance10.BackColor2 = System.Drawing.Color.Transparent
        Appearance10.BorderColor = System.Drawing.Color.Transparent
        Appearance10.BorderColor2 = System.Drawing.Color.Transparent
        Appearance10.BorderColor3DBase = System.Drawing.Color.Transparent
        Me.txtTab2Kosten.Appearance = Appearance10
        Me.txtTab2Kosten.BackColor = System.Drawing.Color.Transparent
        Me.txtTab2Kosten.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTab2Kosten.Location = New System.Drawing.Point(650, 439)
        Me.txtTab2Kosten.MaxLength = 0
        Me.txtTab2Kosten.Multiline = True
        Me.txtTab2Kosten.Name = "txtTab2Kosten"
        Me.txtTab2Kosten.ReadOnly = True
        Me.txtTab2Kosten.Size = New System.Drawing.Size(306, 100)
        Me.txtTab2Kosten.TabIndex = 104
        '
        'lblTab2Kosten
        '
        Appearance11.TextHAlignAsString = "Left"
        Me.lblTab2Kosten.Appearance = Appearance11
        Me.lblTab2Kosten.AutoSize = True
        Me.lblTab2Kosten.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblTab2Kosten.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab2Kosten.Location = New System.Drawing.Point(650, 416)
        Me.lblTab2Kosten.Name = "lblTab2Kosten"
        Me.lblTab2Kosten.Size = New System.Drawing.Size(57, 17)
        Me.lblTab2Kosten.TabIndex = 382
        Me.lblTab2Kosten.Text = "Kosten:"
        '
        'txtTab2KundenNameAnschrift
        '
        Appearance12.BackColor = System.Drawing.Color.Transparent
        Appearance12.BackColor2 = System.Drawing.Color.Transparent
        Appearance12.BorderColor = System.Drawing.Color.Transparent
        Appearance12.BorderColor2 = System.Drawing.Color.Transparent
        Appearance12.BorderColor3DBase = System.Drawing.Color.Transparent
        Me.txtTab2KundenNameAnschrift.Appearance = Appearance12
        Me.txtTab2KundenNameAnschrift.BackColor = System.Drawing.Color.Transparent
        Me.txtTab2KundenNameAnschrift.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTab2KundenNameAnschrift.Location = New System.Drawing.Point(5, 268)
        Me.txtTab2KundenNameAnschrift.MaxLength = 0
        Me.txtTab2KundenNameAnschrift.Multiline = True
        Me.txtTab2KundenNameAnschrift.Name = "txtTab2KundenNameAnschrift"
        Me.txtTab2KundenNameAnschrift.ReadOnly = True
        Me.txtTab2KundenNameAnschrift.Scrollbars = System.Windows.Forms.ScrollBars.Both
        Me.txtTab2KundenNameAnschrift.Size = New System.Drawing.Size(639, 142)
        Me.txtTab2KundenNameAnschrift.TabIndex = 103
        '
        'lblTab2KundenNameAnschrift
        '
        Appearance13.TextHAlignAsString = "Left"
        Me.lblTab2KundenNameAnschrift.Appearance = Appearance13
        Me.lblTab2KundenNameAnschrift.AutoSize = True
        Me.lblTab2KundenNameAnschrift.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblTab2KundenNameAnschrift.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab2KundenNameAnschrift.Location = New System.Drawing.Point(5, 245)
        Me.lblTab2KundenNameAnschrift.Name = "lblTab2KundenNameAnschrift"
        Me.lblTab2KundenNameAnschrift.Size = New System.Drawing.Size(184, 17)
        Me.lblTab2KundenNameAnschrift.TabIndex = 380
        Me.lblTab2KundenNameAnschrift.Text = "Kunde - Rechnungsdaten:"
        '
        'txtTab2Beschreibung
        '
        Appearance14.BackColor = System.Drawing.Color.Transparent
        Appearance14.BackColor2 = System.Drawing.Color.Transparent
        Appearance14.BorderColor = System.Drawing.Color.Transparent
        Appearance14.BorderColor2 = System.Drawing.Color.Transparent
        Appearance14.BorderColor3DBase = System.Drawing.Color.Transparent
        Me.txtTab2Beschreibung.Appearance = Appearance14
        Me.txtTab2Beschreibung.BackColor = System.Drawing.Color.Transparent
        Me.txtTab2Beschreibung.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTab2Beschreibung.Location = New System.Drawing.Point(5, 80)
        Me.txtTab2Beschreibung.MaxLength = 0
        Me.txtTab2Beschreibung.Multiline = True
        Me.txtTab2Beschreibung.Name = "txtTab2Beschreibung"
        Me.txtTab2Beschreibung.ReadOnly = True
        Me.txtTab2Beschreibung.Scrollbars = System.Windows.Forms.ScrollBars.Both
        Me.txtTab2Beschreibung.Size = New System.Drawing.Size(951, 159)
        Me.txtTab2Beschreibung.TabIndex = 102
        '
        'lblBeschreibung
        '
        Appearance15.TextHAlignAsString = "Left"
        Me.lblBeschreibung.Appearance = Appearance15
        Me.lblBeschreibung.AutoSize = True
        Me.lblBeschreibung.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblBeschreibung.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeschreibung.Location = New System.Drawing.Point(5, 57)
        Me.lblBeschreibung.Name = "lblBeschreibung"
        Me.lblBeschreibung.Size = New System.Drawing.Size(104, 17)
        Me.lblBeschreibung.TabIndex = 378
        Me.lblBeschreibung.Text = "Beschreibung:"
        '
        'txtTab2Dokumentdaten
        '
        Appearance16.BackColor = System.Drawing.Color.Transparent
        Appearance16.BackColor2 = System.Drawing.Color.Transparent
        Appearance16.BorderColor = System.Drawing.Color.Transparent
        Appearance16.BorderColor2 = System.Drawing.Color.Transparent
        Appearance16.BorderColor3DBase = System.Drawing.Color.Transparent
        Me.txtTab2Dokumentdaten.Appearance = Appearance16
        Me.txtTab2Dokumentdaten.BackColor = System.Drawing.Color.Transparent
        Me.txtTab2Dokumentdaten.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTab2Dokumentdaten.Location = New System.Drawing.Point(650, 268)
        Me.txtTab2Dokumentdaten.MaxLength = 0
        Me.txtTab2Dokumentdaten.Multiline = True
        Me.txtTab2Dokumentdaten.Name = "txtTab2Dokumentdaten"
        Me.txtTab2Dokumentdaten.ReadOnly = True
        Me.txtTab2Dokumentdaten.Size = New System.Drawing.Size(306, 142)
        Me.txtTab2Dokumentdaten.TabIndex = 101
        '
        'lblTab2Dokumentdaten
        '
        Appearance17.TextHAlignAsString = "Left"
        Me.lblTab2Dokumentdaten.Appearance = Appearance17
        Me.lblTab2Dokumentdaten.AutoSize = True
        Me.lblTab2Dokumentdaten.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblTab2Dokumentdaten.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab2Dokumentdaten.Location = New System.Drawing.Point(650, 245)
        Me.lblTab2Dokumentdaten.Name = "lblTab2Dokumentdaten"
        Me.lblTab2Dokumentdaten.Size = New System.Drawing.Size(121, 17)
        Me.lblTab2Dokumentdaten.TabIndex = 376
        Me.lblTab2Dokumentdaten.Text = "Dokumentdaten:"
        '
        'butTab2Abbruch
        '
        Appearance18.FontData.Name = "Verdana"
        Appearance18.Image = My.Resources.picDelete24
        Appearance18.ImageHAlign = Infragistics.Win.HAlign.Left
        Appearance18.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance18.TextHAlignAsString = "Right"
        Appearance18.TextVAlignAsString = "Middle"
        Me.butTab2Abbruch.Appearance = Appearance18
        Me.butTab2Abbruch.BackColorInternal = System.Drawing.Color.Transparent
        Me.butTab2Abbruch.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butTab2Abbruch.ImageSize = New System.Drawing.Size(24, 24)
        Me.butTab2Abbruch.Location = New System.Drawing.Point(5, 562)
        Me.butTab2Abbruch.Name = "butTab2Abbruch"
        Me.butTab2Abbruch.ShowFocusRect = False
        Me.butTab2Abbruch.Size = New System.Drawing.Size(111, 42)
        Me.butTab2Abbruch.TabIndex = 120
        Me.butTab2Abbruch.Text = "Abbrechen"
        '
        'txtTab2Name
        '
        Appearance19.BackColor = System.Drawing.Color.Transparent
        Appearance19.BackColor2 = System.Drawing.Color.Transparent
        Appearance19.BorderColor = System.Drawing.Color.Transparent
        Appearance19.BorderColor2 = System.Drawing.Color.Transparent
        Appearance19.BorderColor3DBase = System.Drawing.Color.Transparent
        Me.txtTab2Name.Appearance = Appearance19
        Me.txtTab2Name.BackColor = System.Drawing.Color.Transparent
        Me.txtTab2Name.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTab2Name.Location = New System.Drawing.Point(5, 26)
        Me.txtTab2Name.MaxLength = 0
        Me.txtTab2Name.Name = "txtTab2Name"
        Me.txtTab2Name.ReadOnly = True
        Me.txtTab2Name.Size = New System.Drawing.Size(951, 25)
        Me.txtTab2Name.TabIndex = 100
        '
        'lblTab2Name
        '
        Appearance20.TextHAlignAsString = "Left"
        Me.lblTab2Name.Appearance = Appearance20
        Me.lblTab2Name.AutoSize = True
        Me.lblTab2Name.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblTab2Name.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab2Name.Location = New System.Drawing.Point(5, 3)
        Me.lblTab2Name.Name = "lblTab2Name"
        Me.lblTab2Name.Size = New System.Drawing.Size(119, 17)
        Me.lblTab2Name.TabIndex = 369
        Me.lblTab2Name.Text = "Dokumentname:"
        '
        'butTab2Bestellen
        '
        Appearance21.Image = resources.GetObject("Appearance21.Image")
        Appearance21.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance21.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance21.TextHAlignAsString = "Left"
        Appearance21.TextVAlignAsString = "Middle"
        Me.butTab2Bestellen.Appearance = Appearance21
        Me.butTab2Bestellen.BackColorInternal = System.Drawing.Color.Transparent
        Me.butTab2Bestellen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butTab2Bestellen.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butTab2Bestellen.ImageSize = New System.Drawing.Size(24, 24)
        Me.butTab2Bestellen.Location = New System.Drawing.Point(847, 562)
        Me.butTab2Bestellen.Name = "butTab2Bestellen"
        Me.butTab2Bestellen.ShowFocusRect = False
        Me.butTab2Bestellen.Size = New System.Drawing.Size(120, 42)
        Me.butTab2Bestellen.TabIndex = 110
        Me.butTab2Bestellen.Text = "Bestellung durchführen"
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.butTab3Update)
        Me.UltraTabPageControl1.Controls.Add(Me.lblTab3Meldung)
        Me.UltraTabPageControl1.Controls.Add(Me.butTab3Beenden)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(972, 609)
        '
        'butTab3Update
        '
        Appearance22.Image = My.Resources.picCloseWindow32
        Appearance22.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance22.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance22.TextHAlignAsString = "Left"
        Appearance22.TextVAlignAsString = "Middle"
        Me.butTab3Update.Appearance = Appearance22
        Me.butTab3Update.BackColorInternal = System.Drawing.Color.Transparent
        Me.butTab3Update.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butTab3Update.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butTab3Update.ImageSize = New System.Drawing.Size(32, 32)
        Me.butTab3Update.Location = New System.Drawing.Point(721, 562)
        Me.butTab3Update.Name = "butTab3Update"
        Me.butTab3Update.ShowFocusRect = False
        Me.butTab3Update.Size = New System.Drawing.Size(120, 42)
        Me.butTab3Update.TabIndex = 351
        Me.butTab3Update.Text = "Beenden + Update"
        '
        'lblTab3Meldung
        '
        Appearance23.TextHAlignAsString = "Left"
        Me.lblTab3Meldung.Appearance = Appearance23
        Me.lblTab3Meldung.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblTab3Meldung.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab3Meldung.Location = New System.Drawing.Point(20, 20)
        Me.lblTab3Meldung.Name = "lblTab3Meldung"
        Me.lblTab3Meldung.Size = New System.Drawing.Size(932, 522)
        Me.lblTab3Meldung.TabIndex = 349
        '
        'butTab3Beenden
        '
        Appearance24.Image = My.Resources.picCloseWindow24
        Appearance24.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance24.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance24.TextHAlignAsString = "Left"
        Appearance24.TextVAlignAsString = "Middle"
        Me.butTab3Beenden.Appearance = Appearance24
        Me.butTab3Beenden.BackColorInternal = System.Drawing.Color.Transparent
        Me.butTab3Beenden.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butTab3Beenden.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butTab3Beenden.ImageSize = New System.Drawing.Size(24, 24)
        Me.butTab3Beenden.Location = New System.Drawing.Point(847, 562)
        Me.butTab3Beenden.Name = "butTab3Beenden"
        Me.butTab3Beenden.ShowFocusRect = False
        Me.butTab3Beenden.Size = New System.Drawing.Size(120, 42)
        Me.butTab3Beenden.TabIndex = 350
        Me.butTab3Beenden.Text = "Beenden"
        '
        'tabGesamt
        '
        Appearance25.FontData.BoldAsString = "True"
        Appearance25.FontData.Name = "Verdana"
        Appearance25.FontData.SizeInPoints = 10.0!
        Appearance25.ImageHAlign = Infragistics.Win.HAlign.Left
        Appearance25.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.tabGesamt.Appearance = Appearance25
        Me.tabGesamt.Controls.Add(Me.tabSeite01)
        Me.tabGesamt.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabGesamt.Controls.Add(Me.tabSeite02)
        Me.tabGesamt.Controls.Add(Me.UltraTabPageControl1)
        Me.tabGesamt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabGesamt.ImageSize = New System.Drawing.Size(32, 32)
        Me.tabGesamt.Location = New System.Drawing.Point(8, 32)
        Me.tabGesamt.Name = "tabGesamt"
        Me.tabGesamt.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabGesamt.ShowTabListButton = Infragistics.Win.DefaultableBoolean.[False]
        Me.tabGesamt.ShowToolTips = False
        Me.tabGesamt.Size = New System.Drawing.Size(974, 660)
        Me.tabGesamt.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2007Ribbon
        Me.tabGesamt.TabCloseButtonVisibility = Infragistics.Win.UltraWinTabs.TabCloseButtonVisibility.Never
        Me.tabGesamt.TabIndex = 344
        Me.tabGesamt.TabPageMargins.Left = 0
        Appearance26.Image = My.Resources.butStep1
        UltraTab1.Appearance = Appearance26
        UltraTab1.Key = "Lizenzhinweis"
        UltraTab1.TabPage = Me.tabSeite01
        UltraTab1.Text = "Lizenzhinweis"
        Appearance27.Image = My.Resources.butStep2
        UltraTab2.Appearance = Appearance27
        UltraTab2.Key = "Angebot"
        UltraTab2.TabPage = Me.tabSeite02
        UltraTab2.Text = "Angebot"
        Appearance28.Image = My.Resources.butStep3
        UltraTab3.Appearance = Appearance28
        UltraTab3.Key = "Bestaetigung"
        UltraTab3.TabPage = Me.UltraTabPageControl1
        UltraTab3.Text = "Bestätigung"
        Me.tabGesamt.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        Me.tabGesamt.TabSize = New System.Drawing.Size(0, 50)
        Me.tabGesamt.TabsPerRow = 6
        Me.tabGesamt.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(972, 608)
        '
        '_frmMain_Toolbars_Dock_Area_Top
        '
        Me._frmMain_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMain_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(191, 219, 255)
        Me._frmMain_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmMain_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMain_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmMain_Toolbars_Dock_Area_Top.Name = "_frmMain_Toolbars_Dock_Area_Top"
        Me._frmMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(990, 32)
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
        Me._MainForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(191, 219, 255)
        Me._MainForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._MainForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Bottom.InitialResizeAreaExtent = 8
        Me._MainForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 692)
        Me._MainForm_Toolbars_Dock_Area_Bottom.Name = "_MainForm_Toolbars_Dock_Area_Bottom"
        Me._MainForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(990, 8)
        Me._MainForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_MainForm_Toolbars_Dock_Area_Left
        '
        Me._MainForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(191, 219, 255)
        Me._MainForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._MainForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Left.InitialResizeAreaExtent = 8
        Me._MainForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 32)
        Me._MainForm_Toolbars_Dock_Area_Left.Name = "_MainForm_Toolbars_Dock_Area_Left"
        Me._MainForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(8, 660)
        Me._MainForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_MainForm_Toolbars_Dock_Area_Right
        '
        Me._MainForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(191, 219, 255)
        Me._MainForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._MainForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Right.InitialResizeAreaExtent = 8
        Me._MainForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(982, 32)
        Me._MainForm_Toolbars_Dock_Area_Right.Name = "_MainForm_Toolbars_Dock_Area_Right"
        Me._MainForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(8, 660)
        Me._MainForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        'frmShop
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(990, 700)
        Me.Controls.Add(Me.tabGesamt)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Top)
        Me.Name = "frmShop"
        Me.Text = "RENBEDOR Reader - Shop"
        Me.tabSeite01.ResumeLayout(False)
        Me.tabSeite02.ResumeLayout(False)
        Me.tabSeite02.PerformLayout()
        CType(Me.txtTab2Passwort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTab2AutoBestellung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTab2Kosten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTab2KundenNameAnschrift, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTab2Beschreibung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTab2Dokumentdaten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTab2Name, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.tabGesamt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGesamt.ResumeLayout(False)
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tabGesamt As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabSeite01 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents MainUltraToolbarsManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents tabSeite02 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents butTab1Proxy As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butTab1Weiter As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblTab2Name As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents butTab2Bestellen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butTab1Abbruch As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents lblTab1Lizenzhinweis As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents butTab1RENBEDORShop As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butTab2Abbruch As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtTab2Name As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtTab2KundenNameAnschrift As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblTab2KundenNameAnschrift As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtTab2Beschreibung As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblBeschreibung As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtTab2Dokumentdaten As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblTab2Dokumentdaten As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtTab2Kosten As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblTab2Kosten As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtTab2AutoBestellung As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblTab2AutoBestellung As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblTab2Passwort As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtTab2Passwort As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkTab2PasswortZeigen As System.Windows.Forms.CheckBox
    Friend WithEvents butTab3Update As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblTab3Meldung As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents butTab3Beenden As Infragistics.Win.Misc.UltraButton
End Class
