Partial Class frmGridRegistration
    Inherits LORVATRO.UI.frmUI

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnClose As LORVATRO.UI.EPObutton
    Friend WithEvents gridRegistration As LORVATRO.UI.EPOgrid

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnClose = New LORVATRO.UI.EPObutton()
        Me.gridRegistration = New LORVATRO.UI.EPOgrid()
        Me.btnOK = New LORVATRO.UI.EPObutton()
        CType(Me.gridRegistration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.btnClose.Caption = "Close"
        Me.btnClose.Color = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Image = Nothing
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Info = Nothing
        Me.btnClose.Location = New System.Drawing.Point(744, 304)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Ratio = 60
        Me.btnClose.RectangleTextBox = False
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 47
        Me.btnClose.UseRectangle = True
        Me.btnClose.useResolution = False
        '
        'gridRegistration
        '
        Me.gridRegistration.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridRegistration.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.gridRegistration.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridRegistration.CaptionVisible = False
        Me.gridRegistration.DataMember = ""
        Me.gridRegistration.FlatMode = True
        Me.gridRegistration.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.gridRegistration.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.gridRegistration.Location = New System.Drawing.Point(8, 32)
        Me.gridRegistration.Name = "gridRegistration"
        Me.gridRegistration.RowHeaderWidth = 0
        Me.gridRegistration.Size = New System.Drawing.Size(904, 256)
        Me.gridRegistration.TabIndex = 48
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.btnOK.Caption = "OK"
        Me.btnOK.Color = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Image = Nothing
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Info = Nothing
        Me.btnOK.Location = New System.Drawing.Point(824, 304)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Ratio = 60
        Me.btnOK.RectangleTextBox = False
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 49
        Me.btnOK.UseRectangle = True
        Me.btnOK.useResolution = False
        '
        'frmGridRegistration
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(920, 336)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gridRegistration)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmGridRegistration"
        Me.ShowHelpButton = False
        Me.Text = "Registration grid"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.gridRegistration, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        CType(Me.gridRegistration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As LORVATRO.UI.EPObutton
End Class
