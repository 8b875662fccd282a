<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Answers windows as a user would: a WinForms timer waits for the next open form of a type and acts on it.
Module Dialogs
    Private failure As Exception

    ' Acts on the first visible form of type T that opens while the caller's dialog runs.
    Function Answer(Of T As Form)(ByVal act As Action(Of T)) As Timer
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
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

    ' Shows the form modally, as a host does, with act run on it once it is up.
    Function ShowDialog(Of T As Form)(ByVal form As T, ByVal act As Action(Of T)) As DialogResult
        failure = Nothing
        Answer(act)
        Dim result As DialogResult = form.ShowDialog()
        If failure IsNot Nothing Then Throw New Exception("A dialog step failed.", failure)
        Return result
    End Function

    ' Clicks the button and gives back the text of the message it showed, which is closed, or Nothing.
    Function MessageOf(ByVal button As Control) As String
        Dim text As String = Nothing
        Dim tm As Timer = Answer(Of msgboxLORVATRO)(Sub(m)
                                                        text = m.Controls("lblMessage").Text
                                                        m.Close()
                                                    End Sub)
        CType(button, Button).PerformClick()
        tm.Stop()
        Return text
    End Function

    Sub Click(ByVal button As Control)
        CType(button, Button).PerformClick()
    End Sub
End Module
