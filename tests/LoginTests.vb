Public Class LoginTests
    Private Shared Function Login(ByVal password As String) As DialogResult
        Return ShowDialog(New frmLogin(), Sub(f)
                                              f.Controls("txtPassword").Text = password
                                              Click(f.Controls("btnOK"))
                                          End Sub)
    End Function

    <Fact>
    Public Sub RightPasswordGivesOK()
        Assert.Equal(DialogResult.OK, Login("ADMIN_PASSWORD_PLACEHOLDER"))
    End Sub

    <Fact>
    Public Sub WrongPasswordGivesCancel()
        Assert.Equal(DialogResult.Cancel, Login("guess"))
    End Sub

    <Fact>
    Public Sub BlankLoginKeepsTheFormOpen()
        Dim message As String = Nothing, open As Boolean
        Dim result As DialogResult = ShowDialog(New frmLogin(), Sub(f)
                                                                     f.Controls("txtLogin").Text = ""
                                                                     f.Controls("txtPassword").Text = "ADMIN_PASSWORD_PLACEHOLDER"
                                                                     message = MessageOf(f.Controls("btnOK"))
                                                                     open = f.Visible
                                                                     Click(f.Controls("btnCancel"))
                                                                 End Sub)
        Assert.NotNull(message)
        Assert.True(open)
        Assert.Equal(DialogResult.Cancel, result)
    End Sub

    <Fact>
    Public Sub AddLoginClosesOnlyWhenTheLoginIsFilled()
        Dim blankMessage As String = Nothing, openAfterBlank As Boolean, message As String = "", closed As Boolean
        ShowDialog(New frmLoginAdd(), Sub(f)
                                          blankMessage = MessageOf(f.Controls("btnOK"))
                                          openAfterBlank = f.Visible
                                          f.Controls("txtLogin").Text = "operator"
                                          message = MessageOf(f.Controls("btnOK"))
                                          closed = Not f.Visible
                                      End Sub)
        Assert.NotNull(blankMessage)
        Assert.True(openAfterBlank)
        Assert.Null(message)
        Assert.True(closed)
    End Sub
End Class
