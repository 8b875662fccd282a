<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Answers windows as a user would: a WinForms timer waits for the next open form of a kind and acts on it.
Module Dialogs
    Private failure As Exception

    ' Acts on the first visible open form that isIt picks, once it is up.
    Function Answer(ByVal isIt As Func(Of Form, Boolean), ByVal act As Action(Of Form)) As Timer
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso isIt(x))
                                If f Is Nothing Then Return
                                tm.Stop()
                                Try
                                    act(f)
                                Catch ex As Exception
                                    failure = If(failure, ex)
                                    f.Close()
                                End Try
                            End Sub
        tm.Start()
        Return tm
    End Function

    Function Answer(Of T As Form)(ByVal act As Action(Of T)) As Timer
        Return Answer(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Function

    ' Shows the form modally, as a host does, with act run on it once it is up.
    Function ShowDialog(Of T As Form)(ByVal form As T, ByVal act As Action(Of T)) As DialogResult
        failure = Nothing
        Answer(act)
        Dim result As DialogResult = form.ShowDialog()
        If failure IsNot Nothing Then Throw New Exception("A dialog step failed.", failure)
        Return result
    End Function

    ' Answers the next open or save file dialog: types the path as the file name and accepts.
    Function AnswerFile(ByVal path As String) As Timer
        Return Answer(Function(f) f.GetType().Name = "DialogForm",
                      Sub(f)
                          f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                          CType(f.AcceptButton, Button).PerformClick()
                      End Sub)
    End Function

    ' How many MessageOf waits are open; a message goes to the innermost one.
    Private depth As Integer

    ' Clicks the button and gives back the text of the message that it showed, which is closed, or Nothing.
    Function MessageOf(ByVal button As Control) As String
        Dim text As String = Nothing
        depth += 1
        Dim mine As Integer = depth
        Dim tm As Timer = Answer(Function(f) mine = depth AndAlso (TypeOf f Is msgboxLORVATRO OrElse f.GetType().Name = "MessageBoxForm"),
                                 Sub(m)
                                     If TypeOf m Is msgboxLORVATRO Then
                                         text = m.Controls("lblMessage").Text
                                     Else
                                         text = CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m))
                                     End If
                                     m.Close()
                                 End Sub)
        Click(button)
        depth -= 1
        tm.Stop()
        Return text
    End Function

    Sub Click(ByVal button As Control)
        CType(button, Button).PerformClick()
    End Sub
End Module
