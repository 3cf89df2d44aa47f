Partial Class UpdateWindow
    Inherits WS4000.ThreadMarshalForm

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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents progress As System.Windows.Forms.ProgressBar
    Friend WithEvents SkinnedPanel1 As NETXP.Controls.SkinnedPanel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(UpdateWindow))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.status = New System.Windows.Forms.Label()
        Me.progress = New System.Windows.Forms.ProgressBar()
        Me.SkinnedPanel1 = New NETXP.Controls.SkinnedPanel()
        Me.SkinnedPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(472, 40)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "The emulator is currently making sure all the data it needs to run the Local Fore" & _
        "cast is up to date and valid. This may take a while, please be patient. If you w" & _
        "ish to cancel, simply close this window."
        '
        'status
        '
        Me.status.Location = New System.Drawing.Point(8, 88)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(472, 48)
        Me.status.TabIndex = 1
        Me.status.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'progress
        '
        Me.progress.Location = New System.Drawing.Point(8, 64)
        Me.progress.Name = "progress"
        Me.progress.Size = New System.Drawing.Size(472, 23)
        Me.progress.Step = 1
        Me.progress.TabIndex = 2
        '
        'SkinnedPanel1
        '
        Me.SkinnedPanel1.BackColor = System.Drawing.Color.Transparent
        Me.SkinnedPanel1.Controls.Add(Me.status)
        Me.SkinnedPanel1.Controls.Add(Me.progress)
        Me.SkinnedPanel1.Controls.Add(Me.Label1)
        Me.SkinnedPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SkinnedPanel1.Location = New System.Drawing.Point(0, 0)
        Me.SkinnedPanel1.Name = "SkinnedPanel1"
        Me.SkinnedPanel1.Size = New System.Drawing.Size(488, 136)
        Me.SkinnedPanel1.TabIndex = 3
        Me.SkinnedPanel1.Text = "SkinnedPanel1"
        '
        'UpdateWindow
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(488, 136)
        Me.Controls.Add(Me.SkinnedPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "UpdateWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ensuring all data is valid and up to date, please wait..."
        Me.SkinnedPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
