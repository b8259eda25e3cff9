Imports System.IO
Imports Xunit

''' <summary>006_whois's domain check, through the page that start.sh serves (the whois stand-in answers).</summary>
Public Class WhoisTests
    Const Page As String = "http://127.0.0.1:8006/register/WebForm1.aspx"
    Const Taken As String = " دامنه مورد نظر موجود نمي باشد "
    Const Free As String = " دامنه مورد نظر موجود مي باشد "

    Private Shared Function Check(ByVal name As String, ByVal suffix As String) As String
        Dim answer As WebForm = WebForm.Get(Page).Post("TxtDomainName", name, "DDLstSuffix", suffix, "Button1", "Check")
        Return answer.Fields("searchres")
    End Function

    <Fact>
    Public Sub RegisteredComNameIsTakenAndAnotherFree()
        Assert.Equal(Taken, Check("example", ".COM"))
        Assert.Equal(Free, Check("unheard-of-name", ".COM"))
        ' The whois server has closed its end by then; a connection the page left open waits in CLOSE_WAIT (08).
        Assert.DoesNotContain(File.ReadAllLines("/proc/net/tcp"), Function(l) l.Contains(":002B 08 "))
    End Sub

    <Fact>
    Public Sub IrNamesAreAskedWithTheFullName()
        Assert.Equal(Taken, Check("example", ".IR"))
        Assert.Equal(Taken, Check("example", ".ID.IR"))
        Assert.Equal(Free, Check("unheard-of-name", ".ID.IR"))
        Dim root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
        Assert.Contains("query: example.ID.IR", File.ReadAllText(Path.Combine(root, ".run", "whois.log")))
    End Sub

    <Fact>
    Public Sub EmptyNameStillGetsAnAnswer()
        Assert.Equal(Free, Check("", ".ORG"))
    End Sub
End Class
