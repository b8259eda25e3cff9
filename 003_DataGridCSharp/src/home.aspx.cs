/*
 * Shows the rows of tblOrders from an Access database, read through the Jet OLE DB provider, in
 * DataGrid1, and lets the user add, edit and delete them. Each database step creates its own
 * connection to Data\myDB.mdb, and after a write the handler calls BindData to read the table
 * again. During binding, DataGrid1_ItemDataBound fills the organ and piece lists of the edit row
 * and the footer add row, and DropDown_SelectedIndexChanged then fills the child list from the
 * selected piece. Preselection in the edit row works only because DataGrid1_EditCommand saves that
 * row's cell texts in fields before it rebinds. DataGrid1_ItemCreated adds the header's select
 * button and the footer's add button whenever a row is created.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using System.Data.OleDb;

namespace DataGrid_CSharp
{
public class home : System.Web.UI.Page
{
		protected System.Web.UI.WebControls.DataGrid DataGrid1;
		/// <summary>
		/// These are set only by DataGrid1_EditCommand and read during the BindData it triggers in
		/// the same request. On any other request they are empty, so nothing is preselected.
		/// </summary>
		private string strOrgan="", strParentPiece="", strChildPiece="";

		private void Page_Load(object sender, System.EventArgs e)
		{
			// The grid is bound only on the first request. On postbacks it is rebuilt from view
			// state, and each handler that changes the grid calls BindData itself.
			if (!IsPostBack)
					BindData();
		}
		/// <summary>
		/// Acts only on the command named "Insert", which is set on the footer button built in
		/// DataGrid1_ItemCreated. The organ and piece are stored by their display text, not their
		/// intID values.
		/// </summary>
		public void doInsert(object sender, DataGridCommandEventArgs e)
		{
			if (e.CommandName=="Insert") 
			{
				//declare the variables
				string OrganName,PieceName,ChildPieceName, PieceID;
				//get automatically selected item in each DropDownList
				DropDownList Add_OrganList = (DropDownList)e.Item.FindControl("Add_OrganDropDown");
				DropDownList Add_PieceList =(DropDownList)e.Item.FindControl("Add_PieceDropDown");
				DropDownList Add_ModelList =(DropDownList)e.Item.FindControl("Add_ModelDropDown");
				TextBox TextBox1 = (TextBox)e.Item.FindControl("Add_OrderID");
				OrganName=Add_OrganList.SelectedItem.Text;
				PieceName=Add_PieceList.SelectedItem.Text;
				// The child list uses strSubPieceName as both its text and its value, so
				// SelectedValue here is the child piece's name.
				ChildPieceName=Add_ModelList.SelectedValue;
				PieceID = TextBox1.Text;
				// A blank number is stored as 0. Other text that is not a whole number is refused
				// with a message, and the add row keeps what was typed.
				if (PieceID == string.Empty)
				  PieceID="0";
				String str;
				// construct the INSERT String
				str="INSERT INTO tblOrders"+
					"(strOrganName,strPieceName,strSubPieceName,intPieceID)"+
					" VALUES (?,?,?,?)";
				// This check runs before any connection is made, so a failed parse writes the
				// message and returns without touching the database or rebinding. For example,
				// "12" gives 12. Because only an exactly empty box becomes "0", a box holding only
				// spaces fails here.
				if (!int.TryParse(PieceID, out int PieceNumber)) { Response.Write("شماره باید عدد صحیح باشد"); return; }
				// creates an OleDbConnection
				OleDbConnection myConnection= new OleDbConnection( @"Provider=Microsoft.Jet.OLEDB.4.0;"+
					@"Data Source=" + Server.MapPath(@".\Data\myDB.mdb"));
				//creates OleDbCommand object
				OleDbCommand myCommand = new OleDbCommand(str,myConnection);
				// OleDb binds parameters to the ? marks by position, not by name, so these Add
				// calls must stay in the same order as the column list above.
				myCommand.Parameters.Add(new OleDbParameter("@OrganName", OrganName));
				myCommand.Parameters.Add(new OleDbParameter("@PieceName", PieceName));
				myCommand.Parameters.Add(new OleDbParameter("@SubPieceName", ChildPieceName));
				myCommand.Parameters.Add(new OleDbParameter("@PieceID", PieceNumber));
				try 
				{
					//OPEN myConnection
					myConnection.Open();
					//Executing the OleDbCommand method
					myCommand.ExecuteNonQuery();
				}

				catch (OleDbException ex) 
				{
					Response.Write(ex.Message);
				}
				finally
				{
					// The finally block runs even after an OleDbException, so the grid is re-read
					// and the edit index cleared whether or not the insert worked.
					if (myConnection.State != ConnectionState.Closed)	
						myConnection.Close();
					DataGrid1.EditItemIndex=-1;
					BindData();
				}
			}
		}
		public void BindData()
		{
			// creates a connection
		OleDbConnection ConnectionObject = new OleDbConnection
			(@"Provider=Microsoft.Jet.OLEDB.4.0;"+
			@"Data Source=" + Server.MapPath(@".\Data\myDB.mdb"));

			// Fill opens and closes the connection itself, so nothing here needs to close it.
			OleDbDataAdapter MyCommand =  
				new OleDbDataAdapter("Select * From tblOrders",ConnectionObject);
			DataSet myDataset = new DataSet();
			MyCommand.Fill(myDataset,"tblOrders");

			DataGrid1.DataSource=myDataset;
			// DataBind raises ItemCreated and ItemDataBound for every row, and those handlers fill
			// the dropdowns using the strOrgan fields.
			DataGrid1.DataBind();
         
		}

		#region Web Form Designer generated code
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			// InitializeComponent runs before base.OnInit so the grid and page handlers are
			// attached before any of their events can be raised.
			base.OnInit(e);
		}
		
		/// <summary>
		///		Required method for Designer support - do not modify
		///		the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this.DataGrid1.ItemCreated += new System.Web.UI.WebControls.DataGridItemEventHandler(this.DataGrid1_ItemCreated);
			this.DataGrid1.CancelCommand += new System.Web.UI.WebControls.DataGridCommandEventHandler(this.DataGrid1_CancelCommand);
			this.DataGrid1.EditCommand += new System.Web.UI.WebControls.DataGridCommandEventHandler(this.DataGrid1_EditCommand);
			this.DataGrid1.UpdateCommand += new System.Web.UI.WebControls.DataGridCommandEventHandler(this.DataGrid1_UpdateCommand);
			this.DataGrid1.DeleteCommand += new System.Web.UI.WebControls.DataGridCommandEventHandler(this.DataGrid1_DeleteCommand);
			this.DataGrid1.ItemDataBound += new System.Web.UI.WebControls.DataGridItemEventHandler(this.DataGrid1_ItemDataBound);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void DataGrid1_EditCommand(object source, System.Web.UI.WebControls.DataGridCommandEventArgs e)
		{
			
			// The footer is hidden while a row is in edit mode, so the add row and the edit row
			// never show at the same time.
			DataGrid1.ShowFooter = false;
      // This assumes the first control in each of the first three cells is a bound literal holding
      // the organ, piece and child piece text. The fields must be set before BindData, which reads
      // them while binding the edit row.
      strOrgan =((DataBoundLiteralControl)e.Item.Cells[0].Controls[0]).Text;
			strParentPiece=((DataBoundLiteralControl)e.Item.Cells[1].Controls[0]).Text;
			strChildPiece=((DataBoundLiteralControl)e.Item.Cells[2].Controls[0]).Text;

			DataGrid1.EditItemIndex = e.Item.ItemIndex;
			BindData();
		}
		
		/// <summary>
		/// Undoes DataGrid1_EditCommand: the footer comes back, no row is in edit mode, and the
		/// grid is rebound.
		/// </summary>
		private void DataGrid1_CancelCommand(object source, System.Web.UI.WebControls.DataGridCommandEventArgs e)
		{
			DataGrid1.ShowFooter = true;
			DataGrid1.EditItemIndex = -1;
			BindData();
		}
		/// <summary>
		/// Only the edit row and the footer row get any work here. For other row types the
		/// connection object is built but never opened.
		/// </summary>
		private void DataGrid1_ItemDataBound(object sender, DataGridItemEventArgs e)
		{
		
			string SelectCommand = "SELECT * FROM tblOrgan ORDER BY intID";  
			string SelectCommand1 = "SELECT * FROM tblParentPiece";  
			OleDbConnection MyConnection= new OleDbConnection(
				@"Provider=Microsoft.Jet.OLEDB.4.0;"+@"Data Source=" + Server.MapPath(@".\Data\myDB.mdb"));
			// declare and initialise the DropDownList
			DropDownList DropOrganList, DropPieceList;

			// The organ list uses strOrganName as text and intID as value. The piece list works
			// the same way over tblParentPiece, and its value is the key used for the child query.
			if ( e.Item.ItemType == ListItemType.EditItem)
			{
				DropOrganList = (DropDownList)e.Item.Cells[0].FindControl("OrganDropDown");
				DropPieceList = (DropDownList)e.Item.Cells[1].FindControl("PieceDropDown");
				try
				{
					//Creates an OleDbDataAdapter
					OleDbDataAdapter MyCommand = new OleDbDataAdapter(SelectCommand,MyConnection);
					DataSet myDataset = new DataSet();
					MyCommand.Fill(myDataset,"tblOrgan");
					DropOrganList.DataSource = myDataset.Tables[0].DefaultView;
					DropOrganList.DataTextField = "strOrganName";  
					DropOrganList.DataValueField = "intID";  
					DropOrganList.DataBind();
					MyCommand = new OleDbDataAdapter(SelectCommand1,MyConnection);
					myDataset = new DataSet();
					MyCommand.Fill(myDataset,"tblParentPiece");
					DropPieceList.DataSource = myDataset.Tables[0].DefaultView;
					DropPieceList.DataTextField = "strPieceName";  
					DropPieceList.DataValueField = "intID";  
					DropPieceList.DataBind();
					// The cell texts are trimmed before matching, since bound literals can carry
					// whitespace from the template. A missing match leaves the first item
					// selected.
					ListItem Item1 =	DropOrganList.Items.FindByText(strOrgan.Trim());
					ListItem Item2 = DropPieceList.Items.FindByText(strParentPiece.Trim());
					if (Item1 != null)
						Item1.Selected = true;
					if (Item2 != null)
						Item2.Selected = true;

					// Runs after the piece preselection so the child list is loaded for the piece
					// being edited, and not for the first piece in the list.
					DropDown_SelectedIndexChanged(DropPieceList,e);
				}
				catch (Exception ex)
				{
					// Any failure, including one raised inside DropDown_SelectedIndexChanged, is
					// written into the page, and binding goes on.
					Response.Write(ex.Message);
				}
			}

			if ( e.Item.ItemType == ListItemType.Footer)
			{
				DropOrganList = (DropDownList)e.Item.Cells[0].FindControl("Add_OrganDropDown");
				DropPieceList = (DropDownList)e.Item.Cells[1].FindControl("Add_PieceDropDown");
				try
				{
					//Creates an OleDbDataAdapter
					OleDbDataAdapter MyCommand = new OleDbDataAdapter(SelectCommand,MyConnection);
					DataSet myDataset = new DataSet();
					MyCommand.Fill(myDataset,"tblOrgan");
					DropOrganList.DataSource = myDataset.Tables[0].DefaultView;
					DropOrganList.DataTextField = "strOrganName";  
					DropOrganList.DataValueField = "intID";  
					DropOrganList.DataBind();
					MyCommand = new OleDbDataAdapter(SelectCommand1,MyConnection);
					myDataset = new DataSet();
					MyCommand.Fill(myDataset,"tblParentPiece");
					DropPieceList.DataSource = myDataset.Tables[0].DefaultView;
					DropPieceList.DataTextField = "strPieceName";  
					DropPieceList.DataValueField = "intID";  
					DropPieceList.DataBind();
					// No piece is preselected in the add row, so the child list is loaded for
					// whichever piece DataBind leaves selected, which is normally the first.
					DropDown_SelectedIndexChanged(DropPieceList,e);
				}
				

				catch (Exception ex)
				{
					Response.Write(ex.Message);
				}
			}

		}
		private void DataGrid1_UpdateCommand(object source, System.Web.UI.WebControls.DataGridCommandEventArgs e)
		{
			string OrganName, SubPieceName, PieceName, PieceID;
			// The record key is read from the first control of the ItemNumber template control,
			// trimmed and converted. For example, " 12 " gives 12, which is bound to the last ? in
			// the WHERE clause.
			DataBoundLiteralControl ItemNumber = 
				(DataBoundLiteralControl)(e.Item.FindControl("ItemNumber").Controls[0]);
			DropDownList DropOrganList =(DropDownList)e.Item.FindControl("OrganDropDown");
			DropDownList DropPieceList =(DropDownList)e.Item.FindControl("PieceDropDown");
			DropDownList DropModelList =(DropDownList)e.Item.FindControl("ModelDropDown");
			TextBox TextBox1 = (TextBox)e.Item.FindControl("OrderID");
			OrganName=DropOrganList.SelectedItem.Text;
			PieceName=DropPieceList.SelectedItem.Text;
			SubPieceName=DropModelList.SelectedValue;
			PieceID = TextBox1.Text;
			// Unlike doInsert, the box is trimmed first, so a box holding only spaces is stored as
			// 0.
			if (PieceID.Trim() == string.Empty)
				PieceID="0";


			String str;
			str="UPDATE tblOrders SET strOrganName=?"+
				",strPieceName=?,strSubPieceName=?,intPieceID=?"+
				" Where intID=?";
			// On a failed parse the method returns before resetting the grid, so the row stays in
			// edit mode and the footer stays hidden.
			if (!int.TryParse(PieceID, out int PieceNumber)) { Response.Write("شماره باید عدد صحیح باشد"); return; }
			int RecordID = Convert.ToInt32(ItemNumber.Text.Trim());
			OleDbConnection myConnection= new OleDbConnection(
				@"Provider=Microsoft.Jet.OLEDB.4.0;"+@"Data Source=" + Server.MapPath(@".\Data\myDB.mdb"));
			OleDbCommand myCommand = new OleDbCommand(str,myConnection);
			myCommand.Parameters.Add(new OleDbParameter("@OrganName", OrganName));
			myCommand.Parameters.Add(new OleDbParameter("@PieceName", PieceName));
			myCommand.Parameters.Add(new OleDbParameter("@SubPieceName", SubPieceName));
			// The parameters follow positional order: four SET values first, then the record key
			// for intID.
			myCommand.Parameters.Add(new OleDbParameter("@PieceID", PieceNumber));
			myCommand.Parameters.Add(new OleDbParameter("@ID", RecordID));
			try
			{
				myConnection.Open();
				myCommand.ExecuteNonQuery();
			}
			catch (OleDbException ex)
			{
				Response.Write(ex.Message);
			}
			finally
			{
				if (myConnection.State != ConnectionState.Closed)
					myConnection.Close();
			}
			// This runs after the try block even when the update threw, so the edit row always
			// closes.
			DataGrid1.ShowFooter = true;
			DataGrid1.EditItemIndex = -1;
			BindData();
		}
		/// <summary>
		/// Fills the child list of the same grid row from the piece list passed as sender. Both the
		/// edit row and the footer row reach it through DataGrid1_ItemDataBound. An empty
		/// SelectedValue makes Convert.ToInt32 throw.
		/// </summary>
		protected void DropDown_SelectedIndexChanged(object sender, EventArgs e) 
		{
			// Selectioned changed Event
			DropDownList CurrentDropDownList = (DropDownList)sender;
			// get the selected items key value
			int SubPieceTypeID = Convert.ToInt32(CurrentDropDownList.SelectedValue);
			//create the SELECT COMMAND using the SELECTED KEY VALUE
			string SelectCommand = "SELECT * FROM tblChildPiece WHERE intID=" +SubPieceTypeID;
			// set a reference to the Parent TableCell in the DataGridItem Object using "Parent" property
			DataGridItem TheGridItem = (DataGridItem)CurrentDropDownList.Parent.Parent;
			// The dropdown's parent is its TableCell and that cell's parent is the row. The child
			// list is taken to be the second control of the third cell, so the column templates
			// must keep that layout.
			DropDownList DropModelList = (DropDownList)TheGridItem.Cells[2].Controls[1];
			OleDbConnection MyConnection= new OleDbConnection(
				@"Provider=Microsoft.Jet.OLEDB.4.0;"+@"Data Source=" + Server.MapPath(@".\Data\myDB.mdb"));
			OleDbDataAdapter MyDataAdapter = new OleDbDataAdapter(SelectCommand,MyConnection);
			DataSet myDataset = new DataSet();
			MyDataAdapter.Fill(myDataset,"tblChildPiece");
			DropModelList.DataSource = myDataset.Tables[0].DefaultView;
			DropModelList.DataTextField = "strSubPieceName";  
			DropModelList.DataValueField = "strSubPieceName"; 
			DropModelList.DataBind();
			// strChildPiece holds text only during a rebind started by DataGrid1_EditCommand. On
			// any other request no saved child piece exists to match.
			ListItem Item2 = DropModelList.Items.FindByText(strChildPiece.Trim());
			if (Item2 != null)
				Item2.Selected = true;

		}
		/// <summary>
		/// The command arguments are ignored. Every row of the grid is scanned for a checked
		/// ChkRemove box, and all checked rows are deleted in one statement.
		/// </summary>
		private void DataGrid1_DeleteCommand(object source, System.Web.UI.WebControls.DataGridCommandEventArgs e)
		{
			// THIS IS A MULTI-ROW DELETION PROCESS.
			String RecordsToBeDeleted = "";
			bool HasCheckedItems = false;
			foreach (DataGridItem GridItem in DataGrid1.Items)
			{
				// get a reference to the CheckBox that has been clicked. 
				CheckBox ChkRemove = (CheckBox)GridItem.FindControl("ChkRemove");
				
				// if it has been check we mark a FLAG as true.
				if (ChkRemove.Checked)
				{
					HasCheckedItems = true;
					DataBoundLiteralControl ItemNumRemove = (DataBoundLiteralControl)GridItem.FindControl("ItemNumRemove").Controls[0];
					// Each checked row's key is followed by a comma. For example, with rows 3 and
					// 7 checked the string is "3,7,", and the cut at the last comma gives "IN
					// (3,7)".
					RecordsToBeDeleted = RecordsToBeDeleted + ItemNumRemove.Text +",";
				}
			}
			// When nothing is checked, no query runs and the grid is not rebound.
			if (HasCheckedItems)
			{
        // remove last comma
				string str = "Delete * From tblOrders Where intID IN ("+ RecordsToBeDeleted.Substring(
					0,RecordsToBeDeleted.LastIndexOf(","))+")";
				OleDbConnection myConnection= new OleDbConnection( @"Provider=Microsoft.Jet.OLEDB.4.0;"+ @"Data Source=" + Server.MapPath(@".\Data\myDB.mdb"));
				OleDbCommand myCommand = new OleDbCommand(str,myConnection);
				try 
				{
					myConnection.Open();
					myCommand.ExecuteNonQuery();
				}

				catch (OleDbException ex) 
				{
					Response.Write(ex.Message);
				}
				finally
				{
					if (myConnection.State != ConnectionState.Closed)	
						myConnection.Close();
					BindData();
				}
			}
		}
		private void DataGrid1_ItemCreated(object sender, DataGridItemEventArgs e)
		{
			//  Header Row
			if (e.Item.ItemType == ListItemType.Header)
			{ 
				// Cells 0 to 4 span two header rows. Cell 5 gets its caption plus a nested header
				// row that holds the select-all button.
				for (int i = 0; i <= 4; i++)
				{
					e.Item.Cells[i].RowSpan=2;
				}
				 
				LiteralControl MyLit = new LiteralControl();
				MyLit.Text = "حذف";
				e.Item.Cells[5].Controls.Add(MyLit);
				DataGridItem HeaderThird = new DataGridItem(0,0,ListItemType.Header);	
				//Add a Cell
				TableCell HeaderCell = new TableCell();
				HtmlInputButton SelectButton = new HtmlInputButton();
				SelectButton.ID = "btnSelectDeselect";
				SelectButton.Attributes.Add("Style","background-color:#FFC080;border-width:1px;border-style:Solid;Font-Family:Tahoma; Font-Size:11px");
				// In the browser, clicking the button sets its own caption to whatever
				// select_deselectAll() returns.
				SelectButton.Attributes.Add("onclick","this.value=select_deselectAll()");

				SelectButton.Value = "انتخاب همه";  
		    HeaderCell.Controls.Add(SelectButton);
				HeaderCell.Attributes.Add("align", "center");
				// The hex text is parsed as a number whose six digits fill the red, green and blue
				// bytes.
				HeaderCell.BackColor=Color.FromArgb(int.Parse("5A49A7",System.Globalization.NumberStyles.AllowHexSpecifier));
				//Add the header to the new header row
				HeaderThird.Controls.Add(HeaderCell);
        e.Item.Cells[5].Controls.Add(HeaderThird);
			}
			if (e.Item.ItemType == ListItemType.Item ||
				e.Item.ItemType == ListItemType.AlternatingItem)
			{
				// Cell 4 of each data row is taken to start with the edit button, and that button
				// is only restyled here.
				Button EditButton = (Button)e.Item.Cells[4].Controls[0];
				EditButton.BackColor=System.Drawing.Color.FromKnownColor(KnownColor.LightCoral);
				EditButton.BorderWidth = Unit.Pixel(1);
			  EditButton.Attributes.Add("Style","Font-Family:Tahoma; Font-Size:11px");
      }

			// These controls are created again each time the footer is created, including on
			// postbacks. That lets the add button's command event reach its handler.
			if (e.Item.ItemType == ListItemType.Footer)
			{ 
				//Footer
				//Add a button 
				Button deleteButton = (Button)e.Item.Cells[5].Controls[1];
				// The button returns the result of confirmDelete(), so a false result stops the
				// postback and DataGrid1_DeleteCommand never runs.
				deleteButton.Attributes.Add("onclick","return confirmDelete();");
				Button AddButton = new Button();
				AddButton.ID="btnAdd";
				AddButton.Text = "اضافه";
        AddButton.CommandName = "Insert";
				AddButton.BorderStyle = BorderStyle.Solid;
				AddButton.BorderWidth = new Unit(1, UnitType.Pixel);
				AddButton.BackColor=Color.FromArgb(int.Parse("FFC080",System.Globalization.NumberStyles.AllowHexSpecifier));
				AddButton.Attributes.Add("Style","Font-Family:Tahoma; Font-Size:11px");

			  e.Item.Cells[4].Controls.Add(AddButton);
			}

		}
}
}
