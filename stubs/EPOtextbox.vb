' Stand-in for the maker's LORVATRO.UI library, which can't be had: a text box that may be marked as required.
Namespace LORVATRO.UI
    Public Class EPOtextbox
        Inherits TextBox

        Public Property CanBeBlank As Boolean = True
        Public Property Caption As String
        Public Property Color As Color
        Public Property Ratio As Integer
        Public Property RectangleTextBox As Boolean
        Public Property useResolution As Boolean

        Public Property TextAling As HorizontalAlignment
            Get
                Return TextAlign
            End Get
            Set(ByVal value As HorizontalAlignment)
                TextAlign = value
            End Set
        End Property

        Public Property Value As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property
    End Class
End Namespace
