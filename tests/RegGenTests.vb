''' <summary>The installer's encryption under the keys it ships with.</summary>
Public Class RegGenTests

    <Fact>
    Public Sub EncryptGivesNothingForEmptyAndRefusesValuesUnderTheShippedKeys()
        ' Empty and Nothing give Nothing before any encryption, while a real value under the keys
        ' in use raises a CryptographicException or a type derived from it.
        Assert.Null(regGen.Encrypt(""))
        Assert.Null(regGen.EncryptTripleDES(""))
        Assert.Null(regGen.Encrypt(Nothing))
        Assert.ThrowsAny(Of CryptographicException)(Function() regGen.Encrypt("15/12/2026"))
        Assert.ThrowsAny(Of CryptographicException)(Function() regGen.EncryptTripleDES("15/12/2026"))
    End Sub

End Class
