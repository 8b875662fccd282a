Imports System.Windows.Forms
Imports LORVATRO.UI
Public Class frmLicenceCode


    Public pfileName As String
    Public fileName As String

    Public Sub New(ByVal InFileName As String)
        'per poter salvare
        pfileName = InFileName


        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione personale dopo la chiamata a InitializeComponent().

    End Sub

    ''' <summary>
    ''' Saves to the file given to the constructor; fileName is set, DialogResult becomes OK and the
    ''' form closes only if that save does not throw.
    ''' </summary>
    Private Sub btnOK_myClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.myClick
        Try
            richResult.Save1(pfileName)
            fileName = pfileName
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch
            LORVATRO.UI.MessageBox.Show(Err.Description, msgboxLORVATRO.dlg.ERR)
        End Try
    End Sub

    ''' <summary>
    ''' Any exception here is ignored; fileName keeps its old value if Save1 fails or returns an
    ''' empty name.
    ''' </summary>
    Private Sub btnSaveAs_myClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAs.myClick
        Try
            Dim fn As String = richResult.Save1()
            If fn.Length > 0 Then
                LORVATRO.UI.MessageBox.Show(fn & " was saved.", msgboxLORVATRO.dlg.ERR)
                fileName = fn
            End If
        Catch
        End Try

    End Sub

    Private Sub btnCancel_myClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.myClick

        Me.Close()

    End Sub

    Private Sub frmLicenceCode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stops text in both boxes being turned into links.
        richResult.rtx.DetectUrls = False
        richResult.rtx2.DetectUrls = False
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        richResult.rtx.Text = O.SS.html.ConvertToHTML_back(richResult.rtx.Text, True)
    End Sub
End Class
