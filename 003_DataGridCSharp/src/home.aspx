<%@ Page Language="C#" AutoEventWireup="false" Inherits="DataGrid_CSharp.home" %>
<!DOCTYPE html>
<html dir="rtl">
<head>
    <title>Orders</title>
    <meta charset="utf-8" />
    <script type="text/javascript">
        // Checks every row's ChkRemove box, or clears them all when all are checked; returns the
        // select button's next caption.
        function select_deselectAll() {
            var boxes = [], all = true;
            var inputs = document.getElementsByTagName('input');
            for (var i = 0; i < inputs.length; i++)
                if (inputs[i].type == 'checkbox' && /\$ChkRemove$/.test(inputs[i].name)) boxes.push(inputs[i]);
            for (var i = 0; i < boxes.length; i++) if (!boxes[i].checked) all = false;
            for (var i = 0; i < boxes.length; i++) boxes[i].checked = !all;
            return all ? 'انتخاب همه' : 'لغو انتخاب';
        }
        function confirmDelete() {
            return confirm('ردیف های انتخاب شده حذف شوند؟');
        }
    </script>
</head>
<body>
    <form id="Form1" runat="server">
        <asp:DataGrid ID="DataGrid1" runat="server" AutoGenerateColumns="False" ShowFooter="True"
            OnItemCommand="doInsert" CellPadding="3" Font-Names="Tahoma" Font-Size="11px">
            <HeaderStyle BackColor="#5A49A7" ForeColor="White" Font-Bold="True" />
            <FooterStyle BackColor="#E0E0F0" />
            <Columns>
                <asp:TemplateColumn HeaderText="واحد">
                    <ItemTemplate><%# DataBinder.Eval(Container.DataItem, "strOrganName") %></ItemTemplate>
                    <EditItemTemplate><asp:DropDownList ID="OrganDropDown" runat="server" /></EditItemTemplate>
                    <FooterTemplate><asp:DropDownList ID="Add_OrganDropDown" runat="server" /></FooterTemplate>
                </asp:TemplateColumn>
                <asp:TemplateColumn HeaderText="قطعه">
                    <ItemTemplate><%# DataBinder.Eval(Container.DataItem, "strPieceName") %></ItemTemplate>
                    <EditItemTemplate><asp:DropDownList ID="PieceDropDown" runat="server" AutoPostBack="True" OnSelectedIndexChanged="DropDown_SelectedIndexChanged" /></EditItemTemplate>
                    <FooterTemplate><asp:DropDownList ID="Add_PieceDropDown" runat="server" AutoPostBack="True" OnSelectedIndexChanged="DropDown_SelectedIndexChanged" /></FooterTemplate>
                </asp:TemplateColumn>
                <asp:TemplateColumn HeaderText="زیر قطعه">
                    <ItemTemplate><%# DataBinder.Eval(Container.DataItem, "strSubPieceName") %></ItemTemplate>
                    <EditItemTemplate> <asp:DropDownList ID="ModelDropDown" runat="server" /></EditItemTemplate>
                    <FooterTemplate> <asp:DropDownList ID="Add_ModelDropDown" runat="server" /></FooterTemplate>
                </asp:TemplateColumn>
                <asp:TemplateColumn HeaderText="شماره">
                    <ItemTemplate><%# DataBinder.Eval(Container.DataItem, "intPieceID") %></ItemTemplate>
                    <EditItemTemplate>
                        <asp:TextBox ID="OrderID" runat="server" Width="60px" Text='<%# DataBinder.Eval(Container.DataItem, "intPieceID") %>' />
                        <asp:Label ID="ItemNumber" runat="server"><%# DataBinder.Eval(Container.DataItem, "intID") %></asp:Label>
                    </EditItemTemplate>
                    <FooterTemplate><asp:TextBox ID="Add_OrderID" runat="server" Width="60px" /></FooterTemplate>
                </asp:TemplateColumn>
                <asp:EditCommandColumn ButtonType="PushButton" EditText="ویرایش" UpdateText="ثبت" CancelText="انصراف" />
                <asp:TemplateColumn>
                    <ItemTemplate>
                        <asp:CheckBox ID="ChkRemove" runat="server" />
                        <asp:Label ID="ItemNumRemove" runat="server" style="display:none"><%# DataBinder.Eval(Container.DataItem, "intID") %></asp:Label>
                    </ItemTemplate>
                    <FooterTemplate> <asp:Button ID="btnDelete" runat="server" CommandName="Delete" Text="حذف" /></FooterTemplate>
                </asp:TemplateColumn>
            </Columns>
        </asp:DataGrid>
    </form>
</body>
</html>
