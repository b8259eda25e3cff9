/*
 * Saves a browser-uploaded file under the site's Upload folder, either directly or in a subfolder
 * named for today's date, and reports the outcome in Label1. Both handlers do nothing when no file
 * was posted and refuse existing names.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.IO;


namespace Section_two
{
    public partial class _Default : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {

        }

        protected void BtnUpload_Click(object sender, EventArgs e)
        {
            if (FileUpload1.HasFile)
            {

                // Checked first so a same-named file is reported rather than overwritten by
                // SaveAs.
                if (File.Exists(Server.MapPath("Upload\\")+FileUpload1.FileName)) { Label1.Text = "This File Already Exists!"; return; }
                FileUpload1.SaveAs(Server.MapPath("Upload\\")+FileUpload1.FileName);

                Label1.Text = "This File Successfully Uploaded!"; 

            }
        }

        protected void BtnUploadByDate_Click(object sender, EventArgs e)
        {
            if (FileUpload1.HasFile)
            {
                try
                {

                    // The server's short-date string names the folder, so one day's uploads share
                    // it.
                    string FolderPath = Server.MapPath("Upload\\") + DateTime.Now.ToShortDateString();

                    DirectoryInfo DI = new DirectoryInfo(FolderPath);

                    if (!DI.Exists)
                        DI.Create();

                    if (File.Exists(FolderPath+"\\"+FileUpload1.FileName)) { Label1.Text = "This File Already Exists!"; return; }
                    FileUpload1.SaveAs(FolderPath+"\\"+FileUpload1.FileName);

                    Label1.Text = "This File Successfully Uploaded!";

                }
                catch
                {

                    // Any exception from creating the folder or saving ends here.
                    Label1.Text = "Upload Failed!";

                }

            }
        }
    }
}
