' Stand-in for the maker's O.SS library, which can't be had: turns HTML-escaped text back into plain text.
Namespace O.SS
    Public Class html
        Public Shared Function ConvertToHTML_back(ByVal text As String, ByVal all As Boolean) As String
            Return Net.WebUtility.HtmlDecode(text)
        End Function
    End Class
End Namespace
