''' <summary>
''' Turns a date and time into a letter token with a checksum prefix, and back, using an affine map
''' modulo 23. CGrupa supplies modular add, multiply and inverse. Encrypt writes the date as ten
''' digits and maps each digit d to the letter for (Key1·d + Key2) mod 23, then prefixes a weighted
''' sum of the letter codes. Decrypt undoes the map with the inverse of Key1 and checks that sum. It
''' falls back to 1 January 2001 on any mismatch.
''' </summary>
Public Class CGrupa
    Protected aDimension As Integer
    Public Sub New(ByVal paDimension As Integer)
        aDimension = paDimension
    End Sub

    Public Function Mul(ByVal paOne As Integer, ByVal paTwo As Integer) As Integer
        Mul = (paOne * paTwo) Mod aDimension
    End Function

    Public Function Add(ByVal paOne As Integer, ByVal paTwo As Integer) As Integer
        Add = (paOne + paTwo) Mod aDimension
    End Function

    ''' <summary>
    ''' Searches m = 1..n-1 for a·m mod n = 1 and returns 0 when a has no inverse, for example a
    ''' multiple of the modulus. For n = 23, Inv(5) is 14, because 70 mod 23 = 1.
    ''' </summary>
    Public Function Inv(ByVal paOne As Integer) As Integer
        Dim mmm As Integer
        For mmm = 1 To aDimension - 1
            If Mul(paOne, mmm) = 1 Then
                Return mmm
            End If
        Next
        Return 0
    End Function

    Public Property Dimension() As Integer
        Get
            Return aDimension
        End Get
        Set(ByVal Value As Integer)
            aDimension = Value
        End Set
    End Property


End Class


Public Class CAfinCrypto
    Inherits CAbstrCrypto

    Protected aKey1 As Integer
    Protected aKey2 As Integer
    Protected aGrupa As CGrupa
    Protected aCRC As Integer
    Protected aModul As Integer

    Public Sub New(ByVal paKey1 As Integer, ByVal paKey2 As Integer)
        MyBase.New()
        aKey1 = paKey1
        aKey2 = paKey2
        aGrupa = New CGrupa(23)
    End Sub


    Public Property Modul() As Integer
        Get
            Return aModul
        End Get
        Set(ByVal Value As Integer)
            aModul = Value
        End Set
    End Property


    Public Property CRC() As Integer
        Get
            Return aCRC
        End Get
        Set(ByVal Value As Integer)
            aCRC = Value
        End Set
    End Property
    Public Property Key1() As Integer
        Get
            Return aKey1
        End Get
        Set(ByVal Value As Integer)
            aKey1 = Value
        End Set
    End Property

    Public Property Key2() As Integer
        Get
            Return aKey2
        End Get
        Set(ByVal Value As Integer)
            aKey2 = Value
        End Set
    End Property

    Public Overrides Function Encrypt() As String
        Dim enum1, enum2 As Integer
        Dim t, mmm As Integer
        Dim tmp As String
        CRC = 0
        ' Builds ddMMyyHHmm with each field zero-padded to two digits. The year keeps only its
        ' characters at index 2 and 3, so it expects a four-digit year.
        tmp = aDecrypted.Day.ToString()
        If tmp.Length = 1 Then aEncrypted = "0" Else aEncrypted = ""
        aEncrypted &= tmp

        tmp = aDecrypted.Month.ToString()
        If tmp.Length = 1 Then aEncrypted &= "0"
        aEncrypted &= tmp
        tmp = aDecrypted.Year.ToString()(2) & aDecrypted.Year.ToString()(3)
        If tmp.Length = 1 Then aEncrypted &= "0"
        aEncrypted &= tmp
        t = aDecrypted.Hour
        tmp = t.ToString()
        If tmp.Length = 1 Then aEncrypted &= "0"
        aEncrypted &= tmp
        t = aDecrypted.Minute
        tmp = t.ToString()
        If tmp.Length = 1 Then aEncrypted &= "0"
        aEncrypted &= tmp

        tmp = aEncrypted
        aEncrypted = ""

        For mmm = 0 To 9
            enum1 = GetCode(tmp(mmm))
            ' With Key1 = 5 and Key2 = 3, digit 7 gives (35 + 3) mod 23 = 15, written as 'P'. That
            ' adds 15 times its 1-based position to CRC.
            enum2 = aGrupa.Add(aGrupa.Mul(aKey1, enum1), aKey2)
            aEncrypted &= ChrW(enum2 + 65)
            CRC += GetCode(ChrW(enum2 + 65)) * (mmm + 1)
        Next
        ' Str puts a leading space before a non-negative number, which Trim removes. The checksum
        ' digits precede the ten letters.
        aEncrypted = Str(CRC).Trim & aEncrypted
        Return aEncrypted
    End Function

    Public Overrides Function Decrypt() As String
        Dim enum1 As Integer
        Dim t, crcSum As Integer
        Dim tmp, invKey1, invKey2, star As Integer
        Dim tChar As String
        star = 3
        tChar = ""
        ' Only a three-digit checksum followed by ten letters is accepted. Any other length
        ' returns the 1/1/2001 sentinel as a string.
        If aEncrypted.Length <> 13 Then
            aDecrypted = #1/1/2001#
            Return CStr(aDecrypted)
        Else
            invKey1 = aGrupa.Inv(aKey1)
            ' Since invKey2 = invKey1·(23 − Key2), decoding invKey1·c + invKey2 equals invKey1·(c
            ' − Key2). With Key1 = 5 and Key2 = 3, invKey1 = 14 and invKey2 = 4, so 'P' (15) gives
            ' 214 mod 23 = 7.
            invKey2 = aGrupa.Mul(invKey1, aGrupa.Dimension - Key2)


            crcSum = 0
            Try
                tmp = CInt(aEncrypted.Substring(0, 3))
            Catch
                aDecrypted = #1/1/2001#
                Return CStr(aDecrypted)
            End Try
            For t = 0 + star To 9 + star
                enum1 = Asc(aEncrypted(t)) - CInt(65)
                enum1 = aGrupa.Add(aGrupa.Mul(invKey1, enum1), invKey2)
                tChar &= CStr(GetChar(enum1))
                ' These separators rebuild the text as "dd. MM. 20yy HH:mm", always writing the
                ' century as 20.
                If t = 1 + star Or t = 3 + star Then tChar &= ". "
                If t = 3 + star Then tChar &= "20"
                If t = 5 + star Then tChar &= " "
                If t = 7 + star Then tChar &= ":"
                ' Subtracting star gives weights 1 to 10, matching the weights Encrypt used.
                crcSum += GetCode(aEncrypted(t)) * (t + 1 - star)
            Next
            If crcSum <> tmp Then
                aDecrypted = #1/1/2001#
            Else
                Try
                    Return tChar
                Catch
                    aDecrypted = #1/1/2001#
                End Try
            End If
        End If
        Return CStr(aDecrypted)
    End Function


    Public Function GetCode(ByVal paChar As Char) As Integer
        Select Case paChar
            Case "0"c To "9"c
                Return AscW(paChar) - 48
            Case "A"c To "Z"c
                Return AscW(paChar) - 65
            Case Else
                Return -1
        End Select
    End Function

    Public Function GetChar(ByVal paInt As Integer) As Char
        Return ChrW(paInt + 48)

    End Function

End Class
