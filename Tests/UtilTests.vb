''' <summary>clsUtil.CE and Encrypt.Crypt.</summary>
Public Class UtilTests

    <Fact>
    Public Sub EncryptsAndDecryptsForTheAccessCodeOnly()
        Dim objUtil As New MIRARIA.clsUtil
        Dim sCipher As String = objUtil.CE(TestLicence.AccessCode, "E", "some key", "Some text 123")
        ' For this 13-character text, the cipher must be exactly 28 uppercase hexadecimal
        ' characters, and mode D with the same key must give the text back.
        Assert.Matches("^[0-9A-F]{28}$", sCipher)
        Assert.Equal("Some text 123", objUtil.CE(TestLicence.AccessCode, "D", "some key", sCipher))
        ' A wrong access code must make CE return an empty string rather than throw.
        Assert.Equal("", objUtil.CE("wrong", "E", "some key", "Some text 123"))
    End Sub

    <Fact>
    Public Sub TooShortSourceOrEmptyKeyGivesNothing()
        Dim objUtil As New MIRARIA.clsUtil
        Assert.Equal("", objUtil.CE(TestLicence.AccessCode, "E", "some key", "A"))
        Assert.Equal("", objUtil.CE(TestLicence.AccessCode, "E", "", "Some text"))
        ' A mode letter other than E or D also gives an empty string.
        Assert.Equal("", objUtil.CE(TestLicence.AccessCode, "X", "some key", "Some text"))
    End Sub

End Class
