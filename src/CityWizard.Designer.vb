Partial Class CityWizard
    Inherits NETXP.Forms.Wizard

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents WelcomePage As System.Windows.Forms.TabPage
    Friend WithEvents DataPage As System.Windows.Forms.TabPage
    Friend WithEvents HelpPage As System.Windows.Forms.TabPage
    Friend WithEvents DonePage As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents XpGroupBox1 As NETXP.Controls.XPGroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents state As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents asos As System.Windows.Forms.TextBox
    Friend WithEvents displayName As System.Windows.Forms.TextBox
    Friend WithEvents locButton As NETXP.Controls.XPButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents zone As System.Windows.Forms.TextBox
    Friend WithEvents finishMsg As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cityName As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CityWizard))
        Me.WelcomePage = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.DataPage = New System.Windows.Forms.TabPage
        Me.XpGroupBox1 = New NETXP.Controls.XPGroupBox
        Me.locButton = New NETXP.Controls.XPButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.cityName = New System.Windows.Forms.TextBox
        Me.displayName = New System.Windows.Forms.TextBox
        Me.state = New System.Windows.Forms.TextBox
        Me.asos = New System.Windows.Forms.TextBox
        Me.zone = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.HelpPage = New System.Windows.Forms.TabPage
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.DonePage = New System.Windows.Forms.TabPage
        Me.finishMsg = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.WizardPages.SuspendLayout()
        Me.WelcomePage.SuspendLayout()
        Me.DataPage.SuspendLayout()
        Me.XpGroupBox1.SuspendLayout()
        Me.HelpPage.SuspendLayout()
        Me.DonePage.SuspendLayout()
        '
        'TitlePanel
        '
        Me.TitlePanel.DockPadding.All = 8
        Me.TitlePanel.Location = New System.Drawing.Point(0, 2)
        Me.TitlePanel.Name = "TitlePanel"
        '
        'ProductLogo
        '
        Me.ProductLogo.Name = "ProductLogo"
        '
        'PageTitle
        '
        Me.PageTitle.Name = "PageTitle"
        Me.PageTitle.Text = "City Wizard"
        '
        'Separator
        '
        Me.Separator.Name = "Separator"
        '
        'WizardLogo
        '
        Me.WizardLogo.Name = "WizardLogo"
        '
        'LowerPanel
        '
        Me.LowerPanel.Name = "LowerPanel"
        '
        'CancelBtn
        '
        Me.CancelBtn.Name = "CancelBtn"
        '
        'NextButton
        '
        Me.NextButton.Name = "NextButton"
        '
        'BackButton
        '
        Me.BackButton.Name = "BackButton"
        '
        'WizardPages
        '
        Me.WizardPages.Controls.Add(Me.WelcomePage)
        Me.WizardPages.Controls.Add(Me.HelpPage)
        Me.WizardPages.Controls.Add(Me.DataPage)
        Me.WizardPages.Controls.Add(Me.DonePage)
        Me.WizardPages.Name = "WizardPages"
        '
        'EtchedLine
        '
        Me.EtchedLine.Name = "EtchedLine"
        '
        'OKBtn
        '
        Me.OKBtn.Name = "OKBtn"
        '
        'WelcomePage
        '
        Me.WelcomePage.Controls.Add(Me.Label1)
        Me.WelcomePage.Location = New System.Drawing.Point(4, 22)
        Me.WelcomePage.Name = "WelcomePage"
        Me.WelcomePage.Size = New System.Drawing.Size(568, 298)
        Me.WelcomePage.TabIndex = 0
        Me.WelcomePage.Text = "Welcome"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(552, 80)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Welcome to the city wizard! This will guide you through the steps necessary to ad" & _
        "d or edit a regional or latest observations city. To get started, click next."
        '
        'DataPage
        '
        Me.DataPage.BackColor = System.Drawing.SystemColors.Control
        Me.DataPage.Controls.Add(Me.XpGroupBox1)
        Me.DataPage.Location = New System.Drawing.Point(4, 22)
        Me.DataPage.Name = "DataPage"
        Me.DataPage.Size = New System.Drawing.Size(568, 298)
        Me.DataPage.TabIndex = 1
        Me.DataPage.Text = "Data"
        '
        'XpGroupBox1
        '
        Me.XpGroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.XpGroupBox1.Controls.Add(Me.locButton)
        Me.XpGroupBox1.Controls.Add(Me.Label7)
        Me.XpGroupBox1.Controls.Add(Me.cityName)
        Me.XpGroupBox1.Controls.Add(Me.displayName)
        Me.XpGroupBox1.Controls.Add(Me.state)
        Me.XpGroupBox1.Controls.Add(Me.asos)
        Me.XpGroupBox1.Controls.Add(Me.zone)
        Me.XpGroupBox1.Controls.Add(Me.Label8)
        Me.XpGroupBox1.Controls.Add(Me.Label9)
        Me.XpGroupBox1.Controls.Add(Me.Label10)
        Me.XpGroupBox1.Controls.Add(Me.Label11)
        Me.XpGroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.XpGroupBox1.Location = New System.Drawing.Point(96, 40)
        Me.XpGroupBox1.Name = "XpGroupBox1"
        Me.XpGroupBox1.Size = New System.Drawing.Size(344, 232)
        Me.XpGroupBox1.TabIndex = 0
        Me.XpGroupBox1.TabStop = False
        Me.XpGroupBox1.Text = "City details"
        '
        'locButton
        '
        Me.locButton.Enabled = False
        Me.locButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.locButton.Image = CType(resources.GetObject("locButton.Image"), System.Drawing.Image)
        Me.locButton.Location = New System.Drawing.Point(112, 184)
        Me.locButton.Name = "locButton"
        Me.locButton.Size = New System.Drawing.Size(144, 32)
        Me.locButton.TabIndex = 2
        Me.locButton.Text = "Regional location..."
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(88, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "City name:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cityName
        '
        Me.cityName.Location = New System.Drawing.Point(192, 24)
        Me.cityName.MaxLength = 24
        Me.cityName.Name = "cityName"
        Me.cityName.TabIndex = 0
        Me.cityName.Text = ""
        '
        'displayName
        '
        Me.displayName.Enabled = False
        Me.displayName.Location = New System.Drawing.Point(192, 56)
        Me.displayName.MaxLength = 24
        Me.displayName.Name = "displayName"
        Me.displayName.TabIndex = 0
        Me.displayName.Text = ""
        '
        'state
        '
        Me.state.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.state.Enabled = False
        Me.state.Location = New System.Drawing.Point(192, 88)
        Me.state.MaxLength = 2
        Me.state.Name = "state"
        Me.state.Size = New System.Drawing.Size(40, 20)
        Me.state.TabIndex = 0
        Me.state.Text = ""
        '
        'asos
        '
        Me.asos.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.asos.Location = New System.Drawing.Point(192, 120)
        Me.asos.MaxLength = 4
        Me.asos.Name = "asos"
        Me.asos.Size = New System.Drawing.Size(56, 20)
        Me.asos.TabIndex = 0
        Me.asos.Text = ""
        '
        'zone
        '
        Me.zone.Enabled = False
        Me.zone.Location = New System.Drawing.Point(192, 152)
        Me.zone.MaxLength = 3
        Me.zone.Name = "zone"
        Me.zone.Size = New System.Drawing.Size(48, 20)
        Me.zone.TabIndex = 0
        Me.zone.Text = ""
        '
        'Label8
        '
        Me.Label8.Enabled = False
        Me.Label8.Location = New System.Drawing.Point(48, 56)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(136, 23)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Display name (optional):"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.Enabled = False
        Me.Label9.Location = New System.Drawing.Point(8, 88)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(176, 23)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "State (two character postal code):"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 120)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(176, 23)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "ASOS ID:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.Enabled = False
        Me.Label11.Location = New System.Drawing.Point(8, 152)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(176, 23)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Zone number:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'HelpPage
        '
        Me.HelpPage.Controls.Add(Me.Label5)
        Me.HelpPage.Controls.Add(Me.Label3)
        Me.HelpPage.Controls.Add(Me.Label2)
        Me.HelpPage.Controls.Add(Me.Label4)
        Me.HelpPage.Controls.Add(Me.Label6)
        Me.HelpPage.Location = New System.Drawing.Point(4, 22)
        Me.HelpPage.Name = "HelpPage"
        Me.HelpPage.Size = New System.Drawing.Size(568, 298)
        Me.HelpPage.TabIndex = 2
        Me.HelpPage.Text = "Help"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 160)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(552, 40)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Display name (optional): If you don't want to use the proper city name, you can p" & _
        "ut the name you wish in this field. Good for those cases where the entire city's" & _
        " name wouldn't fit or it would run into another city on the regional map."
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(552, 40)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "ASOS ID: This is necessary to obtain the current weather conditions at a location" & _
        ". It is REQUIRED for all cities. It is an alphanumeric string that is 4 characte" & _
        "rs long."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(552, 32)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Since this portion of the emulator setup is what gives the most users trouble, mu" & _
        "ch effort has been put into making it as painless as possible. Here are some def" & _
        "initions of what's required."
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(552, 32)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Zone number. This is required for regional cities in order to get the weather for" & _
        " the regional forecast. It is 3 digits long."
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 216)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(552, 32)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "State: This is required for regional cities in order to get the correct zone fore" & _
        "cast, and also to get the astronomical information for the city. It is the 2 cha" & _
        "racter postal code."
        '
        'DonePage
        '
        Me.DonePage.BackColor = System.Drawing.SystemColors.Control
        Me.DonePage.Controls.Add(Me.finishMsg)
        Me.DonePage.Controls.Add(Me.Label12)
        Me.DonePage.Controls.Add(Me.Label13)
        Me.DonePage.Location = New System.Drawing.Point(4, 22)
        Me.DonePage.Name = "DonePage"
        Me.DonePage.Size = New System.Drawing.Size(568, 298)
        Me.DonePage.TabIndex = 3
        Me.DonePage.Text = "Done"
        '
        'finishMsg
        '
        Me.finishMsg.Location = New System.Drawing.Point(16, 80)
        Me.finishMsg.Name = "finishMsg"
        Me.finishMsg.Size = New System.Drawing.Size(528, 40)
        Me.finishMsg.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 25.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(16, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(176, 48)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "All done!"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(16, 152)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(528, 24)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Remember, these settings will not be stored into your configuration until you suc" & _
        "cessfully validate them."
        '
        'CityWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(576, 422)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "CityWizard"
        Me.Controls.SetChildIndex(Me.TitlePanel, 0)
        Me.Controls.SetChildIndex(Me.LowerPanel, 0)
        Me.Controls.SetChildIndex(Me.EtchedLine, 0)
        Me.Controls.SetChildIndex(Me.WizardPages, 0)
        Me.WizardPages.ResumeLayout(False)
        Me.WelcomePage.ResumeLayout(False)
        Me.DataPage.ResumeLayout(False)
        Me.XpGroupBox1.ResumeLayout(False)
        Me.HelpPage.ResumeLayout(False)
        Me.DonePage.ResumeLayout(False)

    End Sub

#End Region

End Class
