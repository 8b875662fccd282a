' Stand-in for the maker's LORVATRO.UI library, which can't be had: the base form of the dialogs.
Namespace LORVATRO.UI
    Public Class frmUI
        Inherits Form

        Public Property Caption As String
        Public Property Ratio As Integer
        Public Property ShowHelpButton As Boolean

        ' False, after telling the user, while an EPOtextbox on the form that may not be blank is blank.
        Public Function Check() As Boolean
            Return Check(Controls)
        End Function

        Private Function Check(ByVal list As Control.ControlCollection) As Boolean
            For Each c As Control In list
                Dim t As EPOtextbox = TryCast(c, EPOtextbox)
                If t IsNot Nothing AndAlso Not t.CanBeBlank AndAlso t.Text.Trim() = "" Then
                    MessageBox.Show("The field can't be blank.", msgboxLORVATRO.dlg.Stop)
                    t.Focus()
                    Return False
                End If
                If Not Check(c.Controls) Then Return False
            Next
            Return True
        End Function
    End Class
End Namespace
