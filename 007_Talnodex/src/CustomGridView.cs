/*
 * Makes every data row of a GridView clickable, so a click on any cell posts back and selects that
 * row.
 */
using System.Web.UI.WebControls;
using System.Web.UI;
using System.Data;

namespace Talnodex
{
    public class CustomGridView:GridView
    {
        protected override void OnRowCreated(GridViewRowEventArgs e)
        {
            base.OnRowCreated(e);
            // Header, footer and pager rows are skipped, so only data rows get the click handler.
            if (e.Row.RowType != DataControlRowType.DataRow) return;
            foreach (TableCell cell in e.Row.Cells)
            {
                // GridView reads the argument "Select$" plus the row index as a select command, so
                // clicking a cell in row 3 posts "Select$3" and selects row 3.
                cell.Attributes.Add("onClick", this.Page.ClientScript.GetPostBackEventReference(this, "Select$" + e.Row.RowIndex.ToString()));
                cell.Style.Add(HtmlTextWriterStyle.Cursor, "Pointer");
            }

        }
    }
}
