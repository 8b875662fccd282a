' Stand-in for the maker's LORVATRO.UI library, which can't be had: a grid with a table style for a bound ArrayList.
Namespace LORVATRO.UI
    Public Class EPOgrid
        Inherits DataGrid

        Public Shared Function Style() As DataGridTableStyle
            Dim s As New DataGridTableStyle()
            s.MappingName = "ArrayList"
            s.GridColumnStyles.Add(New DataGridTextBoxColumn())
            s.GridColumnStyles.Add(New DataGridTextBoxColumn())
            Return s
        End Function
    End Class
End Namespace
