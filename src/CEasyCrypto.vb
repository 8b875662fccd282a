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
        Dim mmm As Date = Date.Parse(aEncrypted)
        aDecrypted.AddDays(-1)
        aDecrypted.AddMonths(-1)
        aDecrypted.AddYears(-1)
        aDecrypted.AddMinutes(-1)
        aDecrypted.AddSeconds(-1)
        aDecrypted.AddHours(-1)
        Return CStr(aDecrypted)
    End Function

End Class
