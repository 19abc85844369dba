<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMSGBoxNoLizenz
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
    Friend WithEvents butOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lnkShop As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblNachrichten As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMSGBoxNoLizenz))
        Me.lblNachrichten = New System.Windows.Forms.Label
        Me.butOK = New Infragistics.Win.Misc.UltraButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.lnkShop = New System.Windows.Forms.LinkLabel
        Me.lnkEmail = New System.Windows.Forms.LinkLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblNachrichten
        '
        Me.lblNachrichten.BackColor = System.Drawing.Color.Transparent
        Me.lblNachrichten.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNachrichten.Location = New System.Drawing.Point(15, 99)
        Me.lblNachrichten.Name = "lblNachrichten"
        Me.lblNachrichten.Size = New System.Drawing.Size(488, 53)
        Me.lblNachrichten.TabIndex = 2
        Me.lblNachrichten.Text = "Vielen Dank für Ihr Interesse!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "Leider haben Sie für dieses Produkt noch keine Lizenz aktiviert." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "Lizenzen für folgende Publikation erhältlich:"
        '
        'butOK
        '
        Appearance1.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance1.TextHAlignAsString = "Center"
        Appearance1.TextVAlignAsString = "Middle"
        Me.butOK.Appearance = Appearance1
        Me.butOK.BackColorInternal = System.Drawing.Color.Transparent
        Me.butOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butOK.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butOK.ImageSize = New System.Drawing.Size(24, 24)
        Me.butOK.Location = New System.Drawing.Point(521, 415)
        Me.butOK.Name = "butOK"
        Me.butOK.ShowFocusRect = False
        Me.butOK.Size = New System.Drawing.Size(67, 33)
        Me.butOK.TabIndex = 363
        Me.butOK.Text = "OK"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 408)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(488, 25)
        Me.Label1.TabIndex = 364
        Me.Label1.Text = "oder wir helfen Ihnen gerne unter "
        '
        'lnkShop
        '
        Me.lnkShop.BackColor = System.Drawing.Color.Transparent
        Me.lnkShop.DisabledLinkColor = System.Drawing.Color.Black
        Me.lnkShop.Font = New System.Drawing.Font("Arial", 11.25!)
        Me.lnkShop.LinkColor = System.Drawing.Color.Black
        Me.lnkShop.Location = New System.Drawing.Point(15, 387)
        Me.lnkShop.Name = "lnkShop"
        Me.lnkShop.Size = New System.Drawing.Size(351, 20)
        Me.lnkShop.TabIndex = 365
        Me.lnkShop.TabStop = True
        Me.lnkShop.Text = "http://www.shop.example"
        '
        'lnkEmail
        '
        Me.lnkEmail.BackColor = System.Drawing.Color.Transparent
        Me.lnkEmail.DisabledLinkColor = System.Drawing.Color.Black
        Me.lnkEmail.Font = New System.Drawing.Font("Arial", 11.25!)
        Me.lnkEmail.LinkColor = System.Drawing.Color.Black
        Me.lnkEmail.Location = New System.Drawing.Point(15, 429)
        Me.lnkEmail.Name = "lnkEmail"
        Me.lnkEmail.Size = New System.Drawing.Size(351, 20)
        Me.lnkEmail.TabIndex = 366
        Me.lnkEmail.TabStop = True
        Me.lnkEmail.Text = "office@shop.example"
        Me.lnkEmail.VisitedLinkColor = System.Drawing.Color.Purple
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(15, 368)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(488, 17)
        Me.Label2.TabIndex = 367
        Me.Label2.Text = "Nähere Informationen finden Sie unter "
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(15, 153)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(488, 21)
        Me.Label3.TabIndex = 368
        Me.Label3.Text = "Richtlinien und Vorschriften für das Straßenwesen (RVS)   "
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(15, 211)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(488, 17)
        Me.Label4.TabIndex = 369
        Me.Label4.Text = "Richtlinien und Vorschriften für das Eisenbahnwesen (RVE) "
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(15, 172)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(540, 37)
        Me.Label5.TabIndex = 370
        Me.Label5.Text = "Das aktuell gehaltene Normenwerk des Verkehrs- und Straßenwesens ist einzeln oder" & _
            " im Abonnement zu beziehen. "
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(15, 228)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(578, 18)
        Me.Label6.TabIndex = 371
        Me.Label6.Text = "Diese Werke aus dem Bereich des Eisenbahnwesens sind einzeln oder im Abonnement e" & _
            "rhältlich. "
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(15, 265)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(578, 96)
        Me.Label7.TabIndex = 373
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(15, 248)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(488, 17)
        Me.Label8.TabIndex = 372
        Me.Label8.Text = "Wörterbuch Verkehrswesen"
        '
        'frmMSGBoxNoLizenz
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = Global.QuabeNor.My.Resources.Resources.picBackgroundAssistent
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(600, 460)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lnkEmail)
        Me.Controls.Add(Me.lnkShop)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.butOK)
        Me.Controls.Add(Me.lblNachrichten)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMSGBoxNoLizenz"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bitte Warten"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
End Class
