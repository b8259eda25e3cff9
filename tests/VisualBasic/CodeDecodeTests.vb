Imports System.Security.Cryptography
Imports ClassLibrary1
Imports Xunit

Public Class CodeDecodeTests
    ''' <summary>
    ''' xUnit builds a new instance of the test class for each test, so each test gets its own coder
    ''' and no test shares state with another.
    ''' </summary>
    Private ReadOnly Coder As New Pribetra_Code_Decode()

    <Fact>
    Public Sub RoundTripGivesTheTextBack()
        Dim coded As String = Coder.CodeString("Hello, World", "secret")
        Assert.NotEqual("Hello, World", coded)
        Assert.Equal("Hello, World", Coder.DeCodeString(coded, "secret"))
        ' The non-ASCII text checks that characters outside ASCII come back unchanged after a full
        ' encrypt and decrypt.
        Assert.Equal("Grüße, سلام", Coder.DeCodeString(Coder.CodeString("Grüße, سلام", "secret"), "secret"))
    End Sub

    <Fact>
    Public Sub SameTextAndKeyGiveTheSameTextAnotherKeyAnother()
        Assert.Equal(Coder.CodeString("Hello, World", "secret"), Coder.CodeString("Hello, World", "secret"))
        Assert.NotEqual(Coder.CodeString("Hello, World", "secret"), Coder.CodeString("Hello, World", "other"))
    End Sub

    <Fact>
    Public Sub WrongKeyOrTextThatIsNotBase64Fails()
        Dim coded As String = Coder.CodeString("Hello, World", "secret")
        ' ThrowsAny accepts any type derived from CryptographicException, while Throws on the next
        ' line requires exactly FormatException.
        Assert.ThrowsAny(Of CryptographicException)(Function() Coder.DeCodeString(coded, "other"))
        Assert.Throws(Of FormatException)(Function() Coder.DeCodeString("not base64!", "secret"))
    End Sub
End Class
