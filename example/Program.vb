' A host program's part: the login, then the code generator, or with the argument "add" the add-login dialog.
Module Program
    Sub Main(ByVal args As String())
        If New frmLogin().ShowDialog() <> DialogResult.OK Then Return
        If args.Length > 0 AndAlso args(0) = "add" Then
            Application.Run(New frmLoginAdd())
        Else
            Dim host = Reflection.Assembly.GetExecutingAssembly().GetName()
            Application.Run(New frmGenerateCode("Example", host.Name, host.Version.Major, host.Version.Minor, Application.StartupPath))
        End If
    End Sub
End Module
