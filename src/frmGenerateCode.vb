Imports System.IO
Imports System.Data
Imports System.Xml
Imports LORVATRO.UI

Public Class frmGenerateCode

    Dim pAppName As String
    Dim pAppNameEXE As String
    Dim pMajor, pMinor As Integer
    Dim pDiskNumber, pDomain As String
    Dim pMacAddress As String
    Dim pFilename As String

    Public Enum enm_open
        dialog
        non_dialog
    End Enum

    Public Sub New(ByVal AppName As String, ByVal AppNameExe As String, _
    ByVal Major As Integer, ByVal Minor As Integer, ByVal filename As String)
        MyBase.New()
        pAppName = AppName
        pAppNameEXE = AppNameExe
        pMajor = Major
        pMinor = Minor
        pFilename = filename

        InitializeComponent()
    End Sub

    Dim Data As New CAfinCrypto(17, 15)
    Dim HDD As New CHDDCrypto(49, 12)
    Dim time As Boolean = False
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.myClick

        'Licence code
        Data.Modul = Me.comModule.SelectedIndex
        ' The truncation must match the decode path, otherwise the key differs and decoding fails.
        If tbUser.Text.Length > 10 Then tbUser.Text = tbUser.Text.Substring(0, 10)
        Data.Key1 = GetKey(tbUser.Text)
        ' With only two modules this always equals the selected index.
        Data.Key2 = Me.comModule.SelectedIndex Mod 23
        ' The short date follows the current culture, and decoding returns that same string.
        Data.Decrypted = dtpDate.Value.ToShortDateString
        Me.LaOutput.Text = Data.Encrypt

        MakeResult()
    End Sub

    Private Sub DecompileLicenceCode()
        Data.Encrypted = LaOutput.Text
        Data.Modul = Me.comModule.SelectedIndex
        If tbUser.Text.Length > 10 Then tbUser.Text = tbUser.Text.Substring(0, 10)
        Data.Key1 = GetKey(tbUser.Text)
        Data.Key2 = Me.comModule.SelectedIndex Mod 23

        Call MessageBox.Show("Decripted licence code:" & ControlChars.NewLine & Data.Decrypt, msgboxLORVATRO.dlg.OK)
    End Sub
    
    Private Sub MakeResult()
        ' The result is the licence code, a hyphen, then the product code.
        txtResult.Text = Trim(LaOutput.Text) & "-" & Trim(tbHDDCode.Text)
    End Sub

    Private Sub frmGenerateCode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        comModule.SelectedIndex = 0

        comType.SelectedIndex = 0
        txtProductName.Text = UCase(pAppNameEXE)
        ' pMajor must be 0-13 and pMinor 0-9, or setting the index throws during Load.
        comMajor.SelectedIndex = pMajor
        comMinor.SelectedIndex = pMinor

        'licence code
        Data.Key1 = 13
        Data.Key2 = 13

        ' No registration data is loaded yet, so failures here go only to debug output and the
        ' form still opens.
        Try
            buGenHDD_Click(Nothing, Nothing)
        Catch ex As Exception
            Debug.WriteLine(Err.Description)
        End Try

    End Sub

    Function GetKey(ByVal paUser As String) As Integer
        If paUser.Length = 0 Then Exit Function
        Dim i, sum As Integer
        For i = 0 To paUser.Length - 1
            sum += AscW(paUser(i))
        Next
        ' Integer average of the UTF-16 code units. For example, "AB" gives (65 + 66) \ 2 = 65.
        ' Empty text returns 0 through the early exit. Callers cut the text to 10 characters
        ' first, so the sum cannot overflow.
        GetKey = sum \ paUser.Length
    End Function

    Private Sub buGenHDD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buGenHDD.Click

        If comType.SelectedIndex = 0 Then tbUser.Text = pDiskNumber
        If comType.SelectedIndex = 1 Then tbUser.Text = pMacAddress
        If comType.SelectedIndex = 2 Then tbUser.Text = pDomain

        If tbUser.Text.Length > 10 Then
            tbUser.Text = tbUser.Text.Substring(0, 10)
        End If


        ' Trimming runs after the 10-character cut, so the text can end up shorter than 10.
        tbUser.Text = tbUser.Text.Trim()

        tbUser.Text = tbUser.Text.Replace(" ", "")


        ' Minor is appended by index and major by item text. Both lists hold "0".."9" and
        ' "0".."13" in order, so index and text match. For example, product "APP", major "2" and
        ' minor index 3 give "APP23".
        tbHDDSerial.Text = Me.txtProductName.Text & comMajor.SelectedItem & comMinor.SelectedIndex
        ' Keys come from the user text, so decoding only works if tbUser holds the same trimmed
        ' text that was used to generate.
        HDD.CountKeys(tbUser.Text)
        HDD.DecryptedStr = tbHDDSerial.Text
        HDD.Encrypt()
        ' The module index (0-1) and type index (0-2) are always single digits, so the first two
        ' characters of the product code record them. For example, Server licence with Disk Number
        ' gives "10" plus the encrypted text.
        tbHDDCode.Text = CStr(comModule.SelectedIndex) & CStr(comType.SelectedIndex) & HDD.Encrypted

        MakeResult()
    End Sub

    Private Sub DecompileProductCode()
        If tbUser.Text.Length > 10 Then tbUser.Text = tbUser.Text.Substring(0, 10)
        HDD.CountKeys(tbUser.Text)
        HDD.Encrypted = Mid(tbHDDCode.Text, 3)
        HDD.DecryptStr()
        Call MessageBox.Show("Decompile product code:" & ControlChars.NewLine & HDD.DecryptedStr, msgboxLORVATRO.dlg.OK)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.myClick
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.myClick
        Me.Close()
    End Sub

    Private Sub chBoxUnlimeted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chBoxUnlimeted.CheckedChanged
        If chBoxUnlimeted.Checked Then
            ' The fixed far date is used to mean no expiry.
            dtpDate.Value = #12/31/2099#
        Else
            dtpDate.Value = Now
        End If
    End Sub

    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.myClick
        DecompileLicenceCode()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.myClick
        DecompileProductCode()
    End Sub

    Private Sub comType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comType.SelectedIndexChanged
        buGenHDD_Click(Nothing, Nothing)
        Button1_Click(Nothing, Nothing)
    End Sub

    Private Sub comMajor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        buGenHDD_Click(Nothing, Nothing)
    End Sub
    Private Sub comMinor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        buGenHDD_Click(Nothing, Nothing)
    End Sub
    Private Sub LoadDataFromLicenceXML(ByVal FileXML As String)

        Dim dl As New DataSet
        Dim dr As DataRow
        Dim T As DataTable

        Try

            ' DLGopen returns Nothing on cancel or a missing file, which ends the load here.
            If FileXML Is Nothing Then Exit Sub

            Dim settings As New XmlReaderSettings
            ' A file containing a DOCTYPE raises an exception, which is shown in the message box
            ' below.
            settings.DtdProcessing = DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            Using reader As XmlReader = XmlReader.Create(FileXML, settings)
                dl.ReadXml(reader)
            End Using

            T = dl.Tables("Registration")
            ' Either table name is accepted, with Registration taking priority.
            If T Is Nothing Then T = dl.Tables("Organization")
            If T Is Nothing Then
                MessageBox.Show("No table.", msgboxLORVATRO.dlg.Stop)
                Exit Sub
            Else
                With T
                    ' An empty table throws here, and the outer Catch reports it.
                    dr = .Rows(0)

                    If Not .Columns.Contains("LORVATRO1") Then
                        MessageBox.Show("XML file not contain LORVATRO1 column.", msgboxLORVATRO.dlg.Stop)
                        Exit Sub
                    End If
                    ' Each field is assigned before the next column is checked, so values read
                    ' before a missing column are kept.
                    pDiskNumber = myCode.makeCode(dr("LORVATRO1"), myCode.enm.Dekrypt)

                    If Not .Columns.Contains("LORVATRO3") Then
                        MessageBox.Show("XML file not contain LORVATRO3 column.", msgboxLORVATRO.dlg.Stop)
                        Exit Sub
                    End If
                    pMacAddress = myCode.makeCode(dr("LORVATRO3"), myCode.enm.Dekrypt)

                    If Not .Columns.Contains("LORVATRO2") Then
                        MessageBox.Show("XML file not contain LORVATRO2 column.", msgboxLORVATRO.dlg.Stop)
                        Exit Sub
                    End If
                    pDomain = myCode.makeCode(dr("LORVATRO2"), myCode.enm.Dekrypt)

                    If Not .Columns.Contains("LICENCE") Then
                        MessageBox.Show("XML file not contain LICENCE column.", msgboxLORVATRO.dlg.Stop)
                        Exit Sub
                    End If
                    lblProductName.Text = dr("LICENCE")

                End With
            End If

            If comType.SelectedIndex = 0 Then tbUser.Text = pDiskNumber
            If comType.SelectedIndex = 1 Then tbUser.Text = pMacAddress
            If comType.SelectedIndex = 2 Then tbUser.Text = pDomain

            If tbUser.Text.Length > 10 Then
                tbUser.Text = tbUser.Text.Substring(0, 10)
            End If


            tbUser.Text = tbUser.Text.Trim()

            tbUser.Text = tbUser.Text.Replace(" ", "")


            ' The product code is built before the licence code, so the last MakeResult combines
            ' two current values.
            buGenHDD_Click(Nothing, Nothing)
            Button1_Click(Nothing, Nothing)

        Catch ex As Exception
            MessageBox.Show(ex.Message, msgboxLORVATRO.dlg.Error)
        End Try
    End Sub

    Private Sub btnLoadXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadXML.myClick
        Dim xmlFileName As String
        xmlFileName = DLGopen()
        LoadDataFromLicenceXML(xmlFileName)
    End Sub

    Private Function DLGopen() As String
        Dim fd As New OpenFileDialog
        fd.CheckFileExists = True
        fd.CheckPathExists = True
        fd.AddExtension = True
        fd.DefaultExt = "*.xml"
        fd.Filter = "XML files (*.xml)|*.xml|All files (*.*)|*.*"
        Dim mb As msgboxLORVATRO
        If fd.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Function
        End If
        If Not IO.File.Exists(fd.FileName) Then
            mb = New msgboxLORVATRO(msgboxLORVATRO.dlg.Stop, "Wrong load file name.", "", "", "")
            Exit Function
        End If

        Return fd.FileName

    End Function

    Private Sub comModule_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comModule.SelectedIndexChanged
        Zmena()
    End Sub

    Private Sub Zmena()
        tbHDDSerial.Text = Me.txtProductName.Text & comMajor.SelectedItem & comMinor.SelectedItem
        buGenHDD_Click(Nothing, Nothing)
        Button1_Click(Nothing, Nothing)
    End Sub

    Private Sub comMajor_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comMajor.SelectedIndexChanged
        Zmena()
    End Sub

    Private Sub comMinor_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comMinor.SelectedIndexChanged
        Zmena()
    End Sub

    Private Sub comModule_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comModule.SelectedIndexChanged

    End Sub

    Private Sub comType_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comType.SelectedIndexChanged

    End Sub

    Private Sub btnUseClipBoard_myClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUseClipBoard.myClick
        ' frmLicenceCode is given this path, and its fileName is loaded only when the dialog
        ' returns OK.
        Dim registeredFile As String = pFilename & "\Registered.xml"
        Dim dlg As DialogResult
        Dim fodlg As New frmLicenceCode(registeredFile)
        dlg = fodlg.ShowDialog()

        If fodlg.fileName Is Nothing Then
            MsgBox("There were no file created.")
        End If

        If dlg = Windows.Forms.DialogResult.OK Then
            LoadDataFromLicenceXML(fodlg.fileName)
        End If

    End Sub
End Class
