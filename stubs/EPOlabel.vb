' Stand-in for the maker's LORVATRO.UI library, which can't be had: a plain label.
Namespace LORVATRO.UI
    Public Class EPOlabel
        Inherits Label

        Public Property Color As Color
        Public Property useResolution As Boolean
    End Class
End Namespace
