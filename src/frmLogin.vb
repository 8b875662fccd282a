''' <summary>
''' Shows a login dialog with the login name prefilled; OK closes it with OK only when the typed
''' password equals a fixed string and with Cancel otherwise, and the Cancel button always closes
''' with Cancel.
''' </summary>
Public Class frmLogin

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.myClick
        ' When Check returns False the dialog stays open and no DialogResult is set.
        If Check() = False Then Exit Sub

        If txtPassword.Text = "ADMIN_PASSWORD_PLACEHOLDER" Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If

        Me.Close()
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.myClick
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the password is compared in btnOK_Click, so this login text plays no part in the
        ' result.
        txtLogin.Text = "Administrator"
    End Sub

End Class
