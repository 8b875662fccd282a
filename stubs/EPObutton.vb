' Stand-in for the maker's LORVATRO.UI library, which can't be had: a button that raises myClick.
Namespace LORVATRO.UI
    Public Class EPObutton
        Inherits Button

        Public Event myClick(ByVal sender As Object, ByVal e As EventArgs)

        Public Property Color As Color
        Public Property ColorBack As Color
        Public Property Info As String
        Public Property Ratio As Integer
        Public Property RectangleTextBox As Boolean
        Public Property UseBackColorSame As Boolean
        Public Property UseRectangle As Boolean
        Public Property useResolution As Boolean

        Public Property Caption As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        Public Property ImageAlingMy As ContentAlignment
            Get
                Return ImageAlign
            End Get
            Set(ByVal value As ContentAlignment)
                ImageAlign = value
            End Set
        End Property

        Public Property TextAling As ContentAlignment
            Get
                Return TextAlign
            End Get
            Set(ByVal value As ContentAlignment)
                TextAlign = value
            End Set
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            RaiseEvent myClick(Me, e)
        End Sub
    End Class
End Namespace
