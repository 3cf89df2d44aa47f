Partial Class InputWindow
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

    Friend WithEvents inputMsg As System.Windows.Forms.Label
    Friend WithEvents userInput As System.Windows.Forms.TextBox
    Friend WithEvents okBtn As System.Windows.Forms.Button
    Friend WithEvents cancelBtn As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.inputMsg = New System.Windows.Forms.Label()
        Me.userInput = New System.Windows.Forms.TextBox()
        Me.okBtn = New System.Windows.Forms.Button()
        Me.cancelBtn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'inputMsg
        '
        Me.inputMsg.Location = New System.Drawing.Point(8, 8)
        Me.inputMsg.Name = "inputMsg"
        Me.inputMsg.Size = New System.Drawing.Size(272, 72)
        Me.inputMsg.TabIndex = 0
        Me.inputMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'userInput
        '
        Me.userInput.Location = New System.Drawing.Point(24, 88)
        Me.userInput.MaxLength = 10
        Me.userInput.Name = "userInput"
        Me.userInput.Size = New System.Drawing.Size(232, 20)
        Me.userInput.TabIndex = 1
        Me.userInput.Text = ""
        '
        'okBtn
        '
        Me.okBtn.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.okBtn.Location = New System.Drawing.Point(40, 120)
        Me.okBtn.Name = "okBtn"
        Me.okBtn.Size = New System.Drawing.Size(75, 24)
        Me.okBtn.TabIndex = 2
        Me.okBtn.Text = "OK"
        '
        'cancelBtn
        '
        Me.cancelBtn.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cancelBtn.Location = New System.Drawing.Point(160, 120)
        Me.cancelBtn.Name = "cancelBtn"
        Me.cancelBtn.Size = New System.Drawing.Size(75, 24)
        Me.cancelBtn.TabIndex = 2
        Me.cancelBtn.Text = "Cancel"
        '
        'InputWindow
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(282, 160)
        Me.ControlBox = False
        Me.Controls.Add(Me.okBtn)
        Me.Controls.Add(Me.userInput)
        Me.Controls.Add(Me.inputMsg)
        Me.Controls.Add(Me.cancelBtn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InputWindow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub

End Class
