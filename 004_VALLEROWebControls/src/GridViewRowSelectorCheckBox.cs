/*
 * Wires client-side click handlers onto a CheckBox placed inside a GridView row. OnPreRender
 * registers an embedded script resource for the page, and Render finds the enclosing row and grid
 * through the naming containers and reads the grid's selected, row and alternating CSS classes. A
 * header-row checkbox gets an onclick calling SelectAll, a data-row checkbox gets
 * HighlightSelected, and other row types get no handler.
 */
using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Drawing.Design;
using System.Drawing;
using System.ComponentModel;

namespace VALLERO.WebControls
{
    /// <summary>
    /// 為GridView增加一個CheckBox行選擇器
    /// </summary>
    [DefaultProperty("CellIndex"),
    ToolboxData("<{0}:GridViewRowSelectorCheckBox runat=server></{0}:GridViewRowSelectorCheckBox>"),
    ToolboxBitmap(typeof(CheckBox))]    
    public class GridViewRowSelectorCheckBox : CheckBox
    {
        #region Property
        /// <summary>
        /// Written unquoted into the header's SelectAll call, so it arrives in script as a number.
        /// </summary>
        private int cellIndex;
        [DefaultValue(0)]
        public int CellIndex
        {
            get { return cellIndex; }
            set { cellIndex = value; }
        }
        /// <summary>
        /// Emitted as the quoted text 'true' or 'false' in both generated calls, not as a script
        /// boolean.
        /// </summary>
        private bool boldSelectedRow;
        [DefaultValue(false)]
        public bool BoldSelectedRow
        {
            get { return boldSelectedRow; }
            set { boldSelectedRow = value; }
        }

        #endregion

        protected override void OnPreRender(EventArgs e)
        {
            //查看該腳本是否已經被註冊
            //如果沒有註冊則使用靜態資源註冊
            if (!Page.ClientScript.IsClientScriptBlockRegistered(GetType(), "SelectAll"))
            {
                // The resource name must match the embedded script's manifest name in this
                // assembly.
                Page.ClientScript.RegisterClientScriptResource(GetType(), "VALLERO.WebControls.Script.Scripts.js");
            }
            base.OnPreRender(e);
        }



        protected override void Render(HtmlTextWriter writer)
        {
            // If the containers are not a GridViewRow and a GridView, the cast throws, the
            // exception is swallowed, and the checkbox renders without a handler. For data rows,
            // RowState is passed as its integer flags, so a selected alternating row passes 2 + 1
            // = 3.
            try
            {
                //獲取GridViewRow
                GridViewRow row = (GridViewRow)NamingContainer;
                //獲取GridView
                GridView gridView = (GridView)row.NamingContainer;

                //根據GridView其獲取顯示相關的屬性
                string affectRowClass = gridView.SelectedRowStyle.CssClass;
                string evenRowClass = gridView.RowStyle.CssClass;
                string oddRowClass = gridView.AlternatingRowStyle.CssClass;

                //如果該CheckBox是被作為“全選按鈕”使用
                if (row.RowType == DataControlRowType.Header)
                {
                    //設置控件屬性以便於腳本處理與顯示設置
                    //唯一添加事件
                    Attributes.Add("onclick", string.Format("SelectAll('{0}','{1}',{2},'{3}', '{4}', '{5}', '{6}')",
                        row.FindControl(ID).ClientID,
                        gridView.ClientID,
                        CellIndex,
                        affectRowClass,
                        evenRowClass,
                        oddRowClass,
                        BoldSelectedRow.ToString().ToLower()));
                }
                else if (row.RowType == DataControlRowType.DataRow)
                {
                    //設置控件屬性以便於腳本處理與顯示設置
                    //添加高亮處理
                    Attributes.Add("onclick", string.Format("HighlightSelected(this, '{0}', '{1}', '{2}', '{3}', '{4}');",
                        Convert.ToInt32(row.RowState),
                        affectRowClass,
                        evenRowClass,
                        oddRowClass,
                        BoldSelectedRow.ToString().ToLower()));
                }
            }
            catch (Exception)
            {
            }
            // Runs after the attributes are added, so the onclick is part of this render's output.
            base.Render(writer);
        }
    }
}
