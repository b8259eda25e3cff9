Imports ClassLibrary1
Imports Xunit

Public Class CodeDecodeTests

    <Fact>
    Public Sub RoundTripGivesTheTextBack()
        Dim coder As New Pribetra_Code_Decode()
        Dim coded As String = coder.CodeString("Hello, World", "secret")
        Assert.NotEqual("Hello, World", coded)
        Assert.Equal("Hello, World", coder.DeCodeString(coded, "secret"))
    End Sub

End Class
