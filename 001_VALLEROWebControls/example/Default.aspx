<%@ Page Language="C#" %>
<%@ Register Assembly="VALLERO.WebControls" Namespace="VALLERO.WebControls" TagPrefix="VALLERO" %>
<%@ Import Namespace="System.Data" %>
<script runat="server">
    protected void Page_Load(object sender, EventArgs e)
    {
        if (IsPostBack) return;
        DataTable fruits = new DataTable();
        fruits.Columns.Add("Id", typeof(int));
        fruits.Columns.Add("Name");
        fruits.Rows.Add(1, "Apple");
        fruits.Rows.Add(2, "Banana");
        fruits.Rows.Add(3, "Cherry");
        fruits.Rows.Add(4, "Date");
        Grid.DataSource = fruits;
        Grid.DataBind();
    }
</script>
<!DOCTYPE html>
<html>
<head>
    <title>GridViewRowSelectorCheckBox</title>
    <style>
        .row { background: #ffffff; }
        .alt { background: #e8ecf8; }
        .selected { background: #ffd080; }
    </style>
</head>
<body>
    <form id="form1" runat="server">
        <asp:GridView ID="Grid" runat="server" AutoGenerateColumns="false" DataKeyNames="Id">
            <RowStyle CssClass="row" />
            <AlternatingRowStyle CssClass="alt" />
            <SelectedRowStyle CssClass="selected" />
            <Columns>
                <asp:TemplateField>
                    <HeaderTemplate><VALLERO:GridViewRowSelectorCheckBox runat="server" ID="chkSelectAll" Text="" /></HeaderTemplate>
                    <ItemTemplate><VALLERO:GridViewRowSelectorCheckBox runat="server" ID="chkDelete" /></ItemTemplate>
                </asp:TemplateField>
                <asp:BoundField DataField="Id" HeaderText="Id" />
                <asp:BoundField DataField="Name" HeaderText="Name" />
            </Columns>
        </asp:GridView>
    </form>
</body>
</html>
