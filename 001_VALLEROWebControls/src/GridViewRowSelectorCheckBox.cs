using System;
using System.Web.UI;
using System.Web.UI.WebControls;

/* ----------------------------------------------------------------------------------- */
/*                               HOW TO USE THIS CONTROL?                              */
/* 	<VALLERO:GridViewRowSelectorCheckBox runat="server"  ID="chkDelete" />	               */
/* 	<VALLERO:GridViewRowSelectorCheckBox runat="server"  ID="chkSelectAll"  Text="" />     */
/* ----------------------------------------------------------------------------------- */

namespace VALLERO.WebControls
{
    [ToolboxData("<{0}:GridViewRowSelectorCheckBox runat=server></{0}:GridViewRowSelectorCheckBox>")]
    public class GridViewRowSelectorCheckBox : CheckBox
    {
        /* Override The Render Event Of CheckBox Control
         * Ad Java Script for "Select All Option", "Single Row Highlight Function"
         */
        protected override void Render(HtmlTextWriter writer)
        {
            // Any failure in here, such as the control sitting outside a GridViewRow so the cast
            // throws, is swallowed, and the box then renders as a plain checkbox with no script.
            try
            {
                // Check Wether This Instance Of The Control Is In GridView or Not
                GridViewRow grdvwRow = (GridViewRow)this.NamingContainer;
                // A GridViewRow's naming container is the GridView, whose ClientID the select-all
                // script uses to find the grid table.
                GridView grdvw = (GridView)grdvwRow.NamingContainer;

                // The header box registers the select-all script; its key means it is added once
                // per page however many boxes ask.
                if (grdvwRow.RowType == DataControlRowType.Header)
                {
                    /* If The Control Is In The Header Row of GridView then Select All Check Box ...
                     * ... Will Be Displayed And Script For Multiple Row Selection Will Be Provided
                     * Else Not
                     */
                    Page.ClientScript.RegisterStartupScript(this.GetType(), "SelectAll",
                        "function SelectAll(id)"
                        + "{"
                        + "var grid=document.getElementById('" + grdvw.ClientID + "');"
                        + "var cell;"
                        + "if(grid.rows.length>0)"
                        + "{"
                        + "for(i=1;i<grid.rows.length;i++)"
                        + "{"
                        + "cell=grid.rows[i].cells[0];"
                        + "for(j=0;j<cell.childNodes.length;j++)"
                        + "{"
                        + "if(cell.childNodes[j].type=='checkbox')"
                        + "{"
                        + "cell.childNodes[j].checked=document.getElementById(id).checked;"
                        + "HighlightSelected(cell.childNodes[j],i%2==0?1:0);"
                        + "}"
                        + "}"
                        + "}"
                        + "}"
                        + "}",true);

                    /* This Allows Put Check In All CheckBox Controls In Respective Rows Using jAVA sCRIPT*/
                    Attributes.Add("onclick", "SelectAll('"
                                            + grdvwRow.FindControl(ID).ClientID
                                            + "')");
                }
                // Each data row re-registers the highlight script under one key, so only the first
                // call takes effect; the styles are the same for every row.
                if (grdvwRow.RowType == DataControlRowType.DataRow)
                {
                    /* If The GridView Defines Style for Row Highlight Then It Will Be Used 
                     * Else Default Highlight Style Will Be Use
                     * Script Includes For All Row
                     */
                    string SelectedRowCss = grdvw.SelectedRowStyle.CssClass;
                    string RowCss = grdvw.RowStyle.CssClass;
                    string AltRowCss = grdvw.AlternatingRowStyle.CssClass;

                    // An empty CssClass yields className='', which clears the row class.
                    string script = "function HighlightSelected(chk,RowState)"
                               + "{"
                               + "if(chk.checked)"
                               + "{"
                               + "chk.parentNode.parentNode.className='" + SelectedRowCss + "';"
                               + "chk.parentNode.parentNode.style.fontWeight='bold';"
                               + "}"
                               + "else"
                               + "{"
                               + "if(RowState=='0')"
                               + "chk.parentNode.parentNode.className='" + RowCss + "';"
                               + "else chk.parentNode.parentNode.className='" + AltRowCss + "';"
                               + "chk.parentNode.parentNode.style.fontWeight='';"
                               + "}"
                               + "}";

                    Page.ClientScript.RegisterStartupScript(this.GetType(), "HighlightSelected", script, true);

                    // RowState is a flags value: Normal gives 0, so it uses RowCss; Alternate
                    // gives 1, and any combined state such as Selected also falls to AltRowCss.
                    // The select-all script passes i%2==0?1:0, so row 1, the first data row after
                    // the header, maps to 0.
                    Attributes.Add("onclick", "HighlightSelected(this,'" + Convert.ToInt32(grdvwRow.RowState) + "' );");
                }
            }
            catch (Exception)
            {
            }
            // Runs even after an exception, so the checkbox always renders.
            base.Render(writer);
        }
    }
}
