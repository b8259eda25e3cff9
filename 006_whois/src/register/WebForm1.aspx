<%@ Page Language="C#" AutoEventWireup="false" Inherits="whois.register.WebForm1" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Domain check</title>
</head>
<body>
    <form id="Form1" method="post" runat="server">
        <asp:Label ID="Label1" runat="server" Text="Domain name:" />
        <asp:TextBox ID="TxtDomainName" runat="server" />
        <asp:DropDownList ID="DDLstSuffix" runat="server">
            <asp:ListItem>.COM</asp:ListItem>
            <asp:ListItem>.NET</asp:ListItem>
            <asp:ListItem>.EDU</asp:ListItem>
            <asp:ListItem>.ORG</asp:ListItem>
            <asp:ListItem>.BIZ</asp:ListItem>
            <asp:ListItem>.INFO</asp:ListItem>
            <asp:ListItem>.IR</asp:ListItem>
            <asp:ListItem>.CO.IR</asp:ListItem>
            <asp:ListItem>.NET.IR</asp:ListItem>
            <asp:ListItem>.ID.IR</asp:ListItem>
        </asp:DropDownList>
        <asp:Button ID="Button1" runat="server" Text="Check" /><br />
        <asp:TextBox ID="searchres" runat="server" ReadOnly="true" Width="300px" />
    </form>
</body>
</html>
