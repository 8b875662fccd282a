''' <summary>
''' Applies an affine cipher modulo 36 to DecryptedStr, with A–Z as 0–25 and 0–9 as 26–35. Encrypt
''' maps each code c to (Key1·c + Key2) mod 36. Decrypt is not overridden, so DecryptStr performs
''' the reverse mapping. Keys come from the constructor, the properties, or CountKeys, which derives
''' them from a user name.
''' </summary>
Public Class CHDDCrypto
    Inherits CAbstrCrypto

    Protected aKey1 As Integer
    Protected aKey2 As Integer
    Protected aGrupa As CGrupa
    Protected aCRC As Integer
    Protected aModul As Integer
    Protected aDecString As String

    Public Sub New(ByVal paKey1 As Integer, ByVal paKey2 As Integer)
        MyBase.New()
        aKey1 = paKey1
        aKey2 = paKey2
        aGrupa = New CGrupa(36)
    End Sub


    Public Property DecryptedStr() As String
        Get
            Return aDecString
        End Get
        Set(ByVal Value As String)
            aDecString = Value
        End Set
    End Property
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
        Dim mmm As Integer
        Dim s As String = aDecString
        aEncrypted = ""
        CRC = 0
        For mmm = 0 To s.Length - 1
            enum1 = GetCode(s(mmm))
            ' With Key1 = 17 and Key2 = 23, 'B' (1) becomes 40 mod 36 = 4, written as 'E'. CRC is
            ' computed but not added to the output.
            enum2 = aGrupa.Add(aGrupa.Mul(aKey1, enum1), aKey2)
            aEncrypted &= GetChar(enum2)
            CRC += GetCode(GetChar(enum2)) * (mmm + 1)
        Next
        aEncrypted = CStr(aEncrypted)
        Return aEncrypted
    End Function

    Public Function DecryptStr() As String
        Dim i, mmm, invKey1, invKey2 As Integer
        Dim star As Integer = 3
        Dim tChar As String = ""
        Dim crcSum As Integer
        ' For Key1 = 17, Inv gives 17, since 289 mod 36 = 1. With Key2 = 23, invKey2 = 17·13 mod
        ' 36 = 5, so 'E' (4) decodes to 73 mod 36 = 1, which is 'B'. If Key1 shares a factor with
        ' 36, Inv returns 0 and every character decodes to 'A'.
        invKey1 = aGrupa.Inv(aKey1)
        invKey2 = aGrupa.Mul(invKey1, aGrupa.Dimension - Key2)
        crcSum = 0
        For mmm = 0 To aEncrypted.Length - 1
            i = GetCode(aEncrypted(mmm))
            i = aGrupa.Add(aGrupa.Mul(invKey1, i), invKey2)
            tChar &= GetChar(i)
            crcSum += GetCode(aEncrypted(mmm)) * (mmm + 1 - star)
        Next
        aDecString = tChar
        Return aDecString
    End Function

    Public Function GetCode(ByVal paChar As Char) As Integer
        Select Case paChar
            Case "0"c To "9"c
                Return AscW(paChar) - 48 + 26
            Case "A"c To "Z"c
                Return AscW(paChar) - 65
            Case Else
                Return -1
        End Select


    End Function

    Public Function GetChar(ByVal paInt As Integer) As Char
        If paInt < 26 Then
            Return ChrW(paInt + 65)
        End If
        Return ChrW(paInt - 26 + 48)

    End Function

    Public Sub CountKeys(ByVal paUser As String)
        Dim mmm, i As Integer
        ' Key2 is the sum of the upper-cased character codes mod 36; for example, "ab" gives 131
        ' mod 36 = 23. Key1 is fixed at 17, which is coprime to 36 and so invertible.
        paUser = paUser.ToUpper
        For mmm = 0 To paUser.Length - 1
            i += AscW(paUser(mmm))
        Next
        Key2 = (i Mod 36)
        Key1 = 17

    End Sub

End Class
