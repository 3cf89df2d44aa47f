''' <summary>
''' A very barebones protocol for using Win32 like threads.
''' </summary>
Partial Public MustInherit Class WorkerThread
    Private workThread As System.Threading.Thread
    Protected callingForm As ThreadMarshalForm

    ''' <param name="threadName">Name of the thread to add to the work thread.</param>
    ''' <param name="cFrm">Form responsible for the jobs creation and to send notification messages to</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal threadName As String, ByRef cFrm As ThreadMarshalForm)
        workThread = New System.Threading.Thread(AddressOf Me.start)
        workThread.Name = threadName
        callingForm = cFrm
    End Sub

    ''' <summary>
    ''' Message sending helper method
    ''' </summary>
    ''' <param name="parms">
    ''' Array of parameters appropriately packaged for 
    ''' ThreadMarshalForm.processThreadMsg to handle them
    ''' </param>
    ''' <remarks>
    ''' The "magic" string by which this does its thing is asynchronous.
    ''' The correct invocation is to send an array like 
    ''' ("operationCode", value, ...)
    ''' as described in the specifics of each implementation and the underlying 
    ''' implementation will not block
    ''' </remarks>
    Protected Sub invokeMethod(ByRef parms() As Object)
        ' Wrapping the array makes BeginInvoke pass it as one argument to processThreadMsg instead
        ' of spreading its elements across separate parameters.
        Dim parm() As Object = {parms}
        ' BeginInvoke queues the call on the form's UI thread and returns at once, so the worker
        ' never waits on the form. The form's handle must already exist.
        callingForm.BeginInvoke(New ThreadMarshalForm.processThreadMsgDel(AddressOf Me.callingForm.processThreadMsg), parm)
    End Sub

    Public ReadOnly Property Alive() As Boolean
        Get
            ' This is False both before StartThread and after the thread has finished.
            Return workThread.IsAlive
        End Get
    End Property

    ''' <summary>
    ''' The thread's entry point: runs the work, then reports "done". An exception from the work
    ''' goes back to the form's UI thread through raiseException.
    ''' </summary>
    Private Sub start()
        Try
            beginwork()
        Catch ex As System.Threading.ThreadAbortException
            Exit Sub
        Catch ex As Exception
            callingForm.BeginInvoke(New ThreadMarshalForm.raiseExceptionDel(AddressOf raiseOnForm), New Object() {ex})
            Exit Sub
        End Try
        threadDone()
    End Sub

    ''' <summary>
    ''' Runs on the form's UI thread. The exception rethrown by raiseException goes to the
    ''' application's ThreadException handler, as the Windows message loop does with an exception
    ''' from a BeginInvoke call (Mono keeps such an exception in the call's result instead).
    ''' </summary>
    Private Sub raiseOnForm(ByVal ex As Exception)
        Try
            callingForm.raiseException(ex)
        Catch raised As Exception
            Application.OnThreadException(raised)
        End Try
    End Sub

    Private Sub threadDone()
        invokeMethod(New Object() {"done"})
    End Sub

    Public Sub StartThread()
        ' A thread can be started only once, so a second call throws ThreadStateException.
        workThread.Start()
    End Sub

    ''' <summary>
    ''' Fire and forget thread cancelation
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Abort()
        workThread.Abort()
    End Sub

    Public Sub updateStatus(ByVal msg As String)
        invokeMethod(New Object() {"statusmsg", msg})
    End Sub

    Public Sub stepBar(ByVal stepBy As Integer)
        invokeMethod(New Object() {"stepbar", stepBy})
    End Sub

    Protected Sub setMax(ByVal max As Integer)
        invokeMethod(New Object() {"barmax", max})
    End Sub

    Protected Sub showError(ByVal errorMsg As String)
        invokeMethod(New Object() {"error", errorMsg})
    End Sub

    Protected Sub showMsgBox(ByVal msg As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon)
        ' The message box is shown by the form on the UI thread. Its result cannot reach the
        ' worker, since this call does not wait.
        invokeMethod(New Object() {"msgbox", msg, caption, buttons, icon})
    End Sub

    ''' <summary>
    ''' Thread procedure
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride Sub beginwork()

End Class
