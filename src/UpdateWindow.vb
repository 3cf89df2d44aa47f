Public Class UpdateWindow
    Inherits WS4000.ThreadMarshalForm
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        updateSucceeded = False
    End Sub

    '''''
    ''' ### My code to setup for threading from UI
    '''
    Private updater As UpdateClass
    Public updateSucceeded As Boolean
    '''
    '''''

    '''
    '''### The below Overrides were created by me to deal with the form having
    '''### to marshal threads through the update thread, but direct to the
    '''### UI... thread (it can get a bit complicated) ###
    '''
    Public Overrides Sub processThreadMsg(ByRef parms() As Object)
        ' parms(0) names the command, case-insensitively. The remaining slots follow the callee's
        ' argument order, and an unknown command is ignored.
        Dim msg As String = CStr(parms(0)).ToLower
        If msg = "done" Then
            Me.done()
        ElseIf msg = "msgbox" Then
            ' parms(3) and parms(4) carry the numeric values of MessageBoxButtons and
            ' MessageBoxIcon.
            Me.msgBox(CStr(parms(1)), CStr(parms(2)), CInt(parms(3)), CInt(parms(4)))
        ElseIf msg = "stepbar" Then
            Me.stepBar(CInt(parms(1)))
        ElseIf msg = "error" Then
            Me.errorMsg(CStr(parms(1)))
        ElseIf msg = "statusmsg" Then
            Me.updateStatus(CStr(parms(1)))
        ElseIf msg = "barmax" Then
            Me.setMax(CInt(parms(1)))
        End If
    End Sub
    Private err As Boolean
    Public Sub msgBox(ByVal msg As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon)
        MessageBox.Show(msg, caption, buttons, icon)
    End Sub
    Public Sub errorMsg(ByVal msg As String)
        Me.err = True
        Me.updateSucceeded = False
        MessageBox.Show(msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Me.Close()
    End Sub
    Public Sub setMax(ByVal max As Integer)
        progress.Maximum = max
    End Sub
    Public Sub stepBar(ByVal stepby As Integer)
        ' Step is changed only for this call and reset to 1, the value that Load and the designer
        ' use.
        progress.Step = stepby
        progress.PerformStep()
        progress.Step = 1
    End Sub
    Public Sub updateStatus(ByVal msg As String)
        status.Text = msg
    End Sub
    Public Sub done()
        ' Success requires both no error message and no exception passed back through
        ' raiseException.
        updateSucceeded = Not err AndAlso Not exceptionRaised
        Me.Close()
    End Sub
    '''
    '''''

    '''''
    ''' ### Below added by me to start the thread (from my class) 
    '''
    Private Sub UpdateWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        progress.Step = 1
        updater = New UpdateClass(Me)
        updater.StartThread()
    End Sub

    Private Sub UpdateWindow_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Any close other than through done(), including errorMsg or the user closing the window,
        ' aborts the updater.
        If Not Me.updateSucceeded Then
            updater.Abort()
        Else

        End If
    End Sub
    '''''

#End Region

End Class
