Imports System.IO

' The generator's jobs, run on a frmGenerateCode made as the example host makes it.
Public Class GenerateCodeTests
    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "security-" & Guid.NewGuid().ToString("N"))).FullName

    Private Shared Function Registration(ByVal table As String, ByVal licence As String) As String
        Return "<NewDataSet><" & table & "><LORVATRO1>" & myCode.makeCode("WD-WCC4N1234567", myCode.enm.Encrypt) &
            "</LORVATRO1><LORVATRO2>" & myCode.makeCode("example.local", myCode.enm.Encrypt) &
            "</LORVATRO2><LORVATRO3>" & myCode.makeCode("00:1A:2B:3C:4D:5E", myCode.enm.Encrypt) &
            "</LORVATRO3><LICENCE>" & licence & "</LICENCE></" & table & "></NewDataSet>"
    End Function

    Private Function WriteFile(ByVal name As String, ByVal text As String) As String
        Dim file As String = Path.Combine(folder, name)
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    ' Loads a file through "Load from XML file" and its open dialog; gives back the message shown, or Nothing.
    Private Function LoadXml(ByVal f As Form, ByVal file As String) As String
        Dim tm As Timer = AnswerFile(file)
        Dim message As String = MessageOf(f.Controls("btnLoadXML"))
        tm.Stop()
        Return message
    End Function

    Private Function LoadRegistration(ByVal f As Form) As String
        Return LoadXml(f, WriteFile("reg.xml", Registration("Registration", "Example Pro")))
    End Function

    Private Sub Generator(ByVal act As Action(Of Form))
        ShowDialog(New frmGenerateCode("Example", "Example", 1, 0, folder), Sub(f)
                                                                                 act(f)
                                                                                 If f.Visible Then Click(f.Controls("btnCancel"))
                                                                             End Sub)
    End Sub

    Private Shared Sub Choose(ByVal f As Form, ByVal list As String, ByVal index As Integer)
        CType(f.Controls(list), ComboBox).SelectedIndex = index
    End Sub

    <Fact>
    Public Sub ProductCodeIsModuleTypeAndTheSerialEncryptedByTheCodeText()
        Generator(Sub(f)
                      LoadRegistration(f)
                      Choose(f, "comModule", 1)
                      Choose(f, "comType", 1)
                      Assert.Equal("00:1A:2B:3", f.Controls("tbUser").Text)
                      Click(f.Controls("buGenHDD"))
                      Assert.Equal("EXAMPLE10", f.Controls("tbHDDSerial").Text)
                      Assert.Equal("11HGL9OSHCV", f.Controls("tbHDDCode").Text)
                      Assert.Equal(f.Controls("LaOutput").Text & "-11HGL9OSHCV", f.Controls("txtResult").Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub LicenceCodeEncryptsTheValidDateOrTheUnlimitedOne()
        Generator(Sub(f)
                      LoadRegistration(f)
                      Choose(f, "comModule", 1)
                      Dim unlimited As CheckBox = CType(f.Controls("chBoxUnlimeted"), CheckBox)
                      unlimited.Checked = False
                      CType(f.Controls("dtpDate"), DateTimePicker).Value = #3/5/2026#
                      Click(f.Controls("Button1"))
                      Assert.Equal("174BEBMQABBBB", f.Controls("LaOutput").Text)
                      unlimited.Checked = True
                      Click(f.Controls("Button1"))
                      Assert.Equal("331MUUQLLBBBB", f.Controls("LaOutput").Text)
                      Assert.StartsWith("331MUUQLLBBBB-", f.Controls("txtResult").Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub DecodedLicenceCodeGivesTheDateBackAndAChangedOneTheFirstOf2001()
        Generator(Sub(f)
                      LoadRegistration(f)
                      Click(f.Controls("Button1"))
                      Assert.Equal("Decripted licence code:" & vbCrLf & "31. 12. 2099 00:00", MessageOf(f.Controls("Button3")))
                      f.Controls("LaOutput").Text = "276LTTPKKAAAB"
                      Assert.Equal("Decripted licence code:" & vbCrLf & CStr(#1/1/2001#), MessageOf(f.Controls("Button3")))
                  End Sub)
    End Sub

    <Fact>
    Public Sub DecodedProductCodeGivesTheSerialBack()
        Generator(Sub(f)
                      LoadRegistration(f)
                      Choose(f, "comType", 2)
                      Click(f.Controls("buGenHDD"))
                      Assert.Equal("Decompile product code:" & vbCrLf & "EXAMPLE10", MessageOf(f.Controls("Button2")))
                  End Sub)
    End Sub

    <Fact>
    Public Sub LoadedRegistrationMakesTheCodesAgain()
        Generator(Sub(f)
                      Assert.Null(LoadRegistration(f))
                      Assert.Equal("Example Pro", f.Controls("lblProductName").Text)
                      Assert.Equal("WD-WCC4N12", f.Controls("tbUser").Text)
                      Assert.Equal("276LTTPKKAAAA-0087C0FJ83M", f.Controls("txtResult").Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub LoadReportsAMissingColumnOrTableAndRefusesADoctype()
        Generator(Sub(f)
                      Assert.Equal("XML file not contain LORVATRO2 column.", LoadXml(f, WriteFile("column.xml",
                          "<NewDataSet><Registration><LORVATRO1>1x</LORVATRO1><LORVATRO3>1x</LORVATRO3></Registration></NewDataSet>")))
                      Assert.Equal("No table.", LoadXml(f, WriteFile("table.xml", "<NewDataSet><Customer><Name>A</Name></Customer></NewDataSet>")))
                      Assert.Contains("DTD", LoadXml(f, WriteFile("doctype.xml",
                          "<!DOCTYPE NewDataSet []>" & Registration("Registration", "Example Pro"))))
                      Assert.Equal("", f.Controls("lblProductName").Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub PastedRegistrationIsSavedAndLoaded()
        Generator(Sub(f)
                      Answer(Of frmLicenceCode)(Sub(d)
                                                    Dim box As EPOrichtextBoxXML2 = CType(d.Controls("richResult"), EPOrichtextBoxXML2)
                                                    box.rtx.Text = Net.WebUtility.HtmlEncode(Registration("Organization", "Clip Licence"))
                                                    GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                                        Invoke(d.Controls("LinkLabel1"), New Object() {New LinkLabelLinkClickedEventArgs(CType(d.Controls("LinkLabel1"), LinkLabel).Links(0))})
                                                    Click(d.Controls("btnOK"))
                                                End Sub)
                      Assert.Null(MessageOf(f.Controls("btnUseClipBoard")))
                      Assert.Equal(Registration("Organization", "Clip Licence"), File.ReadAllText(Path.Combine(folder, "Registered.xml")))
                      Assert.Equal("Clip Licence", f.Controls("lblProductName").Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub CancelledPasteCreatesNoFileAndSaveAsSavesTheText()
        Dim saved As String = Path.Combine(folder, "saved.xml"), savedMessage As String = Nothing, failedMessage As String = Nothing
        Generator(Sub(f)
                      Answer(Of frmLicenceCode)(Sub(d) Click(d.Controls("btnCancel")))
                      Assert.Equal("There were no file created.", MessageOf(f.Controls("btnUseClipBoard")))
                      ' A Save As given up, then an OK whose save fails (a folder holds the name), create no file either.
                      Dim blocked As String = Directory.CreateDirectory(Path.Combine(folder, "Registered.xml")).FullName
                      Answer(Of frmLicenceCode)(Sub(d)
                                                    Dim tm As Timer = Answer(Function(x) x.GetType().Name = "DialogForm", Sub(x) x.Close())
                                                    Assert.Null(MessageOf(d.Controls("btnSaveAs")))
                                                    tm.Stop()
                                                    failedMessage = MessageOf(d.Controls("btnOK"))
                                                    Click(d.Controls("btnCancel"))
                                                End Sub)
                      Assert.Equal("There were no file created.", MessageOf(f.Controls("btnUseClipBoard")))
                      Assert.Contains("Registered.xml", failedMessage)
                      Directory.Delete(blocked)
                      Answer(Of frmLicenceCode)(Sub(d)
                                                    CType(d.Controls("richResult"), EPOrichtextBoxXML2).rtx.Text = "pasted text"
                                                    Dim tm As Timer = AnswerFile(saved)
                                                    savedMessage = MessageOf(d.Controls("btnSaveAs"))
                                                    tm.Stop()
                                                    Click(d.Controls("btnCancel"))
                                                End Sub)
                      Assert.Null(MessageOf(f.Controls("btnUseClipBoard")))
                  End Sub)
        Assert.Equal(saved & " was saved.", savedMessage)
        Assert.Equal("pasted text", File.ReadAllText(saved))
        Assert.False(File.Exists(Path.Combine(folder, "Registered.xml")))
    End Sub

    <Fact>
    Public Sub OKAndCancelCloseTheGenerator()
        For Each button As String In {"btnOK", "btnCancel"}
            Dim open As Boolean = True
            ShowDialog(New frmGenerateCode("Example", "Example", 1, 0, folder), Sub(f)
                                                                                     Click(f.Controls(button))
                                                                                     open = f.Visible
                                                                                 End Sub)
            Assert.False(open)
        Next
    End Sub
End Class
