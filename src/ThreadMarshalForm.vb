'/// Abstract parent class for forms launched from within emulator's thread,
'/// while still wanting to be executed as if on main thread
'/// i.e. MessageBox.Show()
Public Class ThreadMarshalForm
    Inherits System.Windows.Forms.Form

    Public Delegate Sub processThreadMsgDel(ByRef parms() As Object)
    Public Delegate Sub raiseExceptionDel(ByVal ex As Exception)

    Public Sub New()
    End Sub

    '/// Used by thread to pass an exception back to the main thread
    Public exceptionRaised As Boolean

    ''' <summary>
    ''' The flag is set before the throw so that code checking exceptionRaised later still sees
    ''' the failure after this call unwinds.
    ''' </summary>
    Public Sub raiseException(ByVal ex As Exception)
        Me.exceptionRaised = True
        Throw ex
    End Sub

    '/// Must be overriden by children to provide message handling procedures
    '/// This can be thought of as being somewhat of an overgrown Invoke
    Overridable Sub processThreadMsg(ByRef parms() As Object)

    End Sub

End Class
