' Stand-in for the maker's LORVATRO.UI library, which can't be had: a modal message form.
Namespace LORVATRO.UI
    Public Class msgboxLORVATRO
        Inherits Form

        Public Enum dlg
            OK
            [Stop]
            [Error]
            ERR
        End Enum

        Public Result As DialogResult

        ' Shows text, and each further text that isn't blank on a line of its own, until OK is pressed.
        Public Sub New(ByVal kind As dlg, ByVal text As String, ByVal text2 As String, ByVal text3 As String, ByVal text4 As String)
            Me.Text = kind.ToString()
            Dim message As New Label()
            message.Name = "lblMessage"
            message.Dock = DockStyle.Fill
            message.Text = String.Join(Environment.NewLine, New String() {text, text2, text3, text4}.Where(Function(s) s <> ""))
            Dim ok As New Button()
            ok.Text = "OK"
            ok.DialogResult = DialogResult.OK
            ok.Dock = DockStyle.Bottom
            Controls.Add(message)
            Controls.Add(ok)
            AcceptButton = ok
            ClientSize = New Size(320, 110)
            StartPosition = FormStartPosition.CenterScreen
            Result = ShowDialog()
        End Sub
    End Class

    Public Class MessageBox
        Public Shared Function Show(ByVal text As String, ByVal kind As msgboxLORVATRO.dlg) As DialogResult
            Return New msgboxLORVATRO(kind, text, "", "", "").Result
        End Function
    End Class
End Namespace
