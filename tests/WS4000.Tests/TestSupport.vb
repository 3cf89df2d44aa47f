' Windows Forms under Mono keeps to one thread at a time, so the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Closes the message boxes that the program's code shows while an action runs, and keeps the
''' caption and text of each, so a test can run code that would otherwise wait for a click.
''' </summary>
Public Class Dialogs
    Public Shared Function AutoClose(ByVal action As Action) As ArrayList
        Dim seen As New ArrayList
        Dim closer As New Timer
        closer.Interval = 50
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If f.GetType().Name = "MessageBoxForm" Then
                                            Dim textField = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                            seen.Add(f.Text & ": " & CStr(textField.GetValue(f)))
                                            f.Close()
                                        End If
                                    Next
                                End Sub
        closer.Start()
        Try
            action()
        Finally
            closer.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>Runs the message loop until the condition holds or the time runs out.</summary>
    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 60) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        While Not condition() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function

    ''' <summary>Calls one of the program's private module or class members.</summary>
    Public Shared Function CallPrivate(ByVal type As Type, ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object()) As Object
        Dim m = type.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance)
        Return m.Invoke(target, args)
    End Function
End Class
