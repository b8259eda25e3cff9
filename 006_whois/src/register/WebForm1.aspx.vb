' Looks up whether a domain name is registered by querying a WHOIS server over TCP, then shows the
' outcome in the searchres label. When Button1 is clicked, select_drpl first maps the DDLstSuffix
' value to a server and builds the query line in the StrSvr and StrDomain fields. The click
' handler then reads those fields, so select_drpl must run before connecting. The handler sends
' the query, reads the whole reply and picks an available or unavailable message by searching the
' lowercased reply for not-found phrases.
Namespace register
Public Class WebForm1
    Inherits System.Web.UI.Page
    Dim StrSvr As String 'server adress
    Dim StrDomain As String 'domain name
    Dim Resp As String 'response
    Dim TcpClt As System.Net.Sockets.TcpClient
    Dim ArrDomain() As Byte
    Dim TcpStr As System.IO.Stream
    Protected ImageButton1 As System.Web.UI.WebControls.ImageButton
    Dim TcpStrRdr As System.IO.StreamReader
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    Private Sub InitializeComponent()

    End Sub

    Protected Overrides Sub OnInit(ByVal e As System.EventArgs)
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        MyBase.OnInit(e)
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

    End Sub
    Public Sub select_drpl()
        ' Values are matched exactly and case-sensitively; a suffix outside these branches leaves
        ' StrSvr and StrDomain unassigned.
        If (DDLstSuffix.SelectedItem.Value = ".COM" OrElse DDLstSuffix.SelectedItem.Value = ".NET" OrElse DDLstSuffix.SelectedItem.Value = ".EDU") Then
            StrSvr = "whois.internic.net"
            ' For " example " with .COM the query becomes example.COM followed by CRLF, which ends
            ' the WHOIS request line.
            StrDomain = TxtDomainName.Text.Trim & DDLstSuffix.SelectedItem.Value & vbCrLf

        ElseIf (DDLstSuffix.SelectedItem.Value = ".ORG") Then
            StrSvr = "whois.publicinterestregistry.net"
            StrDomain = TxtDomainName.Text.Trim & DDLstSuffix.SelectedItem.Value & vbCrLf
        ElseIf (DDLstSuffix.SelectedItem.Value = ".BIZ") Then
            StrSvr = "whois.neulevel.biz"
            StrDomain = TxtDomainName.Text.Trim & DDLstSuffix.SelectedItem.Value & vbCrLf

        ElseIf (DDLstSuffix.SelectedItem.Value = ".INFO") Then
            StrSvr = "whois.afilias.info"
            StrDomain = TxtDomainName.Text.Trim & DDLstSuffix.SelectedItem.Value & vbCrLf

        ElseIf (DDLstSuffix.SelectedItem.Value = ".IR" OrElse DDLstSuffix.SelectedItem.Value = ".CO.IR" OrElse DDLstSuffix.SelectedItem.Value = ".NET.IR" OrElse DDLstSuffix.SelectedItem.Value = ".ID.IR") Then
            StrSvr = "whois.nic.ir"
            StrDomain = TxtDomainName.Text.Trim & DDLstSuffix.SelectedItem.Value & vbCrLf
        End If

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        select_drpl()

        'initialize connection 
        Dim TcpClt As New System.Net.Sockets.TcpClient()
        ' Port 43 is the standard WHOIS port.
        TcpClt.Connect(StrSvr, 43)

        'connection is establised 
        ArrDomain = System.Text.Encoding.ASCII.GetBytes(StrDomain)
        TcpStr = TcpClt.GetStream()
        ' ASCII gives one byte per character, so StrDomain.Length equals the byte count of
        ' ArrDomain.
        TcpStr.Write(ArrDomain, 0, StrDomain.Length)
        TcpStrRdr = New System.IO.StreamReader((TcpClt.GetStream), System.Text.Encoding.ASCII)
        ' ReadToEnd returns only once the server closes the connection after its reply.
        Resp = System.Text.RegularExpressions.Regex.Replace(TcpStrRdr.ReadToEnd, vbLf, "<br>")
        TcpStrRdr.Close()
        TcpClt.Close()
        'return response 
        Resp = Resp.ToLower
        ' Because Resp was lowercased, a reply such as "No match for ..." still hits "no match"
        ' and selects the available message; any reply without these phrases counts as registered.
        If System.Text.RegularExpressions.Regex.IsMatch(Resp, "no match") OrElse System.Text.RegularExpressions.Regex.IsMatch(Resp, "not found") OrElse System.Text.RegularExpressions.Regex.IsMatch(Resp, "no entries found") Then
            'label with the message that domain is aviable 
            searchres.Text = " دامنه مورد نظر موجود مي باشد "
        Else
            'label with message that domain is not available 
            searchres.Text = " دامنه مورد نظر موجود نمي باشد "

        End If

    End Sub

End Class
End Namespace
