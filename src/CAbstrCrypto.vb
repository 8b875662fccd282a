''' <summary>
''' Base class for converting between a DateTime (Decrypted) and a string token (Encrypted).
''' Subclasses override Encrypt and Decrypt, which return Nothing here. The parameterless
''' constructor sets the date to the current time and the token to an empty string. The other two
''' constructors set only the field they receive.
''' </summary>
Public MustInherit Class CAbstrCrypto
    Protected aEncrypted As String
    Protected aDecrypted As DateTime
    Protected aCode As String


    Public Sub New()
        aDecrypted = Now
        aEncrypted = ""

    End Sub
    Public Sub New(ByVal paEncrypted As String)
        aEncrypted = paEncrypted
    End Sub

    Public Sub New(ByVal paDecrypted As DateTime)
        aDecrypted = paDecrypted
    End Sub
    Public Overridable Function Encrypt() As String
        Return Nothing
    End Function

    Public Overridable Function Decrypt() As String
        Return Nothing
    End Function

    Public Property Encrypted() As String
        Get
            Return aEncrypted
        End Get
        Set(ByVal Value As String)
            aEncrypted = Value
        End Set
    End Property

    Public Overridable Property Decrypted() As DateTime
        Get
            Return aDecrypted
        End Get
        Set(ByVal Value As DateTime)
            aDecrypted = Value
        End Set
    End Property

End Class
