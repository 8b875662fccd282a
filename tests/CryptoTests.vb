' The rules that the generator's codes rest on.
Public Class CryptoTests
    <Fact>
    Public Sub MakeCodeGivesTheTrimmedTextBack()
        Dim code As String = myCode.makeCode(" WD-WCC4N 12 ", myCode.enm.Encrypt)
        Assert.StartsWith("609x476x315x", code)
        Assert.Equal("WD-WCC4N 12", myCode.makeCode(code, myCode.enm.Dekrypt))
        Assert.Null(myCode.makeCode(Nothing, myCode.enm.Encrypt))
    End Sub

    <Fact>
    Public Sub AfinDecryptGivesTheFirstOf2001ForAWrongLengthOrChecksum()
        Dim afin As New CAfinCrypto(65, 1)
        afin.Decrypted = #12/31/2099#
        Dim code As String = afin.Encrypt()
        Assert.Equal("331MUUQLLBBBB", code)
        afin.Encrypted = code
        Assert.Equal("31. 12. 2099 00:00", afin.Decrypt())
        For Each changed As String In {code.Substring(1), code & "B", "332" & code.Substring(3), "3x1" & code.Substring(3)}
            afin.Encrypted = changed
            Assert.Equal(CStr(#1/1/2001#), afin.Decrypt())
        Next
    End Sub

    <Fact>
    Public Sub HddCodeGivesTheSerialBackUnderTheKeysOfTheCodeText()
        Dim hdd As New CHDDCrypto(0, 0)
        hdd.CountKeys("example.lo")
        hdd.DecryptedStr = "EXAMPLE10"
        Assert.Equal("BAF3IMB6P", hdd.Encrypt())
        Dim back As New CHDDCrypto(0, 0)
        back.CountKeys("EXAMPLE.LO")
        back.Encrypted = "BAF3IMB6P"
        Assert.Equal("EXAMPLE10", back.DecryptStr())
    End Sub

    <Fact>
    Public Sub InvFindsTheInverseOrZeroWhereThereIsNone()
        Assert.Equal(17, New CGrupa(36).Inv(17))
        Assert.Equal(17, New CGrupa(23).Inv(65))
        Assert.Equal(0, New CGrupa(36).Inv(6))
    End Sub

    <Fact>
    Public Sub EasyDecryptGivesBackTheDateThatEncryptWasGiven()
        Dim easy As New CEasyCrypto()
        easy.Decrypted = #3/5/2026 2:07:09 PM#
        Dim back As New CEasyCrypto()
        back.Encrypted = easy.Encrypt()
        back.Decrypt()
        Assert.Equal(#3/5/2026 2:07:09 PM#, back.Decrypted)
    End Sub
End Class
