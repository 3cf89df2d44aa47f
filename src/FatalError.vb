Public Class FatalError
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal ex As Exception)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.ex = ex
        ' Replaces the designer's CenterParent.
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Declare Function DeclareBeep Lib _
"kernel32" Alias "Beep" (ByVal dwFreq As Integer, _
ByVal dwDuration As Integer) As Integer

    Dim ex As Exception
    Public soundFile As String
    Private bomb As WS4000.Org.Mentalis.Multimedia.SoundFile
    Private bombThd As System.Threading.Thread

    Private Sub copyBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles copyBtn.Click
        copyBtn.Enabled = False
        ' True keeps the text on the clipboard after the emulator exits.
        Clipboard.SetDataObject(exception.Text, True)
        Dim msg As String = "The debugging information has been copied to your clipboard. You will now be taken to the beta forum, where you can paste this data into the debugging thread"

        If Startup.publicVersion Then
            msg = "The debugging information has been copied to your clipboard. Now, please go to www.emulator-forum.example, and paste this information into the exceptions thread. This will help to make a more robust emulator."
        End If

        MessageBox.Show(msg, "Copied to clipboard", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Me.Close()
    End Sub

    Private Sub setupTheBomb()
        Dim r As New Random()
        ' The upper bound of Random.Next is exclusive, so this picks crash0.wav through
        ' crash10.wav, which is eleven names.
        Me.soundFile = "crash" & r.Next(0, 11).ToString & ".wav"
        Console.WriteLine(soundFile)
    End Sub

    Private Sub playBomb()
        ' The sound is copied to Startup.crashFile because SoundFile opens it by path, and the
        ' file is deleted once playback ends, or when the dialog's Closing aborts this thread.
        Try
            Using f As New System.IO.FileStream(Startup.crashFile, IO.FileMode.Create), b As System.IO.Stream = Startup.getResource(Me.soundFile)
                Dim buff() As Byte
                ReDim buff((b.Length - 1))
                b.Read(buff, 0, buff.Length)
                f.Write(buff, 0, buff.Length)
            End Using
            bomb = New Org.Mentalis.Multimedia.SoundFile(Startup.crashFile)
            bomb.Play()
            ' Waits for the sound's length plus 100 so that Dispose and the delete do not cut it
            ' short. Only bombThd sleeps here.
            System.Threading.Thread.Sleep(bomb.Length + 100)
        Finally
            If Not bomb Is Nothing Then bomb.Dispose()
            System.IO.File.Delete(Startup.crashFile)
        End Try
    End Sub

    ''' <summary>
    ''' Nine 1800 Hz beeps of 60 ms each, one every 125 ms, about 1.1 seconds in all.
    ''' </summary>
    Private Sub doBeep()
        Dim i As Integer = 1
        While i <= 9
            DeclareBeep(1800, 60)
            System.Threading.Thread.Sleep(125)
            i += 1
        End While

    End Sub

    Private Sub FatalError_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the first FatalError shows details. crashed stays set after that, so any later one
        ' closes itself on load.
        If Startup.crashed = True Then
            Me.Close()
        ElseIf Not ex Is Nothing Then
            Startup.crashed = True
            If Startup.publicVersion = True Then
                Me.message.Text = "The emulator has encountered a fatal exception, and will have to exit now. The details of the error have been provided in the text box below. Please copy this text onto the clipboard, and then go to www.emulator-forum.example, Bug Reports forum. There is an exception thread there. Post a reply to this thread with the clipboard's contents as the body. You have my sincere apologizes for any inconvenience, and hopefully the information you provide will eliminate the problem."
            Else
                Me.message.Text = "The emulator has encountered a fatal exception, and will have to exit now. The details of the error have been provided in the text box below. Please copy this text onto the clipboard. Once you close this window a new web browser will open to a reply page to the exceptions thread on the beta forums. Paste the text in the thread. You have my sincere apologizes for any inconvenience, and hopefully the information you provide will eliminate the problem."
            End If

            setupTheBomb()
            bombThd = New System.Threading.Thread(AddressOf Me.playBomb)
            bombThd.Start()
            'make sure the bomb is playing, audibly, before the form closes... if needed
            If Me.soundFile = "crash9.wav" Then
                System.Threading.Thread.Sleep(5800) 'delay until bomb has completed
            End If
            Me.exception.Text = "Emulator version is: " + Startup.getVersion + vbNewLine + vbNewLine + ex.ToString
        End If
    End Sub

    Private Sub FatalError_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not bombThd Is Nothing Then
            ' Stops the sound thread if it is still running when the dialog closes; playBomb
            ' then releases the sound and its file.
            bombThd.Abort()
        End If
        ' The silent close of a later FatalError started no sound thread and opens no page.
        If Startup.publicVersion = False AndAlso Not bombThd Is Nothing Then
            System.Diagnostics.Process.Start("http://www.emulator-forum.example/forum/index.php?act=Post&CODE=02&f=7&t=184")
        End If
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

End Class
