Option Strict On
Public Class myCode
    Public Enum enm
        Encrypt = 0
        Dekrypt = 1
    End Enum
    Public Shared Function makeCode(ByVal text As String, ByVal e As enm) As String 'Nvt
        Dim i As Integer
        Dim returnval As String
        Dim tmp As String = Nothing
        If text Is Nothing Then Return Nothing
        text = text.Trim
        returnval = ""
        If e = enm.Encrypt Then
            For i = 0 To text.Length - 1
                ' Each character becomes 7 times its code followed by an 'x' terminator, so "A"
                ' becomes "455x".
                returnval &= CStr(7 * Asc(text(i)))
                returnval &= "x"
            Next
        ElseIf e = enm.Dekrypt Then
            For i = 0 To text.Length - 1
                If text(i) <> "x" Then
                    tmp &= text(i)
                Else
                    ' At each 'x', the collected digits are divided by 7 and rounded back to a
                    ' character. Digits after the last 'x' are dropped.
                    returnval &= Chr(CInt(CInt(tmp) / 7))
                    tmp = ""
                End If
            Next
        End If

        Return returnval

    End Function
End Class
