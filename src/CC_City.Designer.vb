Partial Class CC_City
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents City As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents State As System.Windows.Forms.TextBox
    Friend WithEvents ID As System.Windows.Forms.TextBox
    Friend WithEvents DisplayName As System.Windows.Forms.TextBox
    Friend WithEvents SkinnedPanel1 As NETXP.Controls.SkinnedPanel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.City = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.State = New System.Windows.Forms.TextBox
        Me.ID = New System.Windows.Forms.TextBox
        Me.DisplayName = New System.Windows.Forms.TextBox
        Me.SkinnedPanel1 = New NETXP.Controls.SkinnedPanel
        Me.SkinnedPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'City
        '
        Me.City.Location = New System.Drawing.Point(96, 32)
        Me.City.MaxLength = 20
        Me.City.Name = "City"
        Me.City.TabIndex = 11
        Me.City.Text = ""
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(8, 64)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 23)
        Me.Label14.TabIndex = 15
        Me.Label14.Text = "Display name"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(8, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 23)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "ASOS ID"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(8, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 23)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "City"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(8, 96)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 23)
        Me.Label21.TabIndex = 17
        Me.Label21.Text = "State"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'State
        '
        Me.State.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.State.Location = New System.Drawing.Point(96, 96)
        Me.State.MaxLength = 2
        Me.State.Name = "State"
        Me.State.Size = New System.Drawing.Size(40, 20)
        Me.State.TabIndex = 13
        Me.State.Text = ""
        '
        'ID
        '
        Me.ID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ID.Location = New System.Drawing.Point(96, 128)
        Me.ID.MaxLength = 4
        Me.ID.Name = "ID"
        Me.ID.Size = New System.Drawing.Size(56, 20)
        Me.ID.TabIndex = 14
        Me.ID.Text = ""
        '
        'DisplayName
        '
        Me.DisplayName.Location = New System.Drawing.Point(96, 64)
        Me.DisplayName.MaxLength = 20
        Me.DisplayName.Name = "DisplayName"
        Me.DisplayName.TabIndex = 12
        Me.DisplayName.Text = ""
        '
        'SkinnedPanel1
        '
        Me.SkinnedPanel1.BackColor = System.Drawing.Color.Transparent
        Me.SkinnedPanel1.Controls.Add(Me.ID)
        Me.SkinnedPanel1.Controls.Add(Me.State)
        Me.SkinnedPanel1.Controls.Add(Me.Label21)
        Me.SkinnedPanel1.Controls.Add(Me.Label5)
        Me.SkinnedPanel1.Controls.Add(Me.Label6)
        Me.SkinnedPanel1.Controls.Add(Me.Label14)
        Me.SkinnedPanel1.Controls.Add(Me.City)
        Me.SkinnedPanel1.Controls.Add(Me.DisplayName)
        Me.SkinnedPanel1.Location = New System.Drawing.Point(-16, -24)
        Me.SkinnedPanel1.Name = "SkinnedPanel1"
        Me.SkinnedPanel1.Size = New System.Drawing.Size(272, 424)
        Me.SkinnedPanel1.TabIndex = 19
        Me.SkinnedPanel1.Text = "SkinnedPanel1"
        '
        'CC_City
        '
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Controls.Add(Me.SkinnedPanel1)
        Me.Name = "CC_City"
        Me.Size = New System.Drawing.Size(192, 136)
        Me.SkinnedPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
