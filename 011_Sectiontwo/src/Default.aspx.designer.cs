namespace Section_two
{
    public partial class _Default
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.WebControls.FileUpload FileUpload1;

        protected global::System.Web.UI.WebControls.Button BtnUpload;

        protected global::System.Web.UI.WebControls.Button BtnUploadByDate;

        protected global::System.Web.UI.WebControls.Label Label1;
    }
}
