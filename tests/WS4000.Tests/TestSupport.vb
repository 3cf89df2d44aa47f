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

    ''' <summary>
    ''' Answers the dialogs (message boxes, InputWindow, file dialogs) that show while an action
    ''' runs, the top one each time, in order: "Yes" clicks the control with that text, "name>OK"
    ''' first puts name in the dialog's text box. Returns "caption: text" of each message box.
    ''' </summary>
    Public Shared Function Answer(ByVal action As Action, ByVal ParamArray answers As String()) As ArrayList
        Dim seen As New ArrayList, left As New Queue(Of String)(answers), last As Form = Nothing
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim answerer As New Timer With {.Interval = 50}
        AddHandler answerer.Tick, Sub()
                                      Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                      If top Is Nothing OrElse top Is last OrElse left.Count = 0 Then Return
                                      last = top
                                      Dim a() As String = left.Dequeue().Split(">"c), all As New List(Of Control)
                                      Dim walk As Action(Of Control) = Sub(c)
                                                                           For Each k As Control In c.Controls : all.Add(k) : walk(k) : Next
                                                                       End Sub
                                      walk(top)
                                      If a.Length = 2 Then all.First(Function(c) TypeOf c Is TextBox OrElse TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = a(0)
                                      Dim text = top.GetType().GetField("msgbox_text", flags)
                                      If text IsNot Nothing Then seen.Add(top.Text & ": " & CStr(text.GetValue(top)))
                                      Dim target As Control = all.First(Function(c) c.Text.Replace("&", "") = a(a.Length - 1))
                                      top.BeginInvoke(Sub() target.GetType().GetMethod("OnClick", flags).Invoke(target, {EventArgs.Empty}))
                                  End Sub
        answerer.Start()
        Try
            action()
        Finally
            answerer.Dispose()
        End Try
        Return seen
    End Function
End Class
