Public Class frmLoginAdd

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.myClick
        ' Invalid input keeps the form open; valid input closes it without setting a DialogResult
        ' here.
        If Me.Check = False Then Exit Sub
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.myClick
        Me.Close()
    End Sub
End Class
