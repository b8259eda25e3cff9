/*
 * Sends one HTML email built from three text boxes through an SMTP server at the loopback address
 * and shows the outcome in a label. Clicking the send button builds the message, turns the body
 * text into HTML via MailBody, sends it, then writes a success text or the exception's message
 * into Label4.
 */
using System;
using System.Collections;
using System.Net.Mail;
using System.Text;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace Section_three
{
	public class _Default : System.Web.UI.Page
	{
		protected System.Web.UI.HtmlControls.HtmlForm form1;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.TextBox TxtTo;
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.TextBox TxtSubject;
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.TextBox TxtBody;
		protected System.Web.UI.WebControls.Button BtnSend;
		protected System.Web.UI.WebControls.Label Label4;

		protected void Page_Load(object sender, System.EventArgs e)
		{

		}

		/// <summary>
		/// Any failure, such as a malformed recipient address or an unreachable server, replaces
		/// the success text with the exception message.
		/// </summary>
		protected void BtnSend_Click(object sender, System.EventArgs e)
		{
			try
			{
				using (System.Net.Mail.MailMessage Message = new System.Net.Mail.MailMessage())
				{

					Message.From = new MailAddress("sender@mail.example");

					Message.To.Add(new MailAddress(TxtTo.Text));

					Message.Subject = TxtSubject.Text;

					Message.Body = MailBody (TxtBody.Text);

					Message.BodyEncoding = System.Text.Encoding.UTF8;

					// Must stay true, since MailBody returns markup with br tags.
					Message.IsBodyHtml = true;

					using (SmtpClient smtpClient = new SmtpClient("127.0.0.1"))
						smtpClient.Send(Message);
				}

				Label4.Text = "Email Successfully Sent";

			}
			catch (Exception ex)
			{
				Label4.Text = ex.Message;
			}
		}

		/// <summary>
		/// This function will put a new line symbol at the end of each line
		/// </summary>
		private string MailBody(string Value)
		{
			ArrayList AList = new ArrayList();

			string FinalString = String.Empty;
			string[] NewLineDelimiter = new string[] { System.Environment.NewLine };

			// Empty lines are kept, so "a", "", "b" yields "a<br/><br/>b<br/>".
			AList.AddRange(Value.Split(NewLineDelimiter, StringSplitOptions.None));

			for (int j = 0; j <= AList.Count - 1; j++)
			{
				// Encoding stops typed markup from rendering.
				FinalString = FinalString + HttpUtility.HtmlEncode((string)AList[j]) + "<br/>";
			}

			return FinalString;
		}
	}
}
