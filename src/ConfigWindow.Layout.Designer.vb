Partial Public Class ConfigWindow
    Inherits WS4000.ThreadMarshalForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ConfigWindow))
        Me.segDuration = New System.Windows.Forms.TextBox
        Me.duration = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.newP = New System.Windows.Forms.Button
        Me.setSegTime = New System.Windows.Forms.Button
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.profileList = New System.Windows.Forms.ComboBox
        Me.notBox = New System.Windows.Forms.ListBox
        Me.segBox = New System.Windows.Forms.ListBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.pMoveDown = New System.Windows.Forms.Button
        Me.pMoveUp = New System.Windows.Forms.Button
        Me.delP = New System.Windows.Forms.Button
        Me.saveP = New System.Windows.Forms.Button
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.saveSong = New System.Windows.Forms.Button
        Me.songProfile = New System.Windows.Forms.ComboBox
        Me.songList = New System.Windows.Forms.ListBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.seasonList = New System.Windows.Forms.ComboBox
        Me.remSong = New System.Windows.Forms.Button
        Me.addSong = New System.Windows.Forms.Button
        Me.travelCities = New System.Windows.Forms.ListBox
        Me.tSave = New System.Windows.Forms.Button
        Me.tName = New System.Windows.Forms.TextBox
        Me.tState = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.tZone = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.rSave = New System.Windows.Forms.Button
        Me.radarChoose = New System.Windows.Forms.Button
        Me.Label45 = New System.Windows.Forms.Label
        Me.radarPreview = New System.Windows.Forms.PictureBox
        Me.radarValidate = New System.Windows.Forms.Button
        Me.Label44 = New System.Windows.Forms.Label
        Me.radarCode = New System.Windows.Forms.TextBox
        Me.two = New System.Windows.Forms.Label
        Me.three = New System.Windows.Forms.Label
        Me.four = New System.Windows.Forms.Label
        Me.newCityR = New System.Windows.Forms.Button
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.delRCity = New System.Windows.Forms.Button
        Me.regionalLB = New System.Windows.Forms.ListBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.regionList = New System.Windows.Forms.ComboBox
        Me.rChoose = New System.Windows.Forms.Button
        Me.ObsCities = New System.Windows.Forms.ListBox
        Me.BtnDelCity = New System.Windows.Forms.Button
        Me.BtnAddCity = New System.Windows.Forms.Button
        Me.btnMoveUp = New System.Windows.Forms.Button
        Me.btnMoveDown = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.ExtTitle = New System.Windows.Forms.TextBox
        Me.Zone = New System.Windows.Forms.TextBox
        Me.State = New System.Windows.Forms.TextBox
        Me.HomeTown = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.StatusBar = New System.Windows.Forms.StatusBar
        Me.WeatherIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.statusBarCleanup = New System.Windows.Forms.Timer(Me.components)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.LocalLink = New NETXP.Controls.TaskPane.XPLink
        Me.runEmu = New NETXP.Controls.TaskPane.XPLink
        Me.saveCfgLink = New NETXP.Controls.TaskPane.XPLink
        Me.RegionalLink = New NETXP.Controls.TaskPane.XPLink
        Me.radarLink = New NETXP.Controls.TaskPane.XPLink
        Me.TravelLink = New NETXP.Controls.TaskPane.XPLink
        Me.advTimeCheck = New NETXP.Controls.XPCheckBox
        Me.moreAccuracy = New NETXP.Controls.XPCheckBox
        Me.travelTiming = New System.Windows.Forms.TrackBar
        Me.loopingCB = New NETXP.Controls.XPCheckBox
        Me.btnLogo = New System.Windows.Forms.Button
        Me.startupRunCB = New NETXP.Controls.XPCheckBox
        Me.btnLogoClr = New System.Windows.Forms.Button
        Me.EHtip = New System.Windows.Forms.ToolTip(Me.components)
        Me.EH = New NETXP.Controls.XPCheckBox
        Me.TaskPane = New NETXP.Controls.TaskPane.XPTaskPane
        Me.XpTaskPaneGroup3 = New NETXP.Controls.TaskPane.XPTaskPaneGroup
        Me.playlistLink = New NETXP.Controls.TaskPane.XPLink
        Me.flavorLink = New NETXP.Controls.TaskPane.XPLink
        Me.behaviorLink = New NETXP.Controls.TaskPane.XPLink
        Me.XpLink1 = New NETXP.Controls.TaskPane.XPLink
        Me.XpLink2 = New NETXP.Controls.TaskPane.XPLink
        Me.XpTaskPaneGroup1 = New NETXP.Controls.TaskPane.XPTaskPaneGroup
        Me.XpTaskPaneGroup2 = New NETXP.Controls.TaskPane.XPTaskPaneGroup
        Me.valLocalLink = New NETXP.Controls.TaskPane.XPLink
        Me.valRegionalLink = New NETXP.Controls.TaskPane.XPLink
        Me.valTravelLink = New NETXP.Controls.TaskPane.XPLink
        Me.LocalPanel = New NETXP.Controls.SkinnedPanel
        Me.ObsBox = New NETXP.Controls.XPGroupBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.obsCityEdit = New System.Windows.Forms.Button
        Me.LocalBox = New NETXP.Controls.XPGroupBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.XpGroupBox2 = New NETXP.Controls.XPGroupBox
        Me.cc_BCity = New WS4000.CC_City
        Me.cc_PCity = New WS4000.CC_City
        Me.radioPC = New System.Windows.Forms.RadioButton
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.radioBC = New System.Windows.Forms.RadioButton
        Me.notifyBalloon = New NETXP.Components.NotifyIconEx
        Me.RegionalPanel = New NETXP.Controls.SkinnedPanel
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.regBox = New NETXP.Controls.XPGroupBox
        Me.editCityR = New System.Windows.Forms.Button
        Me.XpGroupBox1 = New NETXP.Controls.XPGroupBox
        Me.BehaviorPanel = New NETXP.Controls.SkinnedPanel
        Me.XpGroupBox6 = New NETXP.Controls.XPGroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.XpGroupBox5 = New NETXP.Controls.XPGroupBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.StartupPanel = New NETXP.Controls.SkinnedPanel
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.RadarPanel = New NETXP.Controls.SkinnedPanel
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.rSaveBox = New NETXP.Controls.XPGroupBox
        Me.rChooseBox = New NETXP.Controls.XPGroupBox
        Me.previewBox = New NETXP.Controls.XPGroupBox
        Me.XpGroupBox3 = New NETXP.Controls.XPGroupBox
        Me.TravelPanel = New NETXP.Controls.SkinnedPanel
        Me.tcMoveDown = New System.Windows.Forms.Button
        Me.timeBox = New NETXP.Controls.XPGroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.timeValue = New System.Windows.Forms.Label
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.selCityBox = New NETXP.Controls.XPGroupBox
        Me.tcMoveUp = New System.Windows.Forms.Button
        Me.PlaylistPanel = New NETXP.Controls.SkinnedPanel
        Me.noMusic = New NETXP.Controls.XPCheckBox
        Me.seasonGrp = New NETXP.Controls.XPGroupBox
        Me.sProfileBox = New NETXP.Controls.XPGroupBox
        Me.btnPreview = New System.Windows.Forms.Button
        Me.FlavorsPanel = New NETXP.Controls.SkinnedPanel
        Me.XpGroupBox4 = New NETXP.Controls.XPGroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.renF = New System.Windows.Forms.Button
        Me.WarnPanel = New NETXP.Controls.SkinnedPanel
        Me.enableWarn = New NETXP.Controls.XPCheckBox
        CType(Me.travelTiming, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TaskPane.SuspendLayout()
        Me.XpTaskPaneGroup3.SuspendLayout()
        Me.XpTaskPaneGroup1.SuspendLayout()
        Me.XpTaskPaneGroup2.SuspendLayout()
        Me.LocalPanel.SuspendLayout()
        Me.ObsBox.SuspendLayout()
        Me.LocalBox.SuspendLayout()
        Me.XpGroupBox2.SuspendLayout()
        Me.RegionalPanel.SuspendLayout()
        Me.regBox.SuspendLayout()
        Me.XpGroupBox1.SuspendLayout()
        Me.BehaviorPanel.SuspendLayout()
        Me.XpGroupBox6.SuspendLayout()
        Me.XpGroupBox5.SuspendLayout()
        Me.StartupPanel.SuspendLayout()
        Me.RadarPanel.SuspendLayout()
        Me.rSaveBox.SuspendLayout()
        Me.rChooseBox.SuspendLayout()
        Me.previewBox.SuspendLayout()
        Me.XpGroupBox3.SuspendLayout()
        Me.TravelPanel.SuspendLayout()
        Me.timeBox.SuspendLayout()
        Me.selCityBox.SuspendLayout()
        Me.PlaylistPanel.SuspendLayout()
        Me.seasonGrp.SuspendLayout()
        Me.sProfileBox.SuspendLayout()
        Me.FlavorsPanel.SuspendLayout()
        Me.XpGroupBox4.SuspendLayout()
        Me.WarnPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'segDuration
        '
        Me.segDuration.Enabled = False
        Me.segDuration.Location = New System.Drawing.Point(192, 384)
        Me.segDuration.MaxLength = 5
        Me.segDuration.Name = "segDuration"
        Me.segDuration.Size = New System.Drawing.Size(48, 20)
        Me.segDuration.TabIndex = 12
        Me.segDuration.Text = ""
        '
        'duration
        '
        Me.duration.Location = New System.Drawing.Point(16, 184)
        Me.duration.Name = "duration"
        Me.duration.Size = New System.Drawing.Size(200, 23)
        Me.duration.TabIndex = 11
        Me.duration.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(8, 168)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(208, 16)
        Me.Label38.TabIndex = 10
        Me.Label38.Text = "Total duration of this flavor:"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'newP
        '
        Me.newP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.newP.Location = New System.Drawing.Point(240, 64)
        Me.newP.Name = "newP"
        Me.newP.Size = New System.Drawing.Size(104, 23)
        Me.newP.TabIndex = 9
        Me.newP.Text = "New flavor..."
        Me.ToolTips.SetToolTip(Me.newP, "Click here to create a new profile.")
        '
        'setSegTime
        '
        Me.setSegTime.Enabled = False
        Me.setSegTime.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.setSegTime.Location = New System.Drawing.Point(280, 384)
        Me.setSegTime.Name = "setSegTime"
        Me.setSegTime.Size = New System.Drawing.Size(64, 23)
        Me.setSegTime.TabIndex = 7
        Me.setSegTime.Text = "Set time"
        Me.ToolTips.SetToolTip(Me.setSegTime, "This will set the duration for the selected segment")
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(32, 224)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(96, 24)
        Me.Label36.TabIndex = 6
        Me.Label36.Text = "Segments NOT in Local Forecast"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(16, 24)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(360, 32)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "Local Forecast flavors can be setup here. Choose from a list of predefined flavor" & _
            "s, or create your own."
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(16, 80)
        Me.Label35.Name = "Label35"
        Me.Label35.TabIndex = 3
        Me.Label35.Text = "Choose a flavor:"
        '
        'profileList
        '
        Me.profileList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.profileList.Location = New System.Drawing.Point(16, 104)
        Me.profileList.Name = "profileList"
        Me.profileList.Size = New System.Drawing.Size(200, 21)
        Me.profileList.Sorted = True
        Me.profileList.TabIndex = 1
        Me.ToolTips.SetToolTip(Me.profileList, "Select a profile here.")
        '
        'notBox
        '
        Me.notBox.Location = New System.Drawing.Point(16, 256)
        Me.notBox.Name = "notBox"
        Me.notBox.ScrollAlwaysVisible = True
        Me.notBox.Size = New System.Drawing.Size(152, 82)
        Me.notBox.TabIndex = 5
        Me.ToolTips.SetToolTip(Me.notBox, "These are the segments that will NOT appear in the local forecast. Double click o" & _
                "n a segment to move it between boxes.")
        '
        'segBox
        '
        Me.segBox.Location = New System.Drawing.Point(192, 256)
        Me.segBox.Name = "segBox"
        Me.segBox.ScrollAlwaysVisible = True
        Me.segBox.Size = New System.Drawing.Size(152, 82)
        Me.segBox.TabIndex = 5
        Me.ToolTips.SetToolTip(Me.segBox, "These segments WILL appear in the local forecast in the order they appear here. D" & _
                "ouble click on a segment to move it between boxes.")
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(32, 384)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(152, 16)
        Me.Label37.TabIndex = 6
        Me.Label37.Text = "Selected segment's duration:"
        '
        'pMoveDown
        '
        Me.pMoveDown.Enabled = False
        Me.pMoveDown.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pMoveDown.Location = New System.Drawing.Point(224, 344)
        Me.pMoveDown.Name = "pMoveDown"
        Me.pMoveDown.Size = New System.Drawing.Size(80, 23)
        Me.pMoveDown.TabIndex = 7
        Me.pMoveDown.Text = "Move down"
        Me.ToolTips.SetToolTip(Me.pMoveDown, "Moves the selected segment down one space.")
        '
        'pMoveUp
        '
        Me.pMoveUp.Enabled = False
        Me.pMoveUp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pMoveUp.Location = New System.Drawing.Point(224, 232)
        Me.pMoveUp.Name = "pMoveUp"
        Me.pMoveUp.Size = New System.Drawing.Size(80, 23)
        Me.pMoveUp.TabIndex = 7
        Me.pMoveUp.Text = "Move up"
        Me.ToolTips.SetToolTip(Me.pMoveUp, "Moves the selected segment up one space.")
        '
        'delP
        '
        Me.delP.Enabled = False
        Me.delP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.delP.Location = New System.Drawing.Point(240, 128)
        Me.delP.Name = "delP"
        Me.delP.Size = New System.Drawing.Size(104, 23)
        Me.delP.TabIndex = 9
        Me.delP.Text = "Delete flavor"
        '
        'saveP
        '
        Me.saveP.Enabled = False
        Me.saveP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.saveP.Location = New System.Drawing.Point(232, 160)
        Me.saveP.Name = "saveP"
        Me.saveP.Size = New System.Drawing.Size(120, 23)
        Me.saveP.TabIndex = 7
        Me.saveP.Text = "Save changes to flavor"
        Me.ToolTips.SetToolTip(Me.saveP, "Pushing this button will save all changes you have made to the current profile.")
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(88, 408)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(200, 16)
        Me.LinkLabel1.TabIndex = 5
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.weather-emulator.example"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(56, 392)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(280, 16)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "For feedback and support for this program, please visit:"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(48, 288)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(304, 16)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Alex Doe (graphics help on old version)"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(32, 216)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(344, 16)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Sam Rivera (Senior Developer)"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(16, 240)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(376, 16)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Jordan Lee (Graphics Developer)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(16, 264)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(376, 16)
        Me.Label46.TabIndex = 2
        Me.Label46.Text = " Casey Morgan (CC/Extended forecast weather icons)"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(8, 344)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(368, 32)
        Me.Label47.TabIndex = 3
        Me.Label47.Text = "Beta testers: skywatcher, stormfan, Cloud Deck, WX2121, radarbuff, forecastfan.ex" & _
            "ample"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'saveSong
        '
        Me.saveSong.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.saveSong.Location = New System.Drawing.Point(272, 48)
        Me.saveSong.Name = "saveSong"
        Me.saveSong.Size = New System.Drawing.Size(64, 23)
        Me.saveSong.TabIndex = 2
        Me.saveSong.Text = "Save"
        Me.ToolTips.SetToolTip(Me.saveSong, "This will save the profile changes to the selected song. ")
        '
        'songProfile
        '
        Me.songProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.songProfile.Location = New System.Drawing.Point(104, 48)
        Me.songProfile.Name = "songProfile"
        Me.songProfile.Size = New System.Drawing.Size(128, 21)
        Me.songProfile.Sorted = True
        Me.songProfile.TabIndex = 1
        Me.ToolTips.SetToolTip(Me.songProfile, "All songs normally use the default local forecast profile. Click here if you want" & _
                " to use a different profile for the currently selected song.")
        '
        'songList
        '
        Me.songList.HorizontalScrollbar = True
        Me.songList.Location = New System.Drawing.Point(8, 104)
        Me.songList.Name = "songList"
        Me.songList.ScrollAlwaysVisible = True
        Me.songList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.songList.Size = New System.Drawing.Size(368, 147)
        Me.songList.Sorted = True
        Me.songList.TabIndex = 5
        Me.ToolTips.SetToolTip(Me.songList, "These are the songs that the currently selected season has. Song order is chosen " & _
                "randomly by the emulator, and does NOT reflect the order songs are listed in thi" & _
                "s box.")
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(8, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(336, 24)
        Me.Label33.TabIndex = 4
        Me.Label33.Text = "Which local forecast flavor should this song use?"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(16, 24)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(112, 23)
        Me.Label32.TabIndex = 3
        Me.Label32.Text = "Choose a season:"
        '
        'seasonList
        '
        Me.seasonList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.seasonList.Items.AddRange(New Object() {"Winter", "Spring", "Summer", "Fall", "Christmas"})
        Me.seasonList.Location = New System.Drawing.Point(16, 48)
        Me.seasonList.Name = "seasonList"
        Me.seasonList.Size = New System.Drawing.Size(121, 21)
        Me.seasonList.TabIndex = 1
        Me.ToolTips.SetToolTip(Me.seasonList, "Click here to choose a season.")
        '
        'remSong
        '
        Me.remSong.Enabled = False
        Me.remSong.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.remSong.Location = New System.Drawing.Point(264, 72)
        Me.remSong.Name = "remSong"
        Me.remSong.Size = New System.Drawing.Size(88, 23)
        Me.remSong.TabIndex = 2
        Me.remSong.Text = "Remove song"
        Me.ToolTips.SetToolTip(Me.remSong, "This will remove the selected song from the currently selected season.")
        '
        'addSong
        '
        Me.addSong.Enabled = False
        Me.addSong.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.addSong.Location = New System.Drawing.Point(144, 72)
        Me.addSong.Name = "addSong"
        Me.addSong.Size = New System.Drawing.Size(88, 23)
        Me.addSong.TabIndex = 2
        Me.addSong.Text = "Add song..."
        Me.ToolTips.SetToolTip(Me.addSong, "Opens a file dialog so you can add a song to the selected season's list.")
        '
        'travelCities
        '
        Me.travelCities.Location = New System.Drawing.Point(8, 72)
        Me.travelCities.Name = "travelCities"
        Me.travelCities.Size = New System.Drawing.Size(168, 251)
        Me.travelCities.TabIndex = 1
        '
        'tSave
        '
        Me.tSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tSave.Location = New System.Drawing.Point(64, 120)
        Me.tSave.Name = "tSave"
        Me.tSave.Size = New System.Drawing.Size(64, 23)
        Me.tSave.TabIndex = 2
        Me.tSave.Text = "Save"
        Me.ToolTips.SetToolTip(Me.tSave, "Saves the changes to this Travel City")
        '
        'tName
        '
        Me.tName.Location = New System.Drawing.Point(80, 24)
        Me.tName.MaxLength = 25
        Me.tName.Name = "tName"
        Me.tName.Size = New System.Drawing.Size(104, 20)
        Me.tName.TabIndex = 0
        Me.tName.Text = ""
        Me.ToolTips.SetToolTip(Me.tName, "The city's name")
        '
        'tState
        '
        Me.tState.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.tState.Location = New System.Drawing.Point(80, 56)
        Me.tState.MaxLength = 2
        Me.tState.Name = "tState"
        Me.tState.Size = New System.Drawing.Size(32, 20)
        Me.tState.TabIndex = 0
        Me.tState.Text = ""
        Me.ToolTips.SetToolTip(Me.tState, "The two letter postal code for the state in which the city is in.")
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 56)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(56, 23)
        Me.Label27.TabIndex = 1
        Me.Label27.Text = "State"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(8, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(56, 23)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "Name"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tZone
        '
        Me.tZone.Location = New System.Drawing.Point(80, 88)
        Me.tZone.MaxLength = 3
        Me.tZone.Name = "tZone"
        Me.tZone.Size = New System.Drawing.Size(40, 20)
        Me.tZone.TabIndex = 0
        Me.tZone.Text = ""
        Me.ToolTips.SetToolTip(Me.tZone, "The three letter National Weather Service zone code in which the city is located." & _
                "")
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(8, 88)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(56, 23)
        Me.Label29.TabIndex = 1
        Me.Label29.Text = "Zone #"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'rSave
        '
        Me.rSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rSave.Location = New System.Drawing.Point(8, 16)
        Me.rSave.Name = "rSave"
        Me.rSave.Size = New System.Drawing.Size(120, 23)
        Me.rSave.TabIndex = 2
        Me.rSave.Text = "Save radar changes"
        Me.ToolTips.SetToolTip(Me.rSave, "This will write the radar changes to the configuration stored in memory. This con" & _
                "figuration is NOT saved to disk until you press the write config changes to disk" & _
                " button.")
        '
        'radarChoose
        '
        Me.radarChoose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radarChoose.Location = New System.Drawing.Point(8, 16)
        Me.radarChoose.Name = "radarChoose"
        Me.radarChoose.Size = New System.Drawing.Size(120, 23)
        Me.radarChoose.TabIndex = 2
        Me.radarChoose.Text = "Choose area..."
        Me.ToolTips.SetToolTip(Me.radarChoose, "Opens a window with the radar map and a rectangular region, where you can choose " & _
                "the local area that will be displayed.")
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Comic Sans MS", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.ForeColor = System.Drawing.Color.Red
        Me.Label45.Location = New System.Drawing.Point(200, 40)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(32, 32)
        Me.Label45.TabIndex = 3
        Me.Label45.Text = "1"
        '
        'radarPreview
        '
        Me.radarPreview.Location = New System.Drawing.Point(8, 16)
        Me.radarPreview.Name = "radarPreview"
        Me.radarPreview.Size = New System.Drawing.Size(336, 280)
        Me.radarPreview.TabIndex = 0
        Me.radarPreview.TabStop = False
        Me.ToolTips.SetToolTip(Me.radarPreview, "This is a preview of what the entire radar map looks like for the code you typed " & _
                "in.")
        '
        'radarValidate
        '
        Me.radarValidate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radarValidate.Location = New System.Drawing.Point(8, 56)
        Me.radarValidate.Name = "radarValidate"
        Me.radarValidate.Size = New System.Drawing.Size(112, 23)
        Me.radarValidate.TabIndex = 2
        Me.radarValidate.Text = "Validate code..."
        Me.ToolTips.SetToolTip(Me.radarValidate, "Attempts to download and display the radar from the NWS server based on the code y" & _
                "ou input")
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(8, 24)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(40, 23)
        Me.Label44.TabIndex = 1
        Me.Label44.Text = "Code:"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'radarCode
        '
        Me.radarCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.radarCode.Location = New System.Drawing.Point(64, 24)
        Me.radarCode.MaxLength = 4
        Me.radarCode.Name = "radarCode"
        Me.radarCode.Size = New System.Drawing.Size(64, 20)
        Me.radarCode.TabIndex = 0
        Me.radarCode.Text = ""
        Me.ToolTips.SetToolTip(Me.radarCode, "Input the 4 character radar code here")
        '
        'two
        '
        Me.two.Enabled = False
        Me.two.Font = New System.Drawing.Font("Comic Sans MS", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.two.ForeColor = System.Drawing.Color.Red
        Me.two.Location = New System.Drawing.Point(8, 264)
        Me.two.Name = "two"
        Me.two.Size = New System.Drawing.Size(32, 32)
        Me.two.TabIndex = 3
        Me.two.Text = "2"
        '
        'three
        '
        Me.three.Enabled = False
        Me.three.Font = New System.Drawing.Font("Comic Sans MS", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.three.ForeColor = System.Drawing.Color.Red
        Me.three.Location = New System.Drawing.Point(16, 480)
        Me.three.Name = "three"
        Me.three.Size = New System.Drawing.Size(32, 32)
        Me.three.TabIndex = 3
        Me.three.Text = "3"
        '
        'four
        '
        Me.four.Enabled = False
        Me.four.Font = New System.Drawing.Font("Comic Sans MS", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.four.ForeColor = System.Drawing.Color.Red
        Me.four.Location = New System.Drawing.Point(208, 480)
        Me.four.Name = "four"
        Me.four.Size = New System.Drawing.Size(32, 32)
        Me.four.TabIndex = 3
        Me.four.Text = "4"
        '
        'newCityR
        '
        Me.newCityR.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.newCityR.Location = New System.Drawing.Point(120, 48)
        Me.newCityR.Name = "newCityR"
        Me.newCityR.Size = New System.Drawing.Size(72, 24)
        Me.newCityR.TabIndex = 2
        Me.newCityR.Text = "New city..."
        Me.ToolTips.SetToolTip(Me.newCityR, "Adds/changes this regional city.")
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(384, 96)
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'delRCity
        '
        Me.delRCity.Enabled = False
        Me.delRCity.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.delRCity.Location = New System.Drawing.Point(120, 128)
        Me.delRCity.Name = "delRCity"
        Me.delRCity.TabIndex = 3
        Me.delRCity.Text = "Delete city"
        Me.ToolTips.SetToolTip(Me.delRCity, "Deletes the currently selected city.")
        '
        'regionalLB
        '
        Me.regionalLB.Location = New System.Drawing.Point(8, 24)
        Me.regionalLB.Name = "regionalLB"
        Me.regionalLB.Size = New System.Drawing.Size(96, 160)
        Me.regionalLB.TabIndex = 2
        Me.ToolTips.SetToolTip(Me.regionalLB, "The collection of regional cities that the emulator shows during the Regional Obs" & _
                "ervations and Regional Forecast segments.")
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(16, 88)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(280, 48)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "Click the button below to open the regional map and select your local area."
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(80, 24)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(144, 16)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Select the area you live in:"
        '
        'regionList
        '
        Me.regionList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.regionList.Items.AddRange(New Object() {"Northeast", "Mid Atlantic", "Southeast", "Midwest", "Northern Plains", "Texas/Southern Plains", "Northwest", "Intermountain/West Coast", "Southwest", "Caribbean", "Hawaii"})
        Me.regionList.Location = New System.Drawing.Point(80, 48)
        Me.regionList.Name = "regionList"
        Me.regionList.Size = New System.Drawing.Size(160, 21)
        Me.regionList.TabIndex = 2
        Me.ToolTips.SetToolTip(Me.regionList, "A list of regions in the continental US.")
        '
        'rChoose
        '
        Me.rChoose.Enabled = False
        Me.rChoose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rChoose.Location = New System.Drawing.Point(104, 152)
        Me.rChoose.Name = "rChoose"
        Me.rChoose.Size = New System.Drawing.Size(96, 23)
        Me.rChoose.TabIndex = 1
        Me.rChoose.Text = "Choose area..."
        Me.ToolTips.SetToolTip(Me.rChoose, "Allows you to choose your local region from the map selected above.")
        '
        'ObsCities
        '
        Me.ObsCities.Location = New System.Drawing.Point(16, 56)
        Me.ObsCities.Name = "ObsCities"
        Me.ObsCities.Size = New System.Drawing.Size(112, 108)
        Me.ObsCities.TabIndex = 8
        Me.ToolTips.SetToolTip(Me.ObsCities, "The collection of cities in the Latest Observations segment of the Local Forecast" & _
                ".")
        '
        'BtnDelCity
        '
        Me.BtnDelCity.Enabled = False
        Me.BtnDelCity.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnDelCity.Location = New System.Drawing.Point(152, 168)
        Me.BtnDelCity.Name = "BtnDelCity"
        Me.BtnDelCity.TabIndex = 7
        Me.BtnDelCity.Text = "Delete city"
        Me.ToolTips.SetToolTip(Me.BtnDelCity, "Deletes the selected observation city.")
        '
        'BtnAddCity
        '
        Me.BtnAddCity.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnAddCity.Location = New System.Drawing.Point(152, 104)
        Me.BtnAddCity.Name = "BtnAddCity"
        Me.BtnAddCity.TabIndex = 2
        Me.BtnAddCity.Text = "Add city..."
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Enabled = False
        Me.btnMoveUp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnMoveUp.Location = New System.Drawing.Point(32, 24)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.TabIndex = 5
        Me.btnMoveUp.Text = "Move up"
        Me.ToolTips.SetToolTip(Me.btnMoveUp, "Moves the currently selected observation city up one space.")
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Enabled = False
        Me.btnMoveDown.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnMoveDown.Location = New System.Drawing.Point(32, 168)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.TabIndex = 3
        Me.btnMoveDown.Text = "Move down"
        Me.ToolTips.SetToolTip(Me.btnMoveDown, "Moves the currently selected observation city down one space.")
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(136, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(240, 64)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "These are the cities that will appear in the ""Latest Observations"" screen. There " & _
            "have to be exactly 7 cities here. The order the cities appear in the list is the" & _
            " order they will show up on the screen."
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(128, 120)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(128, 23)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Extended Forecast title"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ExtTitle
        '
        Me.ExtTitle.Location = New System.Drawing.Point(264, 120)
        Me.ExtTitle.MaxLength = 18
        Me.ExtTitle.Name = "ExtTitle"
        Me.ExtTitle.TabIndex = 8
        Me.ExtTitle.Text = ""
        Me.ToolTips.SetToolTip(Me.ExtTitle, "The white text you want to show up above the ""Extended Forecast"" title on the Ex" & _
                "tended Forecast segment of the Local Forecast.")
        '
        'Zone
        '
        Me.Zone.Location = New System.Drawing.Point(264, 88)
        Me.Zone.MaxLength = 3
        Me.Zone.Name = "Zone"
        Me.Zone.Size = New System.Drawing.Size(48, 20)
        Me.Zone.TabIndex = 7
        Me.Zone.Text = ""
        Me.ToolTips.SetToolTip(Me.Zone, "The 3 digit National Weather Service zone code in which you are located in.")
        '
        'State
        '
        Me.State.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.State.Location = New System.Drawing.Point(264, 56)
        Me.State.MaxLength = 2
        Me.State.Name = "State"
        Me.State.Size = New System.Drawing.Size(40, 20)
        Me.State.TabIndex = 6
        Me.State.Text = ""
        Me.ToolTips.SetToolTip(Me.State, "The two letter postal code for your state.")
        '
        'HomeTown
        '
        Me.HomeTown.Location = New System.Drawing.Point(264, 24)
        Me.HomeTown.MaxLength = 32
        Me.HomeTown.Name = "HomeTown"
        Me.HomeTown.TabIndex = 5
        Me.HomeTown.Text = ""
        Me.ToolTips.SetToolTip(Me.HomeTown, "The name of your hometown.")
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(128, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 23)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Your NWS Zone #"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(128, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 23)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Your state"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(128, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 23)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Your home town"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StatusBar
        '
        Me.StatusBar.Location = New System.Drawing.Point(0, 546)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(602, 22)
        Me.StatusBar.TabIndex = 2
        '
        'WeatherIcons
        '
        Me.WeatherIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.WeatherIcons.ImageSize = New System.Drawing.Size(52, 52)
        Me.WeatherIcons.ImageStream = CType(resources.GetObject("WeatherIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.WeatherIcons.TransparentColor = System.Drawing.Color.Lime
        '
        'statusBarCleanup
        '
        Me.statusBarCleanup.Interval = 2500
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(424, 550)
        Me.ProgressBar1.Maximum = 20
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(160, 16)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 6
        Me.ProgressBar1.Visible = False
        '
        'ToolTips
        '
        Me.ToolTips.AutoPopDelay = 5000
        Me.ToolTips.InitialDelay = 40
        Me.ToolTips.ReshowDelay = 100
        Me.ToolTips.ShowAlways = True
        '
        'LocalLink
        '
        Me.LocalLink.BackColor = System.Drawing.Color.Transparent
        Me.LocalLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LocalLink.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.LocalLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LocalLink.Location = New System.Drawing.Point(8, 32)
        Me.LocalLink.Name = "LocalLink"
        Me.LocalLink.Size = New System.Drawing.Size(112, 16)
        Me.LocalLink.TabIndex = 0
        Me.LocalLink.Text = "Local Data"
        Me.LocalLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTips.SetToolTip(Me.LocalLink, "The emulator needs this information for the Current Conditions, Latest Observatio" & _
                "ns, Extended Forecast, and Almanac segments of the Local Forecast.")
        '
        'runEmu
        '
        Me.runEmu.BackColor = System.Drawing.Color.Transparent
        Me.runEmu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.runEmu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.runEmu.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.runEmu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.runEmu.Location = New System.Drawing.Point(8, 128)
        Me.runEmu.Name = "runEmu"
        Me.runEmu.Size = New System.Drawing.Size(112, 16)
        Me.runEmu.TabIndex = 0
        Me.runEmu.Text = "Run the Emulator"
        Me.runEmu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTips.SetToolTip(Me.runEmu, "Runs the emulator. This will only succeed if there is validated local, regional, " & _
                "and radar data in the configuration.")
        '
        'saveCfgLink
        '
        Me.saveCfgLink.BackColor = System.Drawing.Color.Transparent
        Me.saveCfgLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.saveCfgLink.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.saveCfgLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.saveCfgLink.Location = New System.Drawing.Point(8, 152)
        Me.saveCfgLink.Name = "saveCfgLink"
        Me.saveCfgLink.Size = New System.Drawing.Size(112, 16)
        Me.saveCfgLink.TabIndex = 0
        Me.saveCfgLink.Text = "Save config"
        Me.saveCfgLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTips.SetToolTip(Me.saveCfgLink, "Writes ALL configuration changes to disk.")
        '
        'RegionalLink
        '
        Me.RegionalLink.BackColor = System.Drawing.Color.Transparent
        Me.RegionalLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RegionalLink.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.RegionalLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RegionalLink.Location = New System.Drawing.Point(8, 56)
        Me.RegionalLink.Name = "RegionalLink"
        Me.RegionalLink.Size = New System.Drawing.Size(112, 16)
        Me.RegionalLink.TabIndex = 0
        Me.RegionalLink.Text = "Regional Data"
        Me.RegionalLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTips.SetToolTip(Me.RegionalLink, "Manage cities for the Regional Forecast and Regional Observations here.")
        '
        'radarLink
        '
        Me.radarLink.BackColor = System.Drawing.Color.Transparent
        Me.radarLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.radarLink.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.radarLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.radarLink.Location = New System.Drawing.Point(8, 104)
        Me.radarLink.Name = "radarLink"
        Me.radarLink.Size = New System.Drawing.Size(112, 16)
        Me.radarLink.TabIndex = 0
        Me.radarLink.Text = "Radar Data"
        Me.radarLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTips.SetToolTip(Me.radarLink, "Setup the radar that shows in the Local Forecast here")
        '
        'TravelLink
        '
        Me.TravelLink.BackColor = System.Drawing.Color.Transparent
        Me.TravelLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TravelLink.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.TravelLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TravelLink.Location = New System.Drawing.Point(8, 80)
        Me.TravelLink.Name = "TravelLink"
        Me.TravelLink.Size = New System.Drawing.Size(112, 16)
        Me.TravelLink.TabIndex = 0
        Me.TravelLink.Text = "Travel Cities Data"
        Me.TravelLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTips.SetToolTip(Me.TravelLink, "The Travel Cities may be configured here.")
        '
        'advTimeCheck
        '
        Me.advTimeCheck.BackColor = System.Drawing.Color.Transparent
        Me.advTimeCheck.Location = New System.Drawing.Point(128, 384)
        Me.advTimeCheck.Name = "advTimeCheck"
        Me.advTimeCheck.Size = New System.Drawing.Size(144, 24)
        Me.advTimeCheck.TabIndex = 5
        Me.advTimeCheck.Text = "Override default timing"
        Me.ToolTips.SetToolTip(Me.advTimeCheck, "When running, Travel Cities forecast should have a 9 second wait at the end. If t" & _
                "his is not the case, these options might fix it.")
        '
        'moreAccuracy
        '
        Me.moreAccuracy.BackColor = System.Drawing.Color.Transparent
        Me.moreAccuracy.Location = New System.Drawing.Point(128, 88)
        Me.moreAccuracy.Name = "moreAccuracy"
        Me.moreAccuracy.Size = New System.Drawing.Size(144, 24)
        Me.moreAccuracy.TabIndex = 3
        Me.moreAccuracy.Text = "Increase timer accuracy"
        Me.ToolTips.SetToolTip(Me.moreAccuracy, "Last-resort option to get the TCF to scroll at the correct speed.")
        '
        'travelTiming
        '
        Me.travelTiming.Location = New System.Drawing.Point(56, 40)
        Me.travelTiming.Maximum = 25
        Me.travelTiming.Minimum = 3
        Me.travelTiming.Name = "travelTiming"
        Me.travelTiming.Size = New System.Drawing.Size(248, 45)
        Me.travelTiming.TabIndex = 0
        Me.ToolTips.SetToolTip(Me.travelTiming, "The Travel Cities forecast scrolls 1 pixel per update. This slider controls the n" & _
                "umber of seconds between each scroll update. The lower the number, the faster the" & _
                " TCF will scroll.")
        Me.travelTiming.Value = 10
        '
        'loopingCB
        '
        Me.loopingCB.BackColor = System.Drawing.Color.Transparent
        Me.loopingCB.Location = New System.Drawing.Point(96, 72)
        Me.loopingCB.Name = "loopingCB"
        Me.loopingCB.Size = New System.Drawing.Size(176, 24)
        Me.loopingCB.TabIndex = 1
        Me.loopingCB.Text = "Enable local forecast looping"
        Me.ToolTips.SetToolTip(Me.loopingCB, "This option enables the looping feature.")
        '
        'btnLogo
        '
        Me.btnLogo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLogo.Location = New System.Drawing.Point(72, 64)
        Me.btnLogo.Name = "btnLogo"
        Me.btnLogo.Size = New System.Drawing.Size(96, 24)
        Me.btnLogo.TabIndex = 1
        Me.btnLogo.Text = "Pick logo..."
        Me.ToolTips.SetToolTip(Me.btnLogo, "Allows you to choose a logo for the emulator.")
        '
        'startupRunCB
        '
        Me.startupRunCB.BackColor = System.Drawing.Color.Transparent
        Me.startupRunCB.Location = New System.Drawing.Point(96, 96)
        Me.startupRunCB.Name = "startupRunCB"
        Me.startupRunCB.Size = New System.Drawing.Size(208, 24)
        Me.startupRunCB.TabIndex = 1
        Me.startupRunCB.Text = "Immediately run emulator on startup"
        Me.ToolTips.SetToolTip(Me.startupRunCB, "This option will force the emulator to start running as soon as the application i" & _
                "s launched.")
        '
        'btnLogoClr
        '
        Me.btnLogoClr.Enabled = False
        Me.btnLogoClr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLogoClr.Location = New System.Drawing.Point(200, 64)
        Me.btnLogoClr.Name = "btnLogoClr"
        Me.btnLogoClr.Size = New System.Drawing.Size(96, 24)
        Me.btnLogoClr.TabIndex = 1
        Me.btnLogoClr.Text = "Clear logo"
        Me.ToolTips.SetToolTip(Me.btnLogoClr, "Removes the current logo that is stored in the config.")
        '
        'EHtip
        '
        Me.EHtip.AutoPopDelay = 5000
        Me.EHtip.InitialDelay = 150
        Me.EHtip.ReshowDelay = 100
        Me.EHtip.ShowAlways = True
        '
        'EH
        '
        Me.EH.BackColor = System.Drawing.Color.Transparent
        Me.EH.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.EH.Location = New System.Drawing.Point(16, 152)
        Me.EH.Name = "EH"
        Me.EH.TabIndex = 1
        Me.EH.Text = "Extra Help"
        Me.EHtip.SetToolTip(Me.EH, "This will give extra help such as showing tool tips when mousing over items, and " & _
                "displaying information dialog boxes for certain items. Good for first time users" & _
                " of the emulator.")
        '
        'TaskPane
        '
        Me.TaskPane.AutoScroll = True
        Me.TaskPane.Controls.Add(Me.XpTaskPaneGroup3)
        Me.TaskPane.Controls.Add(Me.XpTaskPaneGroup1)
        Me.TaskPane.Controls.Add(Me.XpTaskPaneGroup2)
        Me.TaskPane.Dock = System.Windows.Forms.DockStyle.Left
        Me.TaskPane.Location = New System.Drawing.Point(0, 0)
        Me.TaskPane.Name = "TaskPane"
        Me.TaskPane.Size = New System.Drawing.Size(200, 546)
        Me.TaskPane.TabIndex = 8
        Me.TaskPane.Text = "XpTaskPane1"
        '
        'XpTaskPaneGroup3
        '
        Me.XpTaskPaneGroup3.Controls.Add(Me.EH)
        Me.XpTaskPaneGroup3.Controls.Add(Me.playlistLink)
        Me.XpTaskPaneGroup3.Controls.Add(Me.flavorLink)
        Me.XpTaskPaneGroup3.Controls.Add(Me.behaviorLink)
        Me.XpTaskPaneGroup3.Controls.Add(Me.XpLink1)
        Me.XpTaskPaneGroup3.Controls.Add(Me.XpLink2)
        Me.XpTaskPaneGroup3.Location = New System.Drawing.Point(8, 320)
        Me.XpTaskPaneGroup3.Name = "XpTaskPaneGroup3"
        Me.XpTaskPaneGroup3.Size = New System.Drawing.Size(176, 184)
        Me.XpTaskPaneGroup3.TabIndex = 1
        Me.XpTaskPaneGroup3.Text = "Extras"
        '
        'playlistLink
        '
        Me.playlistLink.BackColor = System.Drawing.Color.Transparent
        Me.playlistLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.playlistLink.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.playlistLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.playlistLink.Location = New System.Drawing.Point(8, 32)
        Me.playlistLink.Name = "playlistLink"
        Me.playlistLink.Size = New System.Drawing.Size(112, 16)
        Me.playlistLink.TabIndex = 0
        Me.playlistLink.Text = "Playlist"
        Me.playlistLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'flavorLink
        '
        Me.flavorLink.BackColor = System.Drawing.Color.Transparent
        Me.flavorLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.flavorLink.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.flavorLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.flavorLink.Location = New System.Drawing.Point(8, 56)
        Me.flavorLink.Name = "flavorLink"
        Me.flavorLink.Size = New System.Drawing.Size(128, 16)
        Me.flavorLink.TabIndex = 0
        Me.flavorLink.Text = "Local Forecast Flavors"
        Me.flavorLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'behaviorLink
        '
        Me.behaviorLink.BackColor = System.Drawing.Color.Transparent
        Me.behaviorLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.behaviorLink.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.behaviorLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.behaviorLink.Location = New System.Drawing.Point(8, 80)
        Me.behaviorLink.Name = "behaviorLink"
        Me.behaviorLink.Size = New System.Drawing.Size(128, 16)
        Me.behaviorLink.TabIndex = 0
        Me.behaviorLink.Text = "Emulator behavior"
        Me.behaviorLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'XpLink1
        '
        Me.XpLink1.BackColor = System.Drawing.Color.Transparent
        Me.XpLink1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.XpLink1.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.XpLink1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.XpLink1.Location = New System.Drawing.Point(8, 128)
        Me.XpLink1.Name = "XpLink1"
        Me.XpLink1.Size = New System.Drawing.Size(128, 16)
        Me.XpLink1.TabIndex = 0
        Me.XpLink1.Text = "About the emulator"
        Me.XpLink1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'XpLink2
        '
        Me.XpLink2.BackColor = System.Drawing.Color.Transparent
        Me.XpLink2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.XpLink2.Enabled = False
        Me.XpLink2.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.XpLink2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.XpLink2.Location = New System.Drawing.Point(8, 104)
        Me.XpLink2.Name = "XpLink2"
        Me.XpLink2.Size = New System.Drawing.Size(128, 16)
        Me.XpLink2.TabIndex = 0
        Me.XpLink2.Text = "Weather Warnings"
        Me.XpLink2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'XpTaskPaneGroup1
        '
        Me.XpTaskPaneGroup1.Controls.Add(Me.LocalLink)
        Me.XpTaskPaneGroup1.Controls.Add(Me.RegionalLink)
        Me.XpTaskPaneGroup1.Controls.Add(Me.TravelLink)
        Me.XpTaskPaneGroup1.Controls.Add(Me.radarLink)
        Me.XpTaskPaneGroup1.Controls.Add(Me.runEmu)
        Me.XpTaskPaneGroup1.Controls.Add(Me.saveCfgLink)
        Me.XpTaskPaneGroup1.Location = New System.Drawing.Point(8, 8)
        Me.XpTaskPaneGroup1.Name = "XpTaskPaneGroup1"
        Me.XpTaskPaneGroup1.Size = New System.Drawing.Size(176, 176)
        Me.XpTaskPaneGroup1.SpecialTasks = True
        Me.XpTaskPaneGroup1.TabIndex = 0
        Me.XpTaskPaneGroup1.Text = "The  Essentials"
        '
        'XpTaskPaneGroup2
        '
        Me.XpTaskPaneGroup2.Controls.Add(Me.valLocalLink)
        Me.XpTaskPaneGroup2.Controls.Add(Me.valRegionalLink)
        Me.XpTaskPaneGroup2.Controls.Add(Me.valTravelLink)
        Me.XpTaskPaneGroup2.Image = CType(resources.GetObject("XpTaskPaneGroup2.Image"), System.Drawing.Image)
        Me.XpTaskPaneGroup2.Location = New System.Drawing.Point(8, 192)
        Me.XpTaskPaneGroup2.Name = "XpTaskPaneGroup2"
        Me.XpTaskPaneGroup2.Size = New System.Drawing.Size(176, 112)
        Me.XpTaskPaneGroup2.SpecialTasks = True
        Me.XpTaskPaneGroup2.TabIndex = 0
        Me.XpTaskPaneGroup2.Text = "Validation"
        '
        'valLocalLink
        '
        Me.valLocalLink.BackColor = System.Drawing.Color.Transparent
        Me.valLocalLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.valLocalLink.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.valLocalLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.valLocalLink.Location = New System.Drawing.Point(8, 40)
        Me.valLocalLink.Name = "valLocalLink"
        Me.valLocalLink.Size = New System.Drawing.Size(112, 16)
        Me.valLocalLink.TabIndex = 0
        Me.valLocalLink.Text = "Local Data"
        Me.valLocalLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'valRegionalLink
        '
        Me.valRegionalLink.BackColor = System.Drawing.Color.Transparent
        Me.valRegionalLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.valRegionalLink.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.valRegionalLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.valRegionalLink.Location = New System.Drawing.Point(8, 64)
        Me.valRegionalLink.Name = "valRegionalLink"
        Me.valRegionalLink.Size = New System.Drawing.Size(112, 16)
        Me.valRegionalLink.TabIndex = 0
        Me.valRegionalLink.Text = "Regional Data"
        Me.valRegionalLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'valTravelLink
        '
        Me.valTravelLink.BackColor = System.Drawing.Color.Transparent
        Me.valTravelLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.valTravelLink.HotForeColor = System.Drawing.SystemColors.HotTrack
        Me.valTravelLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.valTravelLink.Location = New System.Drawing.Point(8, 88)
        Me.valTravelLink.Name = "valTravelLink"
        Me.valTravelLink.Size = New System.Drawing.Size(112, 16)
        Me.valTravelLink.TabIndex = 0
        Me.valTravelLink.Text = "Travel Cities Data"
        Me.valTravelLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LocalPanel
        '
        Me.LocalPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LocalPanel.BackColor = System.Drawing.Color.Transparent
        Me.LocalPanel.Controls.Add(Me.ObsBox)
        Me.LocalPanel.Controls.Add(Me.LocalBox)
        Me.LocalPanel.Controls.Add(Me.XpGroupBox2)
        Me.LocalPanel.Location = New System.Drawing.Point(200, 0)
        Me.LocalPanel.Name = "LocalPanel"
        Me.LocalPanel.Size = New System.Drawing.Size(400, 544)
        Me.LocalPanel.TabIndex = 9
        Me.LocalPanel.Text = "Local"
        Me.LocalPanel.Visible = False
        '
        'ObsBox
        '
        Me.ObsBox.BackColor = System.Drawing.SystemColors.Control
        Me.ObsBox.Controls.Add(Me.btnMoveUp)
        Me.ObsBox.Controls.Add(Me.btnMoveDown)
        Me.ObsBox.Controls.Add(Me.BtnDelCity)
        Me.ObsBox.Controls.Add(Me.Label8)
        Me.ObsBox.Controls.Add(Me.ObsCities)
        Me.ObsBox.Controls.Add(Me.PictureBox3)
        Me.ObsBox.Controls.Add(Me.BtnAddCity)
        Me.ObsBox.Controls.Add(Me.obsCityEdit)
        Me.ObsBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ObsBox.Location = New System.Drawing.Point(8, 336)
        Me.ObsBox.Name = "ObsBox"
        Me.ObsBox.Size = New System.Drawing.Size(384, 200)
        Me.ObsBox.TabIndex = 20
        Me.ObsBox.TabStop = False
        Me.ObsBox.Text = "Latest Observations setup"
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImage = CType(resources.GetObject("PictureBox3.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(248, 104)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(112, 84)
        Me.PictureBox3.TabIndex = 3
        Me.PictureBox3.TabStop = False
        '
        'obsCityEdit
        '
        Me.obsCityEdit.Enabled = False
        Me.obsCityEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.obsCityEdit.Location = New System.Drawing.Point(152, 136)
        Me.obsCityEdit.Name = "obsCityEdit"
        Me.obsCityEdit.TabIndex = 2
        Me.obsCityEdit.Text = "Edit city..."
        '
        'LocalBox
        '
        Me.LocalBox.BackColor = System.Drawing.SystemColors.Control
        Me.LocalBox.Controls.Add(Me.Zone)
        Me.LocalBox.Controls.Add(Me.Label3)
        Me.LocalBox.Controls.Add(Me.State)
        Me.LocalBox.Controls.Add(Me.HomeTown)
        Me.LocalBox.Controls.Add(Me.Label4)
        Me.LocalBox.Controls.Add(Me.Label2)
        Me.LocalBox.Controls.Add(Me.PictureBox5)
        Me.LocalBox.Controls.Add(Me.Label7)
        Me.LocalBox.Controls.Add(Me.ExtTitle)
        Me.LocalBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LocalBox.Location = New System.Drawing.Point(8, 184)
        Me.LocalBox.Name = "LocalBox"
        Me.LocalBox.Size = New System.Drawing.Size(384, 152)
        Me.LocalBox.TabIndex = 10
        Me.LocalBox.TabStop = False
        Me.LocalBox.Text = "36 hour forecast/Extended forecast/Almanac setup"
        '
        'PictureBox5
        '
        Me.PictureBox5.BackgroundImage = CType(resources.GetObject("PictureBox5.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(16, 32)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(112, 84)
        Me.PictureBox5.TabIndex = 3
        Me.PictureBox5.TabStop = False
        '
        'XpGroupBox2
        '
        Me.XpGroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.XpGroupBox2.Controls.Add(Me.cc_BCity)
        Me.XpGroupBox2.Controls.Add(Me.cc_PCity)
        Me.XpGroupBox2.Controls.Add(Me.radioPC)
        Me.XpGroupBox2.Controls.Add(Me.PictureBox1)
        Me.XpGroupBox2.Controls.Add(Me.radioBC)
        Me.XpGroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.XpGroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.XpGroupBox2.Name = "XpGroupBox2"
        Me.XpGroupBox2.Size = New System.Drawing.Size(384, 176)
        Me.XpGroupBox2.TabIndex = 0
        Me.XpGroupBox2.TabStop = False
        Me.XpGroupBox2.Text = "Current Conditions setup"
        '
        'cc_BCity
        '
        Me.cc_BCity.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cc_BCity.Location = New System.Drawing.Point(160, 16)
        Me.cc_BCity.Name = "cc_BCity"
        Me.cc_BCity.Size = New System.Drawing.Size(192, 136)
        Me.cc_BCity.TabIndex = 13
        Me.cc_BCity.Visible = False
        '
        'cc_PCity
        '
        Me.cc_PCity.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cc_PCity.Location = New System.Drawing.Point(160, 16)
        Me.cc_PCity.Name = "cc_PCity"
        Me.cc_PCity.Size = New System.Drawing.Size(192, 136)
        Me.cc_PCity.TabIndex = 12
        '
        'radioPC
        '
        Me.radioPC.Checked = True
        Me.radioPC.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radioPC.Location = New System.Drawing.Point(40, 16)
        Me.radioPC.Name = "radioPC"
        Me.radioPC.TabIndex = 11
        Me.radioPC.TabStop = True
        Me.radioPC.Text = "Primary City"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(32, 72)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(112, 84)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'radioBC
        '
        Me.radioBC.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radioBC.Location = New System.Drawing.Point(40, 40)
        Me.radioBC.Name = "radioBC"
        Me.radioBC.TabIndex = 11
        Me.radioBC.Text = "Backup City"
        '
        'notifyBalloon
        '
        Me.notifyBalloon.Icon = CType(resources.GetObject("notifyBalloon.Icon"), System.Drawing.Icon)
        Me.notifyBalloon.Text = "WeatherSTAR4000 Config"
        Me.notifyBalloon.Visible = True
        '
        'RegionalPanel
        '
        Me.RegionalPanel.BackColor = System.Drawing.Color.Transparent
        Me.RegionalPanel.Controls.Add(Me.PictureBox4)
        Me.RegionalPanel.Controls.Add(Me.regBox)
        Me.RegionalPanel.Controls.Add(Me.XpGroupBox1)
        Me.RegionalPanel.Location = New System.Drawing.Point(200, 0)
        Me.RegionalPanel.Name = "RegionalPanel"
        Me.RegionalPanel.Size = New System.Drawing.Size(400, 544)
        Me.RegionalPanel.TabIndex = 10
        Me.RegionalPanel.Text = "Regional"
        Me.RegionalPanel.Visible = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(136, 8)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(112, 84)
        Me.PictureBox4.TabIndex = 2
        Me.PictureBox4.TabStop = False
        '
        'regBox
        '
        Me.regBox.BackColor = System.Drawing.SystemColors.Control
        Me.regBox.Controls.Add(Me.delRCity)
        Me.regBox.Controls.Add(Me.regionalLB)
        Me.regBox.Controls.Add(Me.newCityR)
        Me.regBox.Controls.Add(Me.editCityR)
        Me.regBox.Enabled = False
        Me.regBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.regBox.Location = New System.Drawing.Point(88, 336)
        Me.regBox.Name = "regBox"
        Me.regBox.Size = New System.Drawing.Size(208, 200)
        Me.regBox.TabIndex = 1
        Me.regBox.TabStop = False
        Me.regBox.Text = "Regional Cities"
        '
        'editCityR
        '
        Me.editCityR.Enabled = False
        Me.editCityR.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.editCityR.Location = New System.Drawing.Point(120, 88)
        Me.editCityR.Name = "editCityR"
        Me.editCityR.TabIndex = 3
        Me.editCityR.Text = "Edit city..."
        '
        'XpGroupBox1
        '
        Me.XpGroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.XpGroupBox1.Controls.Add(Me.Label24)
        Me.XpGroupBox1.Controls.Add(Me.Label23)
        Me.XpGroupBox1.Controls.Add(Me.regionList)
        Me.XpGroupBox1.Controls.Add(Me.rChoose)
        Me.XpGroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.XpGroupBox1.Location = New System.Drawing.Point(40, 120)
        Me.XpGroupBox1.Name = "XpGroupBox1"
        Me.XpGroupBox1.Size = New System.Drawing.Size(304, 192)
        Me.XpGroupBox1.TabIndex = 0
        Me.XpGroupBox1.TabStop = False
        Me.XpGroupBox1.Text = "Regional Map"
        '
        'BehaviorPanel
        '
        Me.BehaviorPanel.BackColor = System.Drawing.Color.Transparent
        Me.BehaviorPanel.Controls.Add(Me.XpGroupBox6)
        Me.BehaviorPanel.Controls.Add(Me.XpGroupBox5)
        Me.BehaviorPanel.Location = New System.Drawing.Point(200, 0)
        Me.BehaviorPanel.Name = "BehaviorPanel"
        Me.BehaviorPanel.Size = New System.Drawing.Size(400, 544)
        Me.BehaviorPanel.TabIndex = 10
        Me.BehaviorPanel.Text = "Regional"
        Me.BehaviorPanel.Visible = False
        '
        'XpGroupBox6
        '
        Me.XpGroupBox6.BackColor = System.Drawing.SystemColors.Control
        Me.XpGroupBox6.Controls.Add(Me.btnLogo)
        Me.XpGroupBox6.Controls.Add(Me.Label19)
        Me.XpGroupBox6.Controls.Add(Me.btnLogoClr)
        Me.XpGroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.XpGroupBox6.Location = New System.Drawing.Point(16, 152)
        Me.XpGroupBox6.Name = "XpGroupBox6"
        Me.XpGroupBox6.Size = New System.Drawing.Size(368, 100)
        Me.XpGroupBox6.TabIndex = 2
        Me.XpGroupBox6.TabStop = False
        Me.XpGroupBox6.Text = "Logo"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(16, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(344, 40)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "By default, the emulator no longer runs with a logo. You may choose the logo that" & _
            " appears on the upper left corner of the screen by picking an image file up to 1" & _
            "38x109 pixels in size."
        '
        'XpGroupBox5
        '
        Me.XpGroupBox5.BackColor = System.Drawing.SystemColors.Control
        Me.XpGroupBox5.Controls.Add(Me.loopingCB)
        Me.XpGroupBox5.Controls.Add(Me.Label22)
        Me.XpGroupBox5.Controls.Add(Me.startupRunCB)
        Me.XpGroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.XpGroupBox5.Location = New System.Drawing.Point(16, 16)
        Me.XpGroupBox5.Name = "XpGroupBox5"
        Me.XpGroupBox5.Size = New System.Drawing.Size(368, 128)
        Me.XpGroupBox5.TabIndex = 1
        Me.XpGroupBox5.TabStop = False
        Me.XpGroupBox5.Text = "Looping"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(352, 48)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "If you are running the emulator on a machine with a video broadcast output and wo" & _
            "uld like it to loop indefinitely, click the checkbox below. You can stop the loo" & _
            "ping at any time by pressing escape when the emulator has focus."
        '
        'StartupPanel
        '
        Me.StartupPanel.BackColor = System.Drawing.Color.Transparent
        Me.StartupPanel.Controls.Add(Me.Label9)
        Me.StartupPanel.Controls.Add(Me.Label1)
        Me.StartupPanel.Controls.Add(Me.PictureBox2)
        Me.StartupPanel.Controls.Add(Me.Label25)
        Me.StartupPanel.Controls.Add(Me.Label13)
        Me.StartupPanel.Controls.Add(Me.LinkLabel1)
        Me.StartupPanel.Controls.Add(Me.Label18)
        Me.StartupPanel.Controls.Add(Me.Label17)
        Me.StartupPanel.Controls.Add(Me.Label15)
        Me.StartupPanel.Controls.Add(Me.Label46)
        Me.StartupPanel.Controls.Add(Me.Label47)
        Me.StartupPanel.Controls.Add(Me.Label16)
        Me.StartupPanel.Location = New System.Drawing.Point(200, 0)
        Me.StartupPanel.Name = "StartupPanel"
        Me.StartupPanel.Size = New System.Drawing.Size(400, 544)
        Me.StartupPanel.TabIndex = 11
        Me.StartupPanel.Text = "Welcome"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(24, 160)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(360, 40)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "This program would not have been possible without the efforts of the following pe" & _
            "ople:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(8, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(384, 40)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Welcome to the WeatherSTAR 4000 configuration area. Please use the links to the le" & _
            "ft of this panel to get started."
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(8, 464)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(384, 80)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "DISCLAIMER: The Weather Star 4000 is a registered trademark of The Weather Channe" & _
            "l and is patented under US Patent #4,725,886). This program is the product of Wea" & _
            "ther STAR 4000 enthusiasts, for fellow fans/enthusiasts. No copyright infringeme" & _
            "nt is intended."
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(48, 312)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(304, 16)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "DocWriter1 (Documentation)"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'RadarPanel
        '
        Me.RadarPanel.BackColor = System.Drawing.Color.Transparent
        Me.RadarPanel.Controls.Add(Me.PictureBox6)
        Me.RadarPanel.Controls.Add(Me.rSaveBox)
        Me.RadarPanel.Controls.Add(Me.rChooseBox)
        Me.RadarPanel.Controls.Add(Me.previewBox)
        Me.RadarPanel.Controls.Add(Me.XpGroupBox3)
        Me.RadarPanel.Controls.Add(Me.Label45)
        Me.RadarPanel.Controls.Add(Me.two)
        Me.RadarPanel.Controls.Add(Me.three)
        Me.RadarPanel.Controls.Add(Me.four)
        Me.RadarPanel.Location = New System.Drawing.Point(200, 0)
        Me.RadarPanel.Name = "RadarPanel"
        Me.RadarPanel.Size = New System.Drawing.Size(400, 544)
        Me.RadarPanel.TabIndex = 11
        Me.RadarPanel.Visible = False
        '
        'PictureBox6
        '
        Me.PictureBox6.BackgroundImage = CType(resources.GetObject("PictureBox6.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(56, 16)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(112, 84)
        Me.PictureBox6.TabIndex = 7
        Me.PictureBox6.TabStop = False
        '
        'rSaveBox
        '
        Me.rSaveBox.BackColor = System.Drawing.SystemColors.Control
        Me.rSaveBox.Controls.Add(Me.rSave)
        Me.rSaveBox.Enabled = False
        Me.rSaveBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rSaveBox.Location = New System.Drawing.Point(240, 472)
        Me.rSaveBox.Name = "rSaveBox"
        Me.rSaveBox.Size = New System.Drawing.Size(136, 48)
        Me.rSaveBox.TabIndex = 6
        Me.rSaveBox.TabStop = False
        Me.rSaveBox.Text = "Save to config"
        '
        'rChooseBox
        '
        Me.rChooseBox.BackColor = System.Drawing.SystemColors.Control
        Me.rChooseBox.Controls.Add(Me.radarChoose)
        Me.rChooseBox.Enabled = False
        Me.rChooseBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rChooseBox.Location = New System.Drawing.Point(48, 472)
        Me.rChooseBox.Name = "rChooseBox"
        Me.rChooseBox.Size = New System.Drawing.Size(136, 48)
        Me.rChooseBox.TabIndex = 5
        Me.rChooseBox.TabStop = False
        Me.rChooseBox.Text = "Choose your local area"
        '
        'previewBox
        '
        Me.previewBox.BackColor = System.Drawing.SystemColors.Control
        Me.previewBox.Controls.Add(Me.radarPreview)
        Me.previewBox.Enabled = False
        Me.previewBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.previewBox.Location = New System.Drawing.Point(40, 128)
        Me.previewBox.Name = "previewBox"
        Me.previewBox.Size = New System.Drawing.Size(352, 304)
        Me.previewBox.TabIndex = 4
        Me.previewBox.TabStop = False
        Me.previewBox.Text = "Verify radar map"
        '
        'XpGroupBox3
        '
        Me.XpGroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.XpGroupBox3.Controls.Add(Me.radarValidate)
        Me.XpGroupBox3.Controls.Add(Me.Label44)
        Me.XpGroupBox3.Controls.Add(Me.radarCode)
        Me.XpGroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.XpGroupBox3.Location = New System.Drawing.Point(232, 16)
        Me.XpGroupBox3.Name = "XpGroupBox3"
        Me.XpGroupBox3.Size = New System.Drawing.Size(144, 88)
        Me.XpGroupBox3.TabIndex = 0
        Me.XpGroupBox3.TabStop = False
        Me.XpGroupBox3.Text = "Enter radar code"
        '
        'TravelPanel
        '
        Me.TravelPanel.BackColor = System.Drawing.Color.Transparent
        Me.TravelPanel.Controls.Add(Me.tcMoveDown)
        Me.TravelPanel.Controls.Add(Me.advTimeCheck)
        Me.TravelPanel.Controls.Add(Me.timeBox)
        Me.TravelPanel.Controls.Add(Me.PictureBox7)
        Me.TravelPanel.Controls.Add(Me.selCityBox)
        Me.TravelPanel.Controls.Add(Me.travelCities)
        Me.TravelPanel.Controls.Add(Me.tcMoveUp)
        Me.TravelPanel.Location = New System.Drawing.Point(200, 0)
        Me.TravelPanel.Name = "TravelPanel"
        Me.TravelPanel.Size = New System.Drawing.Size(400, 544)
        Me.TravelPanel.TabIndex = 11
        Me.TravelPanel.Visible = False
        '
        'tcMoveDown
        '
        Me.tcMoveDown.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tcMoveDown.Location = New System.Drawing.Point(56, 336)
        Me.tcMoveDown.Name = "tcMoveDown"
        Me.tcMoveDown.TabIndex = 6
        Me.tcMoveDown.Text = "Move down"
        '
        'timeBox
        '
        Me.timeBox.BackColor = System.Drawing.SystemColors.Control
        Me.timeBox.Controls.Add(Me.moreAccuracy)
        Me.timeBox.Controls.Add(Me.Label12)
        Me.timeBox.Controls.Add(Me.timeValue)
        Me.timeBox.Controls.Add(Me.travelTiming)
        Me.timeBox.Enabled = False
        Me.timeBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.timeBox.Location = New System.Drawing.Point(8, 416)
        Me.timeBox.Name = "timeBox"
        Me.timeBox.Size = New System.Drawing.Size(384, 120)
        Me.timeBox.TabIndex = 4
        Me.timeBox.TabStop = False
        Me.timeBox.Text = "Advanced Timing Options"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(72, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(160, 16)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Interval between scroll updates"
        '
        'timeValue
        '
        Me.timeValue.Location = New System.Drawing.Point(312, 48)
        Me.timeValue.Name = "timeValue"
        Me.timeValue.Size = New System.Drawing.Size(40, 23)
        Me.timeValue.TabIndex = 1
        '
        'PictureBox7
        '
        Me.PictureBox7.BackgroundImage = CType(resources.GetObject("PictureBox7.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(232, 72)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(112, 84)
        Me.PictureBox7.TabIndex = 3
        Me.PictureBox7.TabStop = False
        '
        'selCityBox
        '
        Me.selCityBox.BackColor = System.Drawing.SystemColors.Control
        Me.selCityBox.Controls.Add(Me.Label29)
        Me.selCityBox.Controls.Add(Me.tSave)
        Me.selCityBox.Controls.Add(Me.tName)
        Me.selCityBox.Controls.Add(Me.tState)
        Me.selCityBox.Controls.Add(Me.Label27)
        Me.selCityBox.Controls.Add(Me.Label26)
        Me.selCityBox.Controls.Add(Me.tZone)
        Me.selCityBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.selCityBox.Location = New System.Drawing.Point(192, 168)
        Me.selCityBox.Name = "selCityBox"
        Me.selCityBox.Size = New System.Drawing.Size(200, 152)
        Me.selCityBox.TabIndex = 2
        Me.selCityBox.TabStop = False
        '
        'tcMoveUp
        '
        Me.tcMoveUp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tcMoveUp.Location = New System.Drawing.Point(56, 40)
        Me.tcMoveUp.Name = "tcMoveUp"
        Me.tcMoveUp.TabIndex = 6
        Me.tcMoveUp.Text = "Move up"
        '
        'PlaylistPanel
        '
        Me.PlaylistPanel.BackColor = System.Drawing.Color.Transparent
        Me.PlaylistPanel.Controls.Add(Me.noMusic)
        Me.PlaylistPanel.Controls.Add(Me.seasonGrp)
        Me.PlaylistPanel.Location = New System.Drawing.Point(200, 0)
        Me.PlaylistPanel.Name = "PlaylistPanel"
        Me.PlaylistPanel.Size = New System.Drawing.Size(400, 544)
        Me.PlaylistPanel.TabIndex = 11
        Me.PlaylistPanel.Visible = False
        '
        'noMusic
        '
        Me.noMusic.BackColor = System.Drawing.Color.Transparent
        Me.noMusic.Location = New System.Drawing.Point(16, 8)
        Me.noMusic.Name = "noMusic"
        Me.noMusic.Size = New System.Drawing.Size(216, 24)
        Me.noMusic.TabIndex = 1
        Me.noMusic.Text = "Run the Local Forecast with no music"
        '
        'seasonGrp
        '
        Me.seasonGrp.BackColor = System.Drawing.SystemColors.Control
        Me.seasonGrp.Controls.Add(Me.sProfileBox)
        Me.seasonGrp.Controls.Add(Me.seasonList)
        Me.seasonGrp.Controls.Add(Me.Label32)
        Me.seasonGrp.Controls.Add(Me.songList)
        Me.seasonGrp.Controls.Add(Me.addSong)
        Me.seasonGrp.Controls.Add(Me.remSong)
        Me.seasonGrp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.seasonGrp.Location = New System.Drawing.Point(8, 32)
        Me.seasonGrp.Name = "seasonGrp"
        Me.seasonGrp.Size = New System.Drawing.Size(384, 360)
        Me.seasonGrp.TabIndex = 0
        Me.seasonGrp.TabStop = False
        Me.seasonGrp.Text = "Playlist management"
        '
        'sProfileBox
        '
        Me.sProfileBox.BackColor = System.Drawing.SystemColors.Control
        Me.sProfileBox.Controls.Add(Me.saveSong)
        Me.sProfileBox.Controls.Add(Me.songProfile)
        Me.sProfileBox.Controls.Add(Me.Label33)
        Me.sProfileBox.Controls.Add(Me.btnPreview)
        Me.sProfileBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.sProfileBox.Location = New System.Drawing.Point(16, 256)
        Me.sProfileBox.Name = "sProfileBox"
        Me.sProfileBox.Size = New System.Drawing.Size(352, 88)
        Me.sProfileBox.TabIndex = 8
        Me.sProfileBox.TabStop = False
        '
        'btnPreview
        '
        Me.btnPreview.Enabled = False
        Me.btnPreview.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPreview.Font = New System.Drawing.Font("Webdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnPreview.Location = New System.Drawing.Point(40, 48)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(24, 23)
        Me.btnPreview.TabIndex = 9
        Me.btnPreview.Text = "4"
        Me.btnPreview.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'FlavorsPanel
        '
        Me.FlavorsPanel.BackColor = System.Drawing.Color.Transparent
        Me.FlavorsPanel.Controls.Add(Me.XpGroupBox4)
        Me.FlavorsPanel.Location = New System.Drawing.Point(200, 0)
        Me.FlavorsPanel.Name = "FlavorsPanel"
        Me.FlavorsPanel.Size = New System.Drawing.Size(400, 544)
        Me.FlavorsPanel.TabIndex = 11
        Me.FlavorsPanel.Visible = False
        '
        'XpGroupBox4
        '
        Me.XpGroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.XpGroupBox4.Controls.Add(Me.Label34)
        Me.XpGroupBox4.Controls.Add(Me.duration)
        Me.XpGroupBox4.Controls.Add(Me.Label38)
        Me.XpGroupBox4.Controls.Add(Me.newP)
        Me.XpGroupBox4.Controls.Add(Me.Label35)
        Me.XpGroupBox4.Controls.Add(Me.profileList)
        Me.XpGroupBox4.Controls.Add(Me.delP)
        Me.XpGroupBox4.Controls.Add(Me.segDuration)
        Me.XpGroupBox4.Controls.Add(Me.setSegTime)
        Me.XpGroupBox4.Controls.Add(Me.Label36)
        Me.XpGroupBox4.Controls.Add(Me.notBox)
        Me.XpGroupBox4.Controls.Add(Me.segBox)
        Me.XpGroupBox4.Controls.Add(Me.Label37)
        Me.XpGroupBox4.Controls.Add(Me.pMoveDown)
        Me.XpGroupBox4.Controls.Add(Me.pMoveUp)
        Me.XpGroupBox4.Controls.Add(Me.saveP)
        Me.XpGroupBox4.Controls.Add(Me.Label10)
        Me.XpGroupBox4.Controls.Add(Me.Label11)
        Me.XpGroupBox4.Controls.Add(Me.renF)
        Me.XpGroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.XpGroupBox4.Location = New System.Drawing.Point(8, 48)
        Me.XpGroupBox4.Name = "XpGroupBox4"
        Me.XpGroupBox4.Size = New System.Drawing.Size(384, 424)
        Me.XpGroupBox4.TabIndex = 0
        Me.XpGroupBox4.TabStop = False
        Me.XpGroupBox4.Text = "Local Forecast Flavors"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(224, 192)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 24)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Segments in Local Forecast"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(240, 384)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 16)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "ms"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'renF
        '
        Me.renF.Enabled = False
        Me.renF.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.renF.Location = New System.Drawing.Point(240, 96)
        Me.renF.Name = "renF"
        Me.renF.Size = New System.Drawing.Size(104, 23)
        Me.renF.TabIndex = 9
        Me.renF.Text = "Rename flavor..."
        '
        'WarnPanel
        '
        Me.WarnPanel.BackColor = System.Drawing.Color.Transparent
        Me.WarnPanel.Controls.Add(Me.enableWarn)
        Me.WarnPanel.Location = New System.Drawing.Point(200, 0)
        Me.WarnPanel.Name = "WarnPanel"
        Me.WarnPanel.Size = New System.Drawing.Size(400, 544)
        Me.WarnPanel.TabIndex = 11
        Me.WarnPanel.Visible = False
        '
        'enableWarn
        '
        Me.enableWarn.BackColor = System.Drawing.Color.Transparent
        Me.enableWarn.Location = New System.Drawing.Point(88, 8)
        Me.enableWarn.Name = "enableWarn"
        Me.enableWarn.Size = New System.Drawing.Size(208, 24)
        Me.enableWarn.TabIndex = 0
        Me.enableWarn.Text = "Check for NWS warnings in my area"
        '
        'ConfigWindow
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(602, 568)
        Me.Controls.Add(Me.StartupPanel)
        Me.Controls.Add(Me.LocalPanel)
        Me.Controls.Add(Me.PlaylistPanel)
        Me.Controls.Add(Me.TravelPanel)
        Me.Controls.Add(Me.RadarPanel)
        Me.Controls.Add(Me.RegionalPanel)
        Me.Controls.Add(Me.BehaviorPanel)
        Me.Controls.Add(Me.FlavorsPanel)
        Me.Controls.Add(Me.WarnPanel)
        Me.Controls.Add(Me.TaskPane)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.StatusBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "ConfigWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WeatherSTAR 4000 configuration"
        CType(Me.travelTiming, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TaskPane.ResumeLayout(False)
        Me.XpTaskPaneGroup3.ResumeLayout(False)
        Me.XpTaskPaneGroup1.ResumeLayout(False)
        Me.XpTaskPaneGroup2.ResumeLayout(False)
        Me.LocalPanel.ResumeLayout(False)
        Me.ObsBox.ResumeLayout(False)
        Me.LocalBox.ResumeLayout(False)
        Me.XpGroupBox2.ResumeLayout(False)
        Me.RegionalPanel.ResumeLayout(False)
        Me.regBox.ResumeLayout(False)
        Me.XpGroupBox1.ResumeLayout(False)
        Me.BehaviorPanel.ResumeLayout(False)
        Me.XpGroupBox6.ResumeLayout(False)
        Me.XpGroupBox5.ResumeLayout(False)
        Me.StartupPanel.ResumeLayout(False)
        Me.RadarPanel.ResumeLayout(False)
        Me.rSaveBox.ResumeLayout(False)
        Me.rChooseBox.ResumeLayout(False)
        Me.previewBox.ResumeLayout(False)
        Me.XpGroupBox3.ResumeLayout(False)
        Me.TravelPanel.ResumeLayout(False)
        Me.timeBox.ResumeLayout(False)
        Me.selCityBox.ResumeLayout(False)
        Me.PlaylistPanel.ResumeLayout(False)
        Me.seasonGrp.ResumeLayout(False)
        Me.sProfileBox.ResumeLayout(False)
        Me.FlavorsPanel.ResumeLayout(False)
        Me.XpGroupBox4.ResumeLayout(False)
        Me.WarnPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
