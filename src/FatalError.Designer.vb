Partial Class FatalError
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents exception As System.Windows.Forms.TextBox
    Friend WithEvents message As System.Windows.Forms.Label
    Friend WithEvents copyBtn As System.Windows.Forms.Button
    Friend WithEvents SkinnedPanel1 As NETXP.Controls.SkinnedPanel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FatalError))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.message = New System.Windows.Forms.Label()
        Me.exception = New System.Windows.Forms.TextBox()
        Me.copyBtn = New System.Windows.Forms.Button()
        Me.SkinnedPanel1 = New NETXP.Controls.SkinnedPanel()
        Me.SkinnedPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(392, 80)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(72, 128)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'message
        '
        Me.message.Location = New System.Drawing.Point(8, 8)
        Me.message.Name = "message"
        Me.message.Size = New System.Drawing.Size(472, 64)
        Me.message.TabIndex = 1
        '
        'exception
        '
        Me.exception.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.exception.Location = New System.Drawing.Point(16, 80)
        Me.exception.Multiline = True
        Me.exception.Name = "exception"
        Me.exception.ReadOnly = True
        Me.exception.Size = New System.Drawing.Size(360, 128)
        Me.exception.TabIndex = 2
        Me.exception.Text = ""
        '
        'copyBtn
        '
        Me.copyBtn.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.copyBtn.Location = New System.Drawing.Point(152, 224)
        Me.copyBtn.Name = "copyBtn"
        Me.copyBtn.Size = New System.Drawing.Size(160, 23)
        Me.copyBtn.TabIndex = 3
        Me.copyBtn.Text = "Copy error text to clipboard"
        '
        'SkinnedPanel1
        '
        Me.SkinnedPanel1.BackColor = System.Drawing.Color.Transparent
        Me.SkinnedPanel1.Controls.Add(Me.exception)
        Me.SkinnedPanel1.Controls.Add(Me.message)
        Me.SkinnedPanel1.Controls.Add(Me.PictureBox1)
        Me.SkinnedPanel1.Controls.Add(Me.copyBtn)
        Me.SkinnedPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SkinnedPanel1.Location = New System.Drawing.Point(0, 0)
        Me.SkinnedPanel1.Name = "SkinnedPanel1"
        Me.SkinnedPanel1.Size = New System.Drawing.Size(482, 264)
        Me.SkinnedPanel1.TabIndex = 4
        Me.SkinnedPanel1.Text = "SkinnedPanel1"
        '
        'FatalError
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(482, 264)
        Me.Controls.Add(Me.SkinnedPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FatalError"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Fatal Error"
        Me.TopMost = True
        Me.SkinnedPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
