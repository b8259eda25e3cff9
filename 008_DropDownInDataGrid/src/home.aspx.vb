' Shows the rows of tblOrders in a DataGrid and lets the user add, edit and delete them, with
' cascading drop-down lists filled from tblOrgan, tblParentPiece and tblChildPiece. Each handler
' opens its own OleDb connection to Data\myDB.mdb and then calls BindData to refill the grid.
' Binding raises ItemDataBound, which fills the drop-downs of the edit row or the footer and then
' calls DropDown_SelectedIndexChanged directly to load the child list for the selected parent
' piece. EditCommand saves the row's original texts in fields before it rebinds, so that
' ItemDataBound can preselect the matching items. ItemCreated builds the two-line header and the
' footer's Add button, whose Insert command doInsert handles.
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Data.OleDb
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml.XPath
Imports System.Web.UI.HtmlControls
Imports System.String


Public Class home
	Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Acts only on the Insert command that the footer's Add button carries, and reads that footer
    ''' row's controls by ID. Organ and parent piece are stored by their item text. The child piece
    ''' uses SelectedValue, which equals its text because the child list binds both text and value
    ''' to strSubPieceName. Whether the insert succeeds or fails, Finally leaves edit mode and
    ''' rebinds.
    ''' </summary>
    Public Sub doInsert(ByVal sender As Object, ByVal e As DataGridCommandEventArgs)
        If e.CommandName = "Insert" Then
            Dim ddlOrganList As DropDownList = CType(e.Item.FindControl("Add_OrganDropDown"), DropDownList)
            Dim ddlParentPiece As DropDownList = CType(e.Item.FindControl("Add_PieceDropDown"), DropDownList)
            Dim ddlChildPiece As DropDownList = CType(e.Item.FindControl("Add_ModelDropDown"), DropDownList)
            Dim txtOrderID As TextBox = CType(e.Item.FindControl("Add_OrderID"), TextBox)

            Dim strOrganName, strParentPiece, strchildPiece, strInsertNewDataSql, strOrderID As String
            strOrganName = ddlOrganList.SelectedItem.Text
            strParentPiece = ddlParentPiece.SelectedItem.Text
            strchildPiece = ddlChildPiece.SelectedValue
            strOrderID = txtOrderID.Text
            ' An empty order ID is stored as 0. Other text that is not a whole number is refused
            ' with a message, and the add row keeps what was typed.
            If (strOrderID = String.Empty) Then strOrderID = "0"
            If Not Integer.TryParse(strOrderID, Nothing) Then Response.Write("شماره باید عدد صحیح باشد") : Exit Sub

            ' The order ID has already passed TryParse, so Convert.ToInt32 cannot throw here; for
            ' example "12" gives VALUES (?,?,?,12). OleDb matches ? placeholders by position, not
            ' by name, so the Parameters.Add calls below must stay in column order.
            strInsertNewDataSql = "INSERT INTO tblOrders(strOrganName,strPieceName,strSubPieceName,intPieceID) " & _
                                    "VALUES (?,?,?," & Convert.ToInt32(strOrderID) & ")"
            Dim objDBConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Server.MapPath(".\Data\myDB.mdb"))
            Dim objDBCommand As New OleDbCommand(strInsertNewDataSql, objDBConnection)
            objDBCommand.Parameters.Add(New OleDbParameter("@strOrganName", strOrganName))
            objDBCommand.Parameters.Add(New OleDbParameter("@strPieceName", strParentPiece))
            objDBCommand.Parameters.Add(New OleDbParameter("@strSubPieceName", strchildPiece))
            Try
                objDBConnection.Open()
                objDBCommand.ExecuteNonQuery()
            Catch DBException As OleDbException
                Response.Write(DBException.Message)
            Finally
                ' State is a ConnectionState value, and Closed is 0, so any nonzero state counts
                ' as True and the connection gets closed.
                If objDBConnection.State Then objDBConnection.Close()
                DataGrid1.EditItemIndex = -1
                BindData()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads every tblOrders row into a fresh DataSet and binds the grid. DataBind recreates the
    ''' rows and raises ItemCreated and ItemDataBound for each one, so all drop-down filling happens
    ''' inside this call.
    ''' </summary>
    Public Sub BindData()

        Dim objDBConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Server.MapPath(".\Data\myDB.mdb"))
        Dim objAdapter As New OleDbDataAdapter("Select * From tblOrders", objDBConnection)
        Dim objDataSet As New DataSet
        objAdapter.Fill(objDataSet, "tblOrders")
        DataGrid1.DataSource = objDataSet
        DataGrid1.DataBind()

    End Sub

    ''' <summary>
    ''' The grid binds only on first load. On postbacks it is rebuilt from view state so that
    ''' command events find the posted row controls, and each handler rebinds on its own.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not (IsPostBack) Then
            BindData()
        End If
    End Sub

    ''' <summary>
    ''' These fields last only one request. EditCommand sets them, and the BindData it calls raises
    ''' ItemDataBound, which reads them. On any other request they are empty.
    ''' </summary>
    Private strOrgan As String = "", strParentPiece As String = ""
    Private strChildPiece As String = ""

    ''' <summary>
    ''' Hides the footer while a row is edited. Each of cells 0 to 2 must begin with a
    ''' DataBoundLiteralControl, or the casts fail. The texts have to be read before BindData,
    ''' because binding replaces the row's controls.
    ''' </summary>
    Private Sub DataGrid1_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid1.EditCommand
        ' on Edit we want to have access to the row's original values
        'so save the values in a local variable or add them to a hidden field
        DataGrid1.ShowFooter = False
        'Note: ITemplate columns use DataBoundLiteralControl for databound columns and Button for Buttoncolumns
        strOrgan = CType(e.Item.Cells(0).Controls(0), DataBoundLiteralControl).Text
        strParentPiece = CType(e.Item.Cells(1).Controls(0), DataBoundLiteralControl).Text
        strChildPiece = CType(e.Item.Cells(2).Controls(0), DataBoundLiteralControl).Text

        ' Setting the index before BindData makes this row bind as an EditItem, which sends it
        ' into the edit branch of ItemDataBound.
        DataGrid1.EditItemIndex = e.Item.ItemIndex
        BindData()


    End Sub

    ''' <summary>
    ''' Restores the footer and leaves edit mode. The saved original texts are not set on this
    ''' request, so the rebind preselects nothing from them.
    ''' </summary>
    Private Sub DataGrid1_CancelCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid1.CancelCommand
        DataGrid1.ShowFooter = True
        DataGrid1.EditItemIndex = -1
        BindData()
    End Sub

    ''' <summary>
    ''' Runs for every bound row, but only the edit item and the footer do any work. Both branches
    ''' bind the organ list ordered by intID and the parent piece list, each with intID as its
    ''' value. Fill opens and closes the unopened connection by itself.
    ''' </summary>
    Private Sub DataGrid1_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataGrid1.ItemDataBound
        Trace.Write(e.Item.ItemIndex)
        Dim strOrganSQL As String = "SELECT * FROM tblOrgan ORDER BY intID"
        Dim strPieceSQL As String = "SELECT * FROM tblParentPiece"
        Dim objDBConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Server.MapPath(".\Data\myDB.mdb"))
        If e.Item.ItemType = ListItemType.EditItem Then
            Dim ddlOrganList As DropDownList = CType(e.Item.Cells(0).FindControl("OrganDropDown"), DropDownList)
            Dim ddlParentPiece As DropDownList = CType(e.Item.Cells(1).FindControl("PieceDropDown"), DropDownList)
            Try
                ' databind the dropdownlists 
                Dim objOrganAdapter As New OleDbDataAdapter(strOrganSQL, objDBConnection)
                Dim dsOrganData As New DataSet
                objOrganAdapter.Fill(dsOrganData, "tblOrgan")
                ddlOrganList.DataSource = dsOrganData.Tables(0).DefaultView
                ddlOrganList.DataTextField = "strOrganName"
                ddlOrganList.DataValueField = "intID"
                ddlOrganList.DataBind()

                objOrganAdapter = New OleDbDataAdapter(strPieceSQL, objDBConnection)
                dsOrganData = New DataSet
                objOrganAdapter.Fill(dsOrganData, "tblParentPiece")
                ddlParentPiece.DataSource = dsOrganData.Tables(0).DefaultView
                ddlParentPiece.DataTextField = "strPieceName"
                ddlParentPiece.DataValueField = "intID"
                ddlParentPiece.DataBind()

                ' then try to select the appropriate item in the dropdownlists
                ' based on the selected values in the datagrid
                Dim itm As ListItem = ddlOrganList.Items.FindByText(strOrgan.Trim)
                Dim itm2 As ListItem = ddlParentPiece.Items.FindByText(strParentPiece.Trim)
                If Not itm Is Nothing Then itm.Selected = True
                If Not itm2 Is Nothing Then itm2.Selected = True
                ' Called directly rather than raised as an event, so the child list is loaded for
                ' the parent piece just selected; the method does not use e.
                DropDown_SelectedIndexChanged(ddlParentPiece, e)

            Catch ex As Exception
                Response.Write(ex.Message)
            End Try
        ElseIf e.Item.ItemType = ListItemType.Footer Then
            ' if the Footer is displayed, databind dropdownlists and select the 1st item 
            Dim ddlOrganList As DropDownList = CType(e.Item.Cells(0).FindControl("Add_OrganDropDown"), DropDownList)
            Dim ddlParentPiece As DropDownList = CType(e.Item.Cells(1).FindControl("Add_PieceDropDown"), DropDownList)
            Try
                Dim objOrganAdapter As New OleDbDataAdapter(strOrganSQL, objDBConnection)
                Dim dsOrganData As New DataSet
                objOrganAdapter.Fill(dsOrganData, "tblOrgan")
                ddlOrganList.DataSource = dsOrganData.Tables(0).DefaultView
                ddlOrganList.DataTextField = "strOrganName"
                ddlOrganList.DataValueField = "intID"
                ddlOrganList.DataBind()

                objOrganAdapter = New OleDbDataAdapter(strPieceSQL, objDBConnection)
                dsOrganData = New DataSet
                objOrganAdapter.Fill(dsOrganData, "tblParentPiece")
                ddlParentPiece.DataSource = dsOrganData.Tables(0).DefaultView
                ddlParentPiece.DataTextField = "strPieceName"
                ddlParentPiece.DataValueField = "intID"
                ddlParentPiece.DataBind()

                DropDown_SelectedIndexChanged(ddlParentPiece, e)

            Catch ex As Exception
                Response.Write(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Finds the row's key in the first control of ItemNumber and the edited values in the edit
    ''' template's controls. The order ID is trimmed before the empty check, so a value of only
    ''' spaces becomes 0. Other text that is not a whole number writes the message and exits without
    ''' rebinding.
    ''' </summary>
    Private Sub DataGrid1_UpdateCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid1.UpdateCommand
        ' on Update, grab the values from the current row, passing the datagrid as the parent
        Dim objItem As DataBoundLiteralControl = CType(e.Item.FindControl("ItemNumber").Controls(0), DataBoundLiteralControl)
        Dim ddlOrganList As DropDownList = CType(e.Item.FindControl("OrganDropDown"), DropDownList)
        Dim ddlParentPiece As DropDownList = CType(e.Item.FindControl("PieceDropDown"), DropDownList)
        Dim ddlChildPiece As DropDownList = CType(e.Item.FindControl("ModelDropDown"), DropDownList)
        Dim txtOrderID As TextBox = CType(e.Item.FindControl("OrderID"), TextBox)
        Dim strOrganName, strParentPiece, strchildPiece, strUpdateDataSql, strOrderID As String
        strOrganName = ddlOrganList.SelectedItem.Text
        strParentPiece = ddlParentPiece.SelectedItem.Text
        strchildPiece = ddlChildPiece.SelectedValue
        strOrderID = txtOrderID.Text
        If (strOrderID.Trim = String.Empty) Then strOrderID = "0"
        If Not Integer.TryParse(strOrderID, Nothing) Then Response.Write("شماره باید عدد صحیح باشد") : Exit Sub

        ' update the database with the new values
        strUpdateDataSql = "UPDATE tblOrders " & _
                            "SET strOrganName=?,strPieceName=?,strSubPieceName=?" & _
                            ",intPieceID=" & Convert.ToInt32(strOrderID) & " Where intID=" & Convert.ToInt32(objItem.Text.Trim)
        Dim objDBConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Server.MapPath(".\Data\myDB.mdb"))
        ' The ? placeholders are filled by position, so the three Add calls below must follow the
        ' order of the SET columns.
        Dim objDBCommand As New OleDbCommand(strUpdateDataSql, objDBConnection)
        objDBCommand.Parameters.Add(New OleDbParameter("@strOrganName", strOrganName))
        objDBCommand.Parameters.Add(New OleDbParameter("@strPieceName", strParentPiece))
        objDBCommand.Parameters.Add(New OleDbParameter("@strSubPieceName", strchildPiece))
        Try
            objDBConnection.Open()
            objDBCommand.ExecuteNonQuery()
        Catch DBException As OleDbException
            Response.Write(DBException.Message)
        Finally
            If objDBConnection.State Then objDBConnection.Close()
        End Try
        ' Runs after the Try whether the update succeeded or not. It brings back the footer that
        ' EditCommand hid and leaves edit mode.
        DataGrid1.ShowFooter = True
        DataGrid1.EditItemIndex = -1
        BindData()
    End Sub

    ''' <summary>
    ''' Moves up from the sender to its TableCell and then to its DataGridItem, so the same code
    ''' serves both the edit row and the footer. The child list must be control index 1 in cell 2 of
    ''' that row. It loads the tblChildPiece rows whose intID equals the parent piece's selected
    ''' value; for example, value 3 gives WHERE intID=3.
    ''' </summary>
    Protected Sub DropDown_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim ddlSelectedItem As DropDownList = CType(sender, DropDownList)

        Dim strChildItemSQL As String = "SELECT * FROM tblChildPiece WHERE intID=" & Convert.ToInt32(ddlSelectedItem.SelectedValue)

        Dim dgCurPieceCell As TableCell = CType(ddlSelectedItem.Parent, TableCell)
        Dim dgCurItem As DataGridItem = CType(dgCurPieceCell.Parent, DataGridItem)
        Dim dgCurChildPieceDDL As DropDownList = CType(dgCurItem.Cells(2).Controls(1), DropDownList)

        Dim objDBConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Server.MapPath(".\Data\myDB.mdb"))
        Dim objChildPieceAdapter As New OleDbDataAdapter(strChildItemSQL, objDBConnection)
        Dim dsChildPieceData As New DataSet
        objChildPieceAdapter.Fill(dsChildPieceData, "tblChildPiece")
        dgCurChildPieceDDL.DataSource = dsChildPieceData.Tables(0).DefaultView
        dgCurChildPieceDDL.DataTextField = "strSubPieceName"
        ' Text and value are both the sub-piece name, so the SelectedValue read in doInsert and
        ' UpdateCommand is the name itself.
        dgCurChildPieceDDL.DataValueField = "strSubPieceName"
        dgCurChildPieceDDL.DataBind()


        ' Preselects the original child piece only when EditCommand saved it earlier in this same
        ' request.
        Dim itm3 As ListItem = dgCurChildPieceDDL.Items.FindByText(strChildPiece.Trim)
        If Not itm3 Is Nothing Then itm3.Selected = True

    End Sub

    ''' <summary>
    ''' Scans every grid item, not only the clicked one, and gathers the key text of each checked
    ''' row followed by a comma. For example, "5,8," is cut at its last comma to "5,8", which gives
    ''' IN (5,8). bSelected keeps the query from running when nothing is checked.
    ''' </summary>
    Private Sub DataGrid1_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid1.DeleteCommand
        Dim strSelectedIDs As String = ""
        Dim strDelDataSql As String
        Dim bSelected As Boolean = False

        Dim ChkRemove As CheckBox
        Dim objItem As DataBoundLiteralControl
        Dim objDataGridItem As DataGridItem

        'for every item inside the datagrid we check if the checkbox is checked
        'and add up its value : "ID1,ID2,ID3...."
        For Each objDataGridItem In DataGrid1.Items
            ChkRemove = CType(objDataGridItem.FindControl("ChkRemove"), CheckBox)
            If ChkRemove.Checked = True Then
                bSelected = True
                objItem = CType(objDataGridItem.FindControl("ItemNumRemove").Controls(0), DataBoundLiteralControl)
                strSelectedIDs = strSelectedIDs + objItem.Text + ","
            End If
        Next
        ' if one is checked
        If bSelected = True Then
            'Delete SQL query 
            strDelDataSql = "Delete * From tblOrders Where intID IN (" & strSelectedIDs.Substring(0, strSelectedIDs.LastIndexOf(",")) & ")"
            Dim objDBConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Server.MapPath(".\Data\myDB.mdb"))
            Dim objDBCommand As New OleDbCommand(strDelDataSql, objDBConnection)
            Try
                objDBConnection.Open()
                objDBCommand.ExecuteNonQuery()
            Catch DBException As OleDbException
                Response.Write(DBException.Message)
            Finally
                If objDBConnection.State Then objDBConnection.Close()
                BindData()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' ItemCreated runs both when the grid binds and when it is rebuilt from view state on
    ''' postback. Controls added here, such as the Add button, therefore exist again on postback and
    ''' can raise their commands.
    ''' </summary>
    Private Sub DataGrid1_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataGrid1.ItemCreated
        If e.Item.ItemType = ListItemType.Header Then

            'Merging Header's first row cells
            Dim HeadRCellCnt As Byte
            ' Header cells 0 to 4 span two rows. Cell 5 holds the title literal and a nested row
            ' with the select-all button, which together form the second header line.
            For HeadRCellCnt = 0 To 4

                e.Item.Cells(HeadRCellCnt).RowSpan = 2

            Next

            Dim strDeleteButtonTitle As New LiteralControl
            'Adding the delete button title literal
            strDeleteButtonTitle.Text = "حذف"

            'Appending the new delete button title to the first row's last cell
            e.Item.Cells(5).Controls.Add(strDeleteButtonTitle)

            'Create a new row item outside the datagrid
            Dim objNewRow As TableRow = New DataGridItem(0, 0, ListItemType.Header)
            Dim objCell As TableCell = New TableCell()
            Dim objButton As HtmlInputButton = New HtmlInputButton()
            objButton.ID = "btnSelectDeselect"
            objButton.Attributes.Add("Style", "background-color:#FFC080;border-width:1px;border-style:Solid;Font-Family:Tahoma; Font-Size:11px")

            ' The client function's return value becomes the button's own caption.
            objButton.Attributes.Add("onclick", "this.value=select_deselectAll()")
            objButton.Value = "انتخاب همه"

            objCell.Controls.Add(objButton)
            objCell.Attributes.Add("align", "center")

            objCell.BackColor = FromArgb(Int32.Parse("5A49A7", System.Globalization.NumberStyles.AllowHexSpecifier))
            objNewRow.Controls.Add(objCell)
            'Append the new row to the datagrid's last cell
            e.Item.Cells(5).Controls.Add(objNewRow)
        ElseIf e.Item.ItemType = ListItemType.Item Or _
             e.Item.ItemType = ListItemType.AlternatingItem Then

            'Coloring the Edit button
            Dim btnEdit As Button = CType(e.Item.Cells(4).Controls(0), Button)
            btnEdit.BackColor = FromKnownColor(KnownColor.LightCoral)
            btnEdit.BorderWidth = Unit.Pixel(1)
            btnEdit.Attributes.Add("Style", "Font-Family:Tahoma; Font-Size:11px")

        ElseIf e.Item.ItemType = ListItemType.Footer Then
            ' The footer's Delete button is control index 1 of cell 5. Because its onclick returns
            ' confirmDelete()'s result, a false result stops the postback.
            Dim btnDelete As Button = CType(e.Item.Cells(5).Controls(1), Button)
            btnDelete.Attributes.Add("onclick", "return confirmDelete();")

            ' Add New Item
            Dim btnAdd As New Button
            ' The fixed ID lets the posted click match the button again after ItemCreated
            ' re-creates it. The click bubbles up to the grid as a command named Insert, which
            ' doInsert checks for.
            btnAdd.ID = "btnAdd"
            btnAdd.Text = "اضافه"
            btnAdd.CommandName = "Insert"
            btnAdd.BorderStyle = BorderStyle.Solid
            btnAdd.BorderWidth = New Unit(1, UnitType.Pixel)
            btnAdd.BackColor = FromArgb(Int32.Parse("FFC080", System.Globalization.NumberStyles.AllowHexSpecifier))
            btnAdd.Attributes.Add("Style", "Font-Family:Tahoma; Font-Size:11px")


            e.Item.Cells(4).Controls.Add(btnAdd)


        End If

    End Sub

End Class
