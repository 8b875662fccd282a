''' <summary>
''' Stores each date field plus one as text. Str puts a space before each non-negative number, so 5
''' Mar 2024 14:07:09 becomes " 6 4 2025 15 8 10". Decrypt trims, splits on those spaces and
''' subtracts one from each field.
''' </summary>
Public Class CEasyCrypto
    Inherits CAbstrCrypto

    Public Overrides Function Encrypt() As String
        aEncrypted = Str(aDecrypted.Day + 1)
        aEncrypted = aEncrypted & Str(aDecrypted.Month + 1)
        aEncrypted = aEncrypted & Str(aDecrypted.Year + 1)
        aEncrypted = aEncrypted & Str(aDecrypted.Hour + 1)
        aEncrypted = aEncrypted & Str(aDecrypted.Minute + 1)
        aEncrypted = aEncrypted & Str(aDecrypted.Second + 1)
        Return aEncrypted
    End Function

    Public Overrides Function Decrypt() As String
        Dim mmm() As String = Split(Trim(aEncrypted))
        aDecrypted = New Date(CInt(mmm(2)) - 1, CInt(mmm(1)) - 1, CInt(mmm(0)) - 1, CInt(mmm(3)) - 1, CInt(mmm(4)) - 1, CInt(mmm(5)) - 1)
        Return CStr(aDecrypted)
    End Function

End Class
