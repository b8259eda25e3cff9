<%@ Page Language="C#" AutoEventWireup="true" Inherits="Section_three._Default" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Send an e-mail</title>
</head>
<body>
    <form id="form1" runat="server">
        <div>
            <asp:Label ID="Label1" runat="server" Text="To:" /><br />
            <asp:TextBox ID="TxtTo" runat="server" Width="300px" /><br />
            <asp:Label ID="Label2" runat="server" Text="Subject:" /><br />
            <asp:TextBox ID="TxtSubject" runat="server" Width="300px" /><br />
            <asp:Label ID="Label3" runat="server" Text="Body:" /><br />
            <asp:TextBox ID="TxtBody" runat="server" TextMode="MultiLine" Rows="8" Width="300px" /><br />
            <asp:Button ID="BtnSend" runat="server" Text="Send" OnClick="BtnSend_Click" /><br />
            <asp:Label ID="Label4" runat="server" />
        </div>
    </form>
</body>
</html>
