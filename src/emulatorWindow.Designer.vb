Partial Class EmulatorWindow

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EmulatorWindow))
        Me.mainPanel = New System.Windows.Forms.Panel
        Me.noaaLogo = New System.Windows.Forms.PictureBox
        Me.Logo = New System.Windows.Forms.PictureBox
        Me.clockPanel = New System.Windows.Forms.Panel
        Me.clockTimer = New System.Windows.Forms.Timer(Me.components)
        Me.segTimer = New System.Windows.Forms.Timer(Me.components)
        Me.barTimer = New System.Windows.Forms.Timer(Me.components)
        Me.rollOut = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.BottomBar = New System.Windows.Forms.PictureBox
        Me.narrateTmr = New System.Windows.Forms.Timer(Me.components)
        Me.mainPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainPanel
        '
        Me.mainPanel.BackColor = System.Drawing.Color.Black
        Me.mainPanel.Controls.Add(Me.noaaLogo)
        Me.mainPanel.Controls.Add(Me.Logo)
        Me.mainPanel.Controls.Add(Me.clockPanel)
        Me.mainPanel.Location = New System.Drawing.Point(0, 0)
        Me.mainPanel.Name = "mainPanel"
        Me.mainPanel.Size = New System.Drawing.Size(800, 505)
        Me.mainPanel.TabIndex = 0
        '
        'noaaLogo
        '
        Me.noaaLogo.Location = New System.Drawing.Point(424, 40)
        Me.noaaLogo.Name = "noaaLogo"
        Me.noaaLogo.Size = New System.Drawing.Size(58, 58)
        Me.noaaLogo.TabIndex = 5
        Me.noaaLogo.TabStop = False
        Me.noaaLogo.Visible = False
        '
        'Logo
        '
        Me.Logo.BackColor = System.Drawing.Color.Black
        Me.Logo.Location = New System.Drawing.Point(56, 33)
        Me.Logo.Name = "Logo"
        Me.Logo.Size = New System.Drawing.Size(138, 109)
        Me.Logo.TabIndex = 4
        Me.Logo.TabStop = False
        '
        'clockPanel
        '
        Me.clockPanel.BackColor = System.Drawing.Color.Black
        Me.clockPanel.Location = New System.Drawing.Point(500, 64)
        Me.clockPanel.Name = "clockPanel"
        Me.clockPanel.Size = New System.Drawing.Size(235, 56)
        Me.clockPanel.TabIndex = 2
        Me.clockPanel.Visible = False
        '
        'clockTimer
        '
        Me.clockTimer.Interval = 200
        '
        'barTimer
        '
        Me.barTimer.Interval = 5000
        '
        'rollOut
        '
        Me.rollOut.Interval = 10
        '
        'BottomBar
        '
        Me.BottomBar.BackColor = System.Drawing.Color.FromArgb(CType(26, Byte), CType(46, Byte), CType(109, Byte))
        Me.BottomBar.Location = New System.Drawing.Point(0, 505)
        Me.BottomBar.Name = "BottomBar"
        Me.BottomBar.Size = New System.Drawing.Size(800, 98)
        Me.BottomBar.TabIndex = 1
        Me.BottomBar.TabStop = False
        '
        'EmulatorWindow
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        ' The screens are drawn to exact pixels, so the window keeps its size whatever the font.
        Me.AutoScale = False
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.ContextMenu = Me.ContextMenu1
        Me.Controls.Add(Me.BottomBar)
        Me.Controls.Add(Me.mainPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EmulatorWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.mainPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents clockTimer As System.Windows.Forms.Timer
    Friend WithEvents Logo As System.Windows.Forms.PictureBox
    Friend WithEvents segTimer As System.Windows.Forms.Timer
    Friend WithEvents clockPanel As System.Windows.Forms.Panel
    Friend WithEvents mainPanel As System.Windows.Forms.Panel
    Friend WithEvents noaaLogo As System.Windows.Forms.PictureBox
    Friend WithEvents barTimer As System.Windows.Forms.Timer
    Friend WithEvents rollOut As System.Windows.Forms.Timer
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents narrateTmr As System.Windows.Forms.Timer
    Friend WithEvents BottomBar As System.Windows.Forms.PictureBox

End Class
