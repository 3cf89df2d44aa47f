Public Class InputWindow
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal title As String, ByVal msg As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Text = title
        Me.inputMsg.Text = msg
    End Sub

    Public inputString As String

    Private Sub cancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelBtn.Click
        ' The pattern can never produce "0", so callers can tell a cancel apart from a valid name.
        inputString = "0"
        Me.Close()
    End Sub

    Private Sub okBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles okBtn.Click
        ' The name must start with a letter, then use letters, digits, underscores or spaces, and
        ' not end in a space. "A" passes, "1a" and "Ab " fail. MaxLength caps input at 10.
        Dim test As New System.Text.RegularExpressions.Regex("^[A-Za-z](?:\w| )*?(?<! )$")
        If test.Match(userInput.Text).Success Then
            inputString = userInput.Text
            Me.Close()
        Else
            MessageBox.Show("You must enter a valid alphanumeric profile name that starts with a letter and is at least 1 character long. It may not contain symbols.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub userInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles userInput.KeyDown
        If e.KeyCode = Keys.Return Then
            Me.okBtn.PerformClick()
        End If
    End Sub
End Class
