<%@ Page Language="C#" %>
<%@ Register Assembly="Talnodex" Namespace="Talnodex" TagPrefix="Talnodex" %>
<%@ Import Namespace="System.Data" %>
<script runat="server">
    protected void Page_Load(object sender, EventArgs e)
    {
        if (IsPostBack) return;
        DataTable cities = new DataTable();
        cities.Columns.Add("Code");
        cities.Columns.Add("City");
        cities.Rows.Add("THR", "Tehran");
        cities.Rows.Add("ISF", "Isfahan");
        cities.Rows.Add("SYZ", "Shiraz");
        Grid.DataSource = cities;
        Grid.DataBind();
    }

    protected void Grid_SelectedIndexChanged(object sender, EventArgs e)
    {
        Selected.Text = "Selected: " + Grid.SelectedDataKey.Value;
    }
</script>
<!DOCTYPE html>
<html>
<head>
    <title>CustomGridView</title>
</head>
<body>
    <form id="form1" runat="server">
        <Talnodex:CustomGridView ID="Grid" runat="server" DataKeyNames="Code" OnSelectedIndexChanged="Grid_SelectedIndexChanged">
            <SelectedRowStyle BackColor="#ffd080" Font-Bold="true" />
        </Talnodex:CustomGridView>
        <asp:Label ID="Selected" runat="server" />
    </form>
</body>
</html>
