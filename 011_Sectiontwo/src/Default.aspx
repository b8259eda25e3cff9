<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Default.aspx.cs" Inherits="Section_two._Default" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Upload a file</title>
</head>
<body>
    <form id="form1" runat="server">
        <div>
            <asp:FileUpload ID="FileUpload1" runat="server" /><br />
            <asp:Button ID="BtnUpload" runat="server" Text="Upload" OnClick="BtnUpload_Click" />
            <asp:Button ID="BtnUploadByDate" runat="server" Text="Upload by date" OnClick="BtnUploadByDate_Click" /><br />
            <asp:Label ID="Label1" runat="server" />
        </div>
    </form>
</body>
</html>
